' Prepares one junction for a solver run by resetting per-run correction values and deriving fluid
' and elevation values in solver units. Fluid vapor pressure and density come either from the
' system-wide data or from the junction's connected pipes, depending on how properties are
' defined. For the XTS transient solver it also clears messages, initializes raw data, and copies
' event settings from mvarInternalType into this object's event arrays, converting event
' thresholds to base units and resolving object tags to indexes. It then always calls the internal
' type's own setup and finally decides TransientExists from the solver type.
Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon

#Region "Transient"

    ''' <summary>
    ''' Must run before each solve. ClearMessagesFlag controls whether transient messages and the
    ''' extrapolation flag are reset, so a caller can re-run setup without losing them. SolverType
    ''' is passed ByRef but is only read here.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum, Optional ByRef ClearMessagesFlag As Boolean = True)

        ' Both solver-side special conditions start from the user's SpecialCondition, so any
        ' change made during a previous run or time step is discarded.
        SpecialConditionSolver = SpecialCondition
        SpecialConditionForTimeStep = SpecialCondition

        ' A correction of 1 with the applied flag off means no laminar or non-Newtonian adjustment
        ' is carried over from an earlier run.
        LaminarOrNonNewtonianCorrectionValue = 1.0#
        LaminarOrNonNewtonianCorrectionWasApplied = False
        ' -1 marks the vapor pressure as not yet known. The pipe loop below relies on a negative
        ' value to detect its first candidate.
        VaporPressure = -1.0!
        Dim CurrentPipeIndex As Integer
        Dim i As Integer
        Dim SumRho As Single
        Dim PipesThatAffectFluid As Integer

        ' With OpenSystemMaxWork, PressureDrop or ClosedSystem, the single system-wide values are
        ' used. With PipeData, values are gathered from the connected pipes. For any other
        ' setting, VaporPressure stays -1 and rho keeps whatever value it already had.
        Select Case ComponentData.SystemData.VariableProperties
            Case PropertyDefinitionTypeEnum.OpenSystemMaxWork, PropertyDefinitionTypeEnum.PressureDrop, PropertyDefinitionTypeEnum.ClosedSystem
                '< Phase Change Code and Two-Phase Pressure Drop.
                If (UnitsExist(ComponentData.SystemData.VaporPressureUnits)) Then
                    ' Vapor pressure and density are converted only when their units exist;
                    ' otherwise the earlier value is kept.
                    VaporPressure = ConvertPressure(ComponentData.SystemData.VaporPressure, ComponentData.SystemData.VaporPressureUnits)
                End If
                If UnitsExist(ComponentData.SystemData.DensityUnits) Then
                    rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                End If
            ' SumRho is a local, so it starts at zero on every call.
            Case PropertyDefinitionTypeEnum.PipeData
                PipesThatAffectFluid = 0
                For i = 1 To mvarNumberOfPipes
                    ' i runs over this junction's connection slots 1..mvarNumberOfPipes, and
                    ' PipeIndex maps each slot to the global pipe index used by PipeObj.
                    CurrentPipeIndex = PipeIndex(i)

                    'Phase Change Code and Two-Phase Pressure Drop.
                    '< Get the lowest vapor pressure.  I can only handle one vapor pressure.
                    If (UnitsExist(PipeObj(CurrentPipeIndex).FluidVaporPressureUnits)) Then
                        Dim TempPipeVaporPressure As Single
                        ' Each pipe offers the smaller of its two vp entries. The junction keeps
                        ' the lowest across all pipes: with pipes giving (30, 25) and (20, 40),
                        ' the first sets 25 because VaporPressure was still -1, and the second
                        ' lowers it to 20.
                        TempPipeVaporPressure = CommonNumbers.Minimum(PipeObj(CurrentPipeIndex).vp(1), PipeObj(CurrentPipeIndex).vp(2))
                        If VaporPressure < 0 Then
                            VaporPressure = TempPipeVaporPressure
                        Else
                            VaporPressure = CommonNumbers.Minimum(VaporPressure, TempPipeVaporPressure)
                        End If
                    End If
                    ' >

                    If (UnitsExist(PipeObj(CurrentPipeIndex).FluidDensityUnits)) Then
                        '< The junction density is the average density of the connected pipes.
                        PipesThatAffectFluid = PipesThatAffectFluid + 1
                        ' Each density is converted to lbm/ft3 before summing, so pipes entered in
                        ' different units can be averaged.
                        SumRho = SumRho + PipeObj(CurrentPipeIndex).FluidDensity * Convert_To_lbm_ft3(PipeObj(CurrentPipeIndex).FluidDensityUnits)
                        ' >
                    End If
                Next i
                ' Pipes without density units are left out of the average: densities of 60 and 62
                ' lbm/ft3 with a third pipe lacking units give rho = 122 / 2 = 61. If no pipe has
                ' units, the guard avoids dividing by zero and rho is left unchanged.
                If PipesThatAffectFluid > 0 Then
                    rho = SumRho / PipesThatAffectFluid
                End If
        End Select

        If UnitsExist(mvarElevationUnits) Then
            ' Elevation is stored in feet. The outlet elevation follows the inlet unless a
            ' separate second elevation is in use, in which case mvarJctElevationOut is left as it
            ' was.
            mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation
            If Not SecondElevationUsed Then
                mvarJctElevationOut = mvarJctElevation
            End If
        End If

        ' Called after mvarJctElevation has been refreshed above.
        SetReservoirElevation()

        ' Everything up to the matching End If runs only for the XTS transient solver. Water
        ' hammer runs skip straight to the internal type's setup.
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then

            If ClearMessagesFlag Then ClearTransientMessages()

            ' The transient junction pressure is seeded from the current stagnation output
            ' pressure.
            TransientJctPressure = OutputPressureStag

            If ClearMessagesFlag Then TransientDataExtrapolated = False

            '******** Initialize raw data.
            Dim RawDataIndex As Integer

            ' Only a positive index is treated as a found data set; any other value skips the
            ' raw-data setup.
            RawDataIndex = ComponentData.RawDataManager.GetDataSetIndex(RawDataFileName)

            If RawDataIndex > 0 Then
                ComponentData.RawDataManager(RawDataIndex).SetupArraysInSolverUnits(-1.0!, -1.0!, -1.0!, False, JctIndex)
            End If

            EventStartTime = 0.0#

            JctHasEvents = mvarInternalType.JctHasEvents
            ' TimeLastEvent is measured from the transient start time, while EventStartTime is
            ' reset to zero.
            TimeLastEvent = ComponentData.TransientControl.StartTimeSeconds

            If JctHasEvents Then

                With mvarInternalType

                    PctDependentValues = .PctDependentValues
                    TransientSpecialCondition = .TransientSpecialCondition
                    AbsoluteTime = .AbsoluteTime

                    ' StartIndex is reset to 1 on every setup.
                    StartIndex = 1

                    Dim LocalEventIndex As Integer = 0

                    ' The loop body runs exactly twice, for event slots 0 and 1, copying each
                    ' setting with CInt so the local arrays hold integers whatever type the
                    ' internal type stores.
                    Do

                        mvarRepeatTransient(LocalEventIndex) = CInt(.RepeatTransient(LocalEventIndex))
                        mvarEventParameter(LocalEventIndex) = CInt(.EventParameter(LocalEventIndex))
                        mvarEventOperator(LocalEventIndex) = CInt(.EventOperator(LocalEventIndex))
                        mvarEventFirstLocation(LocalEventIndex) = CInt(.EventFirstLocation(LocalEventIndex))
                        mvarEventFirstObject(LocalEventIndex) = CInt(.EventFirstObject(LocalEventIndex))
                        mvarEventSecondLocation(LocalEventIndex) = CInt(.EventSecondLocation(LocalEventIndex))
                        mvarEventSecondObject(LocalEventIndex) = CInt(.EventSecondObject(LocalEventIndex))
                        mvarEventFirstObjectIndex(LocalEventIndex) = CInt(.EventFirstObjectIndex(LocalEventIndex))
                        mvarEventSecondObjectIndex(LocalEventIndex) = CInt(.EventSecondObjectIndex(LocalEventIndex))

                        LocalEventIndex = LocalEventIndex + 1

                    Loop Until LocalEventIndex > 1

                    TransientData0 = .TransientData(0)
                    TransientData1 = .TransientData(1)

                    ' TransEventFlag is -1 when AbsoluteTime is below 1 and 0 otherwise. The same
                    ' AbsoluteTime >= 1 test decides further down whether event values get
                    ' converted.
                    If AbsoluteTime < 1 Then
                        TransEventFlag = -1
                    Else
                        TransEventFlag = 0
                    End If
                    '<Pressure Boundary Code
                    If (.TransientData(0).NumDataPoints >= 1) Then
                        ' AmbientPressure stays -1 unless the Y units are in unit family 6 and are
                        ' not absolute. Only then is the ambient pressure looked up at the
                        ' elevation of the pipe end named by event 0's first location.
                        Dim AmbientPressure As Single = -1
                        If IsUnitsInFamily(6, .TransientData(0).YUnits) Then
                            If Not (IsPressAbsolute(.TransientData(0).YUnits)) Then
                                AmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.inJunction, 0, 0, PipeElevationFeet(.EventFirstLocation(0)), 0)
                            End If
                        End If
                        ' Only the ambient pressure and junction index are passed; the other
                        ' arguments are omitted.
                        .TransientData(0).SetupArraysInSolverUnits(, , AmbientPressure, LocalJctIndex:=JctIndex)
                        ' For junction type 8 with a loss that depends on local valve opening
                        ' percent, the arrays are set up again with BaseAreaRatio, and also with
                        ' LossValueUser when percent values are user-entered. Cv units are then
                        ' based on the first connected pipe.
                        If JctType = 8 Then
                            If JValve.LossType = PressureDropLossTypeEnum.FunctionOfLocalValveOpeningPercent Then
                                If JValve.PctDependentValues = PctDependenceEnum.ConstantPercent Then
                                    .TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio)
                                ElseIf JValve.PctDependentValues = PctDependenceEnum.UserEntered Then
                                    .TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                                End If
                                .TransientData(0).SetupArraysInCvUnits(PipeIndex(1))
                            End If
                        End If
                    End If
                    If (.TransientData(1).NumDataPoints >= 1) Then
                        ' Mirrors the block for data set 0, but uses event 1's first location for
                        ' the ambient elevation.
                        Dim AmbientPressure As Single = -1
                        If IsUnitsInFamily(6, .TransientData(1).YUnits) Then
                            If Not (IsPressAbsolute(.TransientData(1).YUnits)) Then
                                AmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.inJunction, 0, 0, PipeElevationFeet(.EventFirstLocation(1)), 0)
                            End If
                        End If
                        .TransientData(1).SetupArraysInSolverUnits(, , AmbientPressure, LocalJctIndex:=JctIndex)
                        If JctType = 8 Then
                            If JValve.LossType = PressureDropLossTypeEnum.FunctionOfLocalValveOpeningPercent Then
                                If JValve.PctDependentValues = PctDependenceEnum.ConstantPercent Then
                                    .TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio)
                                ElseIf JValve.PctDependentValues = PctDependenceEnum.UserEntered Then
                                    .TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                                End If
                                .TransientData(1).SetupArraysInCvUnits(PipeIndex(1))
                            End If
                        End If
                    End If
                    If AbsoluteTime >= 1 Then
                        For LocalEventIndex = 0 To 1
                            ' The second event slot is converted only when .AbsoluteTime is above
                            ' TransientTypeSingleEvent; otherwise slot 1 is left unconverted.
                            If LocalEventIndex = 1 And .AbsoluteTime <= TransientTypeEnum.TransientTypeSingleEvent Then Exit For
                            ' Each case converts EventValue into the base unit of the relevant
                            ' unit family and stores it in mvarEventValueSolver. It also turns the
                            ' stored object tag into an index: PipeIndexFromTag for pipe-based
                            ' events and JctIndexFromTag for junction-based ones.
                            Select Case .EventParameter(LocalEventIndex)
                                Case eventEnum.eventTime, eventEnum.eventTimeDiff
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(24, .EventValueUnits(LocalEventIndex), UnitFamily(24).BaseUnit)
                                Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure
                                    ' The pipe index is resolved first because the ambient lookup
                                    ' below needs it to locate the pipe.
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                    Dim AmbientPressure As Single = -1.0!
                                    If IsUnitsInFamily(6, .EventValueUnits(LocalEventIndex)) Then
                                        If Not (IsPressAbsolute(.EventValueUnits(LocalEventIndex))) Then
                                            AmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.inPipe, mvarEventFirstObjectIndex(LocalEventIndex), .EventFirstLocation(LocalEventIndex), 0, 0)
                                        End If
                                    End If
                                    mvarEventValueSolver(LocalEventIndex) = ConvertPressure(.EventValue(LocalEventIndex), .EventValueUnits(LocalEventIndex), UnitFamily(6).BaseUnit, AmbientPressure)
                                Case eventEnum.eventReservoirSurfacePressure
                                    ' The ambient pressure for a reservoir surface event is taken
                                    ' at the referenced junction, not at this one, using that
                                    ' junction's pipe elevation for the event's first location.
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                    Dim AmbientPressure As Single = -1.0!
                                    If IsUnitsInFamily(6, .EventValueUnits(LocalEventIndex)) Then
                                        If Not (IsPressAbsolute(.EventValueUnits(LocalEventIndex))) Then
                                            Dim junction As JunctionCommon = JctObj(mvarEventFirstObjectIndex(LocalEventIndex))
                                            AmbientPressure = GetPAmbientAt(PressureAmbientLocationEnum.inJunction, 0, 0, junction.PipeElevationFeet(.EventFirstLocation(LocalEventIndex)), 0)
                                        End If
                                    End If
                                    mvarEventValueSolver(LocalEventIndex) = ConvertPressure(.EventValue(LocalEventIndex), .EventValueUnits(LocalEventIndex), UnitFamily(6).BaseUnit, AmbientPressure)
                                Case eventEnum.eventMassFlow
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(5, .EventValueUnits(LocalEventIndex), UnitFamily(5).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventVolFlow
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(4, .EventValueUnits(LocalEventIndex), UnitFamily(4).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventVelocity
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(3, .EventValueUnits(LocalEventIndex), UnitFamily(3).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventHGL, eventEnum.eventEGL
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(0, .EventValueUnits(LocalEventIndex), UnitFamily(0).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventPumpSpeed
                                    ' When no units are given, "Decimal" is written back into the
                                    ' internal type's EventValueUnits, so the default persists
                                    ' after this call.
                                    If Not (UnitsExist(.EventValueUnits(LocalEventIndex))) Then
                                        .EventValueUnits(LocalEventIndex) = "Decimal"
                                    End If
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(22, .EventValueUnits(LocalEventIndex), UnitFamily(22).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventCheckValve, eventEnum.eventReliefValve, eventEnum.eventControlValve
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                    ' For check, relief and control valve events, the solver value
                                    ' is the event operator parsed as an integer; EventValue is
                                    ' not used.
                                    mvarEventValueSolver(LocalEventIndex) = CommonNumbers.CInteger(CStr(.EventOperator(LocalEventIndex)), False)
                                Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress
                                    ' Junction difference events pass -1 for ambient pressure, so
                                    ' no ambient correction is supplied to ConvertPressure.
                                    mvarEventValueSolver(LocalEventIndex) = ConvertPressure(.EventValue(LocalEventIndex), .EventValueUnits(LocalEventIndex), UnitFamily(6).BaseUnit, -1.0!)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(0, .EventValueUnits(LocalEventIndex), UnitFamily(0).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress
                                    ' Pipe difference events resolve both the first and second
                                    ' pipe, since the comparison spans two objects.
                                    mvarEventValueSolver(LocalEventIndex) = ConvertPressure(.EventValue(LocalEventIndex), .EventValueUnits(LocalEventIndex), UnitFamily(11).BaseUnit, -1.0!)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                    mvarEventSecondObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventSecondObject(LocalEventIndex))
                                Case eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(0, .EventValueUnits(LocalEventIndex), UnitFamily(0).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                    mvarEventSecondObjectIndex(LocalEventIndex) = PipeIndexFromTag(mvarEventSecondObject(LocalEventIndex))
                                Case eventEnum.eventSprayOutflow
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(4, .EventValueUnits(LocalEventIndex), UnitFamily(4).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventReservoirGradeline, eventEnum.eventReservoirLiquidHeight
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(0, .EventValueUnits(LocalEventIndex), UnitFamily(0).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventReservoirLiquidVolume
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(2, .EventValueUnits(LocalEventIndex), UnitFamily(2).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventValvePercentOpen
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex) * GetConversionFactor(22, .EventValueUnits(LocalEventIndex), UnitFamily(22).BaseUnit)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventValveCv
                                    ' Cv is stored as entered, while Kv is converted to Cv, so
                                    ' mvarEventValueSolver always holds a Cv for valve coefficient
                                    ' events.
                                    mvarEventValueSolver(LocalEventIndex) = .EventValue(LocalEventIndex)
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                                Case eventEnum.eventValveKv
                                    mvarEventValueSolver(LocalEventIndex) = Kv_To_Cv(.EventValue(LocalEventIndex))
                                    mvarEventFirstObjectIndex(LocalEventIndex) = JctIndexFromTag(mvarEventFirstObject(LocalEventIndex))
                            End Select
                        Next LocalEventIndex
                    End If
                End With

            End If

        End If
        'Initialize water hammer data.
        Try
            ' Runs for every solver type, after the block above. Any exception is logged and
            ' swallowed, so the TransientExists logic below still runs.
            mvarInternalType.SetupInitialSolverData(SolverType)
        Catch ex As Exception
            WriteLog(ex)
        End Try
        ' For either transient solver, TransientExists is copied from the internal type only when
        ' it has events; without events the existing value is left in place. Non-transient runs
        ' always clear it.
        If (SolverType = analysisTypeEnum.analysisTypeTransientXTS) Or (SolverType = analysisTypeEnum.analysisTypeTransientWH) Then
            If mvarInternalType.JctHasEvents Then
                TransientExists = mvarInternalType.TransientExists
            End If
        Else
            TransientExists = False
        End If

    End Sub

#End Region

End Class

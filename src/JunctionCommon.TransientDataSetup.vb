' Prepares one junction for a transient run. It resets per-run state, picks the density and vapor
' pressure to use, and copies the junction's event settings and transient data tables out of
' mvarInternalType. It then converts those tables to solver units, or to Cv units for valves, and
' turns each event's trigger value and target object into solver units and indices. Relief and
' check valves get their tables prepared even when the junction has no events. Last,
' mvarInternalType.SetupTransientData runs, and TransientExists is copied back only when the
' junction has events.
Partial Class JunctionCommon

    Public Sub SetupTransientData(
                                      Optional ByRef ClearMessagesFlag As Boolean = True)

        ' The same flag gates the extrapolation and saved-error resets further down, so passing
        ' False keeps messages and error state from an earlier setup.
        If ClearMessagesFlag Then
            ClearTransientMessages()
        End If

        Dim i As Integer


        ' Net flow starts at zero and pressure starts from OutputPressureStag; both are
        ' overwritten once the transient solution advances.
        TransientJctNetFlow = 0
        TransientJctPressure = OutputPressureStag
        ' Density defaults to the solver's average at this junction; branch check and relief
        ' valves instead use the density of their first connected pipe, PipeIndex(1).
        rho = Solver3.AvgRhoAtJct(mvarJctIndex)
        Select Case JctType
            Case JunctionTypeEnum.JctTypeBranchCheckValve, JunctionTypeEnum.JctTypeBranchReliefValve
                rho = GlobalDeclarations.PipeObj(PipeIndex(1)).rho
        End Select

        If ClearMessagesFlag = True Then
            TransientDataExtrapolated = False
            SavedErrorMessageExists = False
        End If

        'Setup vapor pressure
        VaporPressure = -1
        ' VaporPressure stays at the -1 sentinel unless a cavitation model is selected and a
        ' pressure with valid units is found; later checks can test for a negative value to mean
        ' "no vapor pressure".
        If ComponentData.TransientControl.CavitationModel > TransientControlClass.CavitationModelEnum.CavitationModelNone Then
            Dim tempPipeIndex As Integer, TempVaporPressure As Single
            Select Case ComponentData.SystemData.VariableProperties
                Case SystemDataClass.VariablePropertiesEnum.VarPropsOneFluid
                    ' With a single fluid, the system-wide vapor pressure is used, converted from
                    ' its stored units; if the units string is not recognised the sentinel stays.
                    If CommonStrings.UnitsExist(ComponentData.SystemData.VaporPressureUnits) Then
                        VaporPressure = ConvertPressure(ComponentData.SystemData.VaporPressure, ComponentData.SystemData.VaporPressureUnits)
                    End If
                Case SystemDataClass.VariablePropertiesEnum.VarPropsAllFluids
                    ' With per-pipe fluids, the lowest vapor pressure among the connected pipes
                    ' wins, e.g. pipes with 2.3 and 1.7 give 1.7. Pipes whose vapor pressure units
                    ' are not recognised are skipped, so if every pipe is skipped the value stays
                    ' -1.
                    For i = 1 To mvarNumberOfPipes
                        tempPipeIndex = PipeIndex(i)
                        If CommonStrings.UnitsExist(PipeObj(tempPipeIndex).FluidVaporPressureUnits) Then
                            TempVaporPressure = PipeObj(tempPipeIndex).vp(1)
                            ' The first accepted pipe replaces the -1 sentinel directly; taking
                            ' the minimum against -1 would wrongly keep -1.
                            If VaporPressure < 0 Then
                                VaporPressure = TempVaporPressure
                            Else
                                VaporPressure = CommonNumbers.Minimum(VaporPressure, TempVaporPressure)
                            End If
                        End If
                    Next i
            End Select
        End If

        UpdatePartialPipeStatus()


        'Update raw data arrays
        Dim DataSetIndex As Integer
        ' A data set index of zero or less skips the array setup, so a junction without a matching
        ' raw data file is left alone.
        DataSetIndex = ComponentData.RawDataManager.GetDataSetIndex(RawDataFileName)
        If DataSetIndex > 0 Then ComponentData.RawDataManager.RawDataSets(DataSetIndex).SetupArraysInSolverUnits(-1, -1, -1, False, -1)


        GasPocketExists = False
        EventStartTime = 0


        ' JctHasEvents chooses between the two setup paths below; TimeLastEvent starts at the
        ' run's start time in seconds for both.
        JctHasEvents = mvarInternalType.JctHasEvents

        TimeLastEvent = ComponentData.TransientControl.StartTimeSeconds
        ' Without events, TransEventFlag is -1. Only branch relief and check valves do further
        ' work here, because their data tables are still needed to solve the valve.
        If JctHasEvents = False Then
            TransEventFlag = -1

            If JctType = JunctionTypeEnum.JctTypeBranchReliefValve Or JctType = JunctionTypeEnum.JctTypeBranchCheckValve Then
                TransientData0 = mvarInternalType.TransientData(0)
                TransientData1 = mvarInternalType.TransientData(1)
                ' AbsoluteTime is forced to 1 on this path instead of being copied from
                ' mvarInternalType as in the event path.
                AbsoluteTime = 1
                Dim rv As ReliefValve
                Dim cv As CheckValve
                If JctType = JunctionTypeEnum.JctTypeBranchReliefValve Then
                    rv = JReliefValve
                    PctDependentValues = rv.PctDependentValues
                    ' we must solve both branches of a simplified reliefvalve
                    If Not rv.TransientData(0).NumDataPoints < 1 Then
                        If (JReliefValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault) Then
                            If (JReliefValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity) Then
                                rv.TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, -1, -1)
                            Else
                                If (JReliefValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity) Then
                                    rv.TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, JReliefValve.LossValueUser)
                                End If
                            End If
                            rv.TransientData(0).SetupArraysInCvUnits(PipeIndex(1))
                        Else
                            rv.TransientData(0).SetupArraysInSolverUnits()
                        End If
                    End If
                    ' Second relief valve table, prepared with the same rules as the first.
                    If Not rv.TransientData(1).NumDataPoints < 1 Then
                        If JReliefValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault Then
                            If JReliefValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity Then
                                rv.TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, -1, -1)
                            Else
                                If JReliefValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity Then
                                    rv.TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, JReliefValve.LossValueUser)
                                End If
                            End If
                            rv.TransientData(1).SetupArraysInCvUnits(PipeIndex(1))
                        Else
                            rv.TransientData(1).SetupArraysInSolverUnits()
                        End If
                    End If
                Else
                    If JctType = JunctionTypeEnum.JctTypeBranchCheckValve Then
                        cv = JCheckValve
                        PctDependentValues = cv.PctDependentValues
                        ' The check valve tables follow exactly the same rules as the relief valve
                        ' tables above, using the check valve's loss type, mode and user loss
                        ' value.
                        If Not cv.TransientData(0).NumDataPoints < 1 Then
                            If JCheckValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault Then
                                If JCheckValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity Then
                                    cv.TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, -1, -1)
                                Else
                                    If JCheckValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity Then
                                        cv.TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, JCheckValve.LossValueUser)
                                    End If
                                End If
                                cv.TransientData(0).SetupArraysInCvUnits(PipeIndex(1))
                            Else
                                cv.TransientData(0).SetupArraysInSolverUnits()
                            End If
                        End If
                        If Not cv.TransientData(1).NumDataPoints < 1 Then
                            If JCheckValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault Then
                                If JCheckValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity Then
                                    cv.TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, -1, -1)
                                Else
                                    If JCheckValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity Then
                                        cv.TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, JCheckValve.LossValueUser)
                                    End If
                                End If
                                cv.TransientData(1).SetupArraysInCvUnits(PipeIndex(1))
                            Else
                                cv.TransientData(1).SetupArraysInSolverUnits()
                            End If
                        End If
                    End If
                End If
            End If
        Else
            With mvarInternalType
                ' The event path copies both event slots, 0 and 1, into the junction's own arrays.
                ' The object indices copied here are overwritten further down by tag lookups for
                ' most event parameters.
                PctDependentValues = .PctDependentValues
                AbsoluteTime = .AbsoluteTime
                StartIndex = 1
                For i = 0 To 1
                    mvarRepeatTransient(i) = .RepeatTransient(i)
                    mvarEventParameter(i) = .EventParameter(i)
                    mvarEventOperator(i) = .EventOperator(i)
                    mvarEventFirstLocation(i) = .EventFirstLocation(i)
                    mvarEventFirstObject(i) = .EventFirstObject(i)
                    mvarEventSecondLocation(i) = .EventSecondLocation(i)
                    mvarEventSecondObject(i) = .EventSecondObject(i)
                    mvarEventFirstObjectIndex(i) = .EventFirstObjectIndex(i)
                    mvarEventSecondObjectIndex(i) = .EventSecondObjectIndex(i)
                Next i

                TransientData0 = .TransientData(0)
                TransientData1 = .TransientData(1)
                ' Only control valves use a third data table, so TransientData2 is assigned only
                ' for them.
                If JctType = JunctionTypeEnum.JctTypeBranchControlValve Then TransientData2 = .TransientData(2)

                ' TransEventFlag is 0 when the transient type is TransientTypeNormal or higher and
                ' -1 otherwise; the same threshold gates the event value conversion at the end.
                If AbsoluteTime >= TransientTypeEnum.TransientTypeNormal Then
                    TransEventFlag = 0
                Else
                    TransEventFlag = -1
                End If

                ' Every junction type converts a table that has points to solver units. Branch
                ' valves with the default loss type then rerun the conversion with BaseAreaRatio
                ' for the velocity-dependent modes and finish with a Cv conversion through the
                ' first pipe.
                If (.TransientData(0).NumDataPoints >= 1) Then
                    .transientdata(0).SetupArraysInSolverUnits()

                    If JctType = JunctionTypeEnum.JctTypeBranchValve Then
                        If (JValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault) Then
                            If (JValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity) Then
                                .transientdata(0).SetupArraysInSolverUnits(BaseAreaRatio)
                            Else
                                If (JValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity) Then
                                    .transientdata(0).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                                End If
                            End If
                            .transientdata(0).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If
                End If
                ' Second table, prepared with the same rules as table 0.
                If (.TransientData(1).NumDataPoints >= 1) Then
                    .transientdata(1).SetupArraysInSolverUnits()

                    If JctType = JunctionTypeEnum.JctTypeBranchValve Then
                        If (JValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault) Then
                            If (JValve.PctDependentValues = PercentDependentValuesEnum.PctDependentFinalVelocity) Then
                                .transientdata(1).SetupArraysInSolverUnits(BaseAreaRatio)
                            Else
                                If (JValve.PctDependentValues = PercentDependentValuesEnum.PctDependentCurrentVelocity) Then
                                    .transientdata(1).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                                End If
                            End If
                            .transientdata(1).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If
                End If
                ' Control valves run a plain conversion on all three tables; tables 1 and 2 also
                ' get an area ratio of 1 and a Cv conversion when the loss type is the default.
                If JctType = JunctionTypeEnum.JctTypeBranchControlValve Then
                    If (.TransientData(0).NumDataPoints >= 1) Then
                        .transientdata(0).SetupArraysInSolverUnits()
                    End If
                    If (.TransientData(1).NumDataPoints >= 1) Then
                        .transientdata(1).SetupArraysInSolverUnits()
                        If JControlValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault Then
                            .transientdata(1).SetupArraysInSolverUnits(1)
                            .transientdata(1).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If
                    If (.TransientData(2).NumDataPoints >= 1) Then
                        .transientdata(2).SetupArraysInSolverUnits()
                        If JControlValve.LossType = RawDataSet.RawValueTypeEnum.ValueTypeDefault Then
                            .transientdata(2).SetupArraysInSolverUnits(1)
                            .transientdata(2).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If

                End If

                ' For centrifugal pumps, only the two four-quadrant models build piecewise
                ' curve-fit constants from table 0. The trip-inertia model does so only when
                ' AbsoluteTime is at least TransientTypeDualEventCyclic. Other pump models skip
                ' this step.
                If JctType = JunctionTypeEnum.JctTypeBranchCentrifugalPump Then
                    Select Case .TransientModel
                        Case PumpTransientModelEnum.PumpTransientModelStartFourQuadKnownTorque
                            If .TransientData(0).NumDataPoints >= 1 Then
                                .TransientData(0).SetupPiecewiseCurveFitConstants()
                            End If
                        Case PumpTransientModelEnum.PumpTransientModelTripInertiaFourQuad
                            If (.TransientData(0).NumDataPoints >= 1) And (.AbsoluteTime >= TransientTypeEnum.TransientTypeDualEventCyclic) Then
                                .TransientData(0).SetupPiecewiseCurveFitConstants()
                            End If
                    End Select
                End If

                If AbsoluteTime >= TransientTypeEnum.TransientTypeNormal Then
                    Dim i1 As Integer
                    ' Slot 1 is converted only when the transient type is above
                    ' TransientTypeSingleEvent; single-event setups exit after slot 0.
                    For i1 = 0 To 1
                        If i1 = 1 And .AbsoluteTime <= TransientTypeEnum.TransientTypeSingleEvent Then Exit For
                        ' Each event value is converted into the solver's base units. The target
                        ' object's tag is resolved to a pipe or junction index according to which
                        ' kind of object the parameter watches. Parameters with no Case here leave
                        ' mvarEventValueSolver for that slot unchanged.
                        Select Case .EventParameter(i1)
                            Case eventEnum.eventTime, eventEnum.eventTimeDiff
                                ' Time events need no object lookup, so their first object index
                                ' stays as copied from mvarInternalType above.
                                mvarEventValueSolver(i1) = .EventValue(i1) * ConvertTimeToSeconds(.EventValueUnits(i1))
                            Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure
                                mvarEventValueSolver(i1) = ConvertPressure(.EventValue(i1), .EventValueUnits(i1))
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventMassFlow
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(5, .EventValueUnits(i1), UnitFamily(5).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventVolFlow
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(4, .EventValueUnits(i1), UnitFamily(4).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventVelocity
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(3, .EventValueUnits(i1), UnitFamily(3).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventHGL, eventEnum.eventEGL
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventPumpSpeed
                                ' A missing unit is written back into mvarInternalType as
                                ' "Decimal", so the stored event settings change as a side effect
                                ' of this setup.
                                If Not UnitsExist(.EventValueUnits(i1)) Then .EventValueUnits(i1) = "Decimal"
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(22, .EventValueUnits(i1), UnitFamily(22).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventCheckValve, eventEnum.eventReliefValve, eventEnum.eventControlValve
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                                ' Valve state events have no numeric trigger value; the event
                                ' operator itself is stored as the solver value.
                                mvarEventValueSolver(i1) = .EventOperator(i1)
                            Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress
                                mvarEventValueSolver(i1) = ConvertPressure(.EventValue(i1), .EventValueUnits(i1))
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            ' Pipe differential events compare two pipes, so both the first and
                            ' the second object tags are resolved to pipe indices.
                            Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress
                                mvarEventValueSolver(i1) = ConvertPressure(.EventValue(i1), .EventValueUnits(i1))
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                                mvarEventSecondObjectIndex(i1) = PipeIndexFromTag(.EventSecondObject(i1))
                            Case eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = PipeIndexFromTag(.EventFirstObject(i1))
                                mvarEventSecondObjectIndex(i1) = PipeIndexFromTag(.EventSecondObject(i1))
                            Case eventEnum.eventSprayOutflow
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(4, .EventValueUnits(i1), UnitFamily(4).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventReservoirGradeline, eventEnum.eventReservoirLiquidHeight
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventReservoirLiquidVolume
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(2, .EventValueUnits(i1), UnitFamily(2).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventSurgeTankGradeline, eventEnum.eventSurgeTankLiquidHeight
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventGasAccumulatorLiquidHeight
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(0, .EventValueUnits(i1), UnitFamily(0).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventValvePercentOpen
                                mvarEventValueSolver(i1) = .EventValue(i1) * GetConversionFactor(22, .EventValueUnits(i1), UnitFamily(22).BaseUnit)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventValveCv
                                ' A Cv value is used as entered; a Kv value is converted to Cv by
                                ' Kv_To_Cv, so both valve coefficient events compare in Cv.
                                mvarEventValueSolver(i1) = .EventValue(i1)
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                            Case eventEnum.eventValveKv
                                mvarEventValueSolver(i1) = Kv_To_Cv(.EventValue(i1))
                                mvarEventFirstObjectIndex(i1) = JctIndexFromTag(.EventFirstObject(i1))
                        End Select
                    Next i1
                End If

            End With
        End If
        ' The internal type's own setup runs after the conversions above and receives the same
        ' message flag.
        mvarInternalType.SetupTransientData(ClearMessagesFlag)
        ' TransientExists is taken from the internal type only when the junction has events;
        ' otherwise it keeps whatever value it already held.
        If mvarInternalType.JctHasEvents Then TransientExists = mvarInternalType.TransientExists
    End Sub

End Class

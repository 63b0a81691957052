' Turns a scenario's sectioning, transient-control, force-set and PFA settings into keyed text
' entries, and writes the sectioning entries out as a bracketed section of Key = Value lines. Each
' Update routine clears its own collection and decides whether a full build is needed. It then
' compares every field of the scenario's data with the matching mvarParent data and adds an entry
' only where the two differ, so the collection normally holds just the scenario's overrides. The
' scenario at manager index 1, and any call with ForceFullBuild set, records every field.
' WriteScenarioSectioning reads mvarSectioningData as UpdateCurrentScenarioSectioning left it, so
' the update must run first for the output to match the current settings.
Option Strict Off
Option Explicit On

Partial Friend Class Scenario



    ''' <summary>
    ''' Rebuilds mvarSectioningData from ScenarioSectioningData. With FullBuildFlag false, only
    ''' fields that differ from mvarParentSectioningData are added. For example, if only MaxSections
    ''' changed from 10 to 12, the collection ends with the single entry MaxSections holding
    ''' ToSTR(12). Several stored keys differ from the property names (MaxPercentageError is stored
    ''' as MaxError, PercentBandwidth as PctBandwidth, MaxTempEst as MaxEstTemp), so any lookup must
    ''' use the stored key.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioSectioning(Optional ByRef ForceFullBuild As Boolean = False)

        ' In EXE_Mode a runtime error skips only the failing statement and execution continues, so
        ' a failed conversion or Add loses that one entry instead of stopping the build; outside
        ' EXE_Mode errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Dim FullBuildFlag As Boolean

        ' Clearing first means no entry from an earlier call survives, so a field that now matches
        ' its parent simply drops out of the collection.
        mvarSectioningData.Clear()

        FullBuildFlag = False

        ' Index 1 always gets a full build, so its collection holds every field rather than a
        ' diff; ForceFullBuild requests the same for any other scenario.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then FullBuildFlag = True
        If ForceFullBuild Then FullBuildFlag = True

        With ScenarioSectioningData
            ' Every line in this block follows one rule: add the entry when the value differs from
            ' the parent's or when FullBuildFlag is set. The first three fields are stored through
            ' ToSTR only.
            If (.ShowDetailedSearchOpt <> mvarParentSectioningData.ShowDetailedSearchOpt) Or FullBuildFlag Then _
                mvarSectioningData.Add("ShowDetailedSearchOpt", ToSTR(.ShowDetailedSearchOpt))
            If (.MaxSections <> mvarParentSectioningData.MaxSections) Or FullBuildFlag Then _
                mvarSectioningData.Add("MaxSections", ToSTR(.MaxSections))
            If (.MinSections <> mvarParentSectioningData.MinSections) Or FullBuildFlag Then _
                mvarSectioningData.Add("MinSections", ToSTR(.MinSections))
            ' From here on, the ToSTR text also passes through CDecimalWrite, including
            ' option-type fields such as MaxPercentageErrorOption and SolutionGridType, so all of
            ' these are stored in CDecimalWrite's format.
            If (.MaxPercentageErrorOption <> mvarParentSectioningData.MaxPercentageErrorOption) Or FullBuildFlag Then _
                mvarSectioningData.Add("MaxErrorOption", CDecimalWrite(ToSTR(.MaxPercentageErrorOption)))
            If (.MaxPercentageError <> mvarParentSectioningData.MaxPercentageError) Or FullBuildFlag Then _
                mvarSectioningData.Add("MaxError", CDecimalWrite(ToSTR(.MaxPercentageError)))
            If (.PercentBandwidth <> mvarParentSectioningData.PercentBandwidth) Or FullBuildFlag Then _
                mvarSectioningData.Add("PctBandwidth", CDecimalWrite(ToSTR(.PercentBandwidth)))
            If (.PercentageIncrement <> mvarParentSectioningData.PercentageIncrement) Or FullBuildFlag Then _
                mvarSectioningData.Add("PctIncrement", CDecimalWrite(ToSTR(.PercentageIncrement)))
            ' Unlike the other literal keys, this key is passed through ToUpperRENVEVIA before use.
            If (.ShowIncludePipe <> mvarParentSectioningData.ShowIncludePipe) Or FullBuildFlag Then _
                mvarSectioningData.Add(ToUpperRENVEVIA("ShowIncludePipe"), CDecimalWrite(ToSTR(.ShowIncludePipe)))
            ' ControllingPipeIdealNumSections is stored under the shorter key IdealSections.
            If (.ControllingPipeIdealNumSections <> mvarParentSectioningData.ControllingPipeIdealNumSections) Or FullBuildFlag Then _
                mvarSectioningData.Add("IdealSections", CDecimalWrite(ToSTR(.ControllingPipeIdealNumSections)))
            If (.TimeStep <> mvarParentSectioningData.TimeStep) Or FullBuildFlag Then _
                mvarSectioningData.Add("TimeStep", CDecimalWrite(ToSTR(.TimeStep)))
            If (.SolutionGridType <> mvarParentSectioningData.SolutionGridType) Or FullBuildFlag Then _
                mvarSectioningData.Add("SolutionGridType", CDecimalWrite(ToSTR(.SolutionGridType)))
            If (.MaxTempEst <> mvarParentSectioningData.MaxTempEst) Or FullBuildFlag Then _
                mvarSectioningData.Add("MaxEstTemp", CDecimalWrite(ToSTR(.MaxTempEst)))

            ' The units value is stored as it is, without ToSTR or CDecimalWrite.
            If (.MaxtempEst_Units <> mvarParentSectioningData.MaxtempEst_Units) Or FullBuildFlag Then _
                mvarSectioningData.Add("MaxEstTempUnits", .MaxtempEst_Units)

        End With


    End Sub

    ''' <summary>
    ''' Rebuilds mvarTransientControlData with the same parent-diff rule as the sectioning routine,
    ''' then rebuilds mvarForceSetData separately. Many keys differ from the property names:
    ''' TotalTimeSteps becomes TotalSteps, CavitationModel becomes ModelCavitation,
    ''' TransientFrictionModel becomes VariableResistance, the AirValve fields become VacValve keys,
    ''' and AllowSubAtmosphericAirValve becomes AllowSubAtmosphericVB.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioTransientControl(Optional ByRef ForceFullBuild As Boolean = False)

        If EXE_Mode Then On Error Resume Next

        Dim ForceSetsString As String
        Dim FullBuildFlag As Boolean


        ' Clearing here ensures the collection reflects only this call's comparison.
        mvarTransientControlData.Clear()

        FullBuildFlag = False

        ' Only index 1 or ForceFullBuild trigger a full build here; DisconnectedFlag and
        ' ScenarioTypeFlag play no part in this routine's full-build decision.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then FullBuildFlag = True
        If ForceFullBuild Then FullBuildFlag = True

        With ScenarioTransientControlData

            If (.StartTime <> mvarParentTransientControlData.StartTime) Or FullBuildFlag Then _
                mvarTransientControlData.Add("StartTime", CDecimalWrite(ToSTR(.StartTime)))
            If (.StopTime <> mvarParentTransientControlData.StopTime) Or FullBuildFlag Then _
                mvarTransientControlData.Add("StopTime", CDecimalWrite(ToSTR(.StopTime)))

            If (.TimeUnits <> mvarParentTransientControlData.TimeUnits) Or FullBuildFlag Then _
                mvarTransientControlData.Add("TimeUnits", .TimeUnits)

            ' Frequency is set before its comparison, so when ScenarioTypeFlag is 1 the entry
            ' carries 1. For example, a parent Frequency of 5 produces Frequency with the value 1
            ' in the collection, while a parent Frequency of 1 produces no entry unless a full
            ' build runs.
            If ScenarioTypeFlag = 1 Then .Frequency = 1

            If (.Frequency <> mvarParentTransientControlData.Frequency) Or FullBuildFlag Then _
                mvarTransientControlData.Add("Frequency", CDecimalWrite(ToSTR(.Frequency)))
            If (.TotalTimeSteps <> mvarParentTransientControlData.TotalTimeSteps) Or FullBuildFlag Then _
                mvarTransientControlData.Add("TotalSteps", CDecimalWrite(ToSTR(.TotalTimeSteps)))
            If (.CavitationModel <> mvarParentTransientControlData.CavitationModel) Or FullBuildFlag Then _
                mvarTransientControlData.Add("ModelCavitation", ToSTR(.CavitationModel))
            If (.PSI <> mvarParentTransientControlData.PSI) Or FullBuildFlag Then _
                mvarTransientControlData.Add("Psi", CDecimalWrite(ToSTR(.PSI)))
            If (.VoidFraction <> mvarParentTransientControlData.VoidFraction) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VoidFraction", CDecimalWrite(ToSTR(.VoidFraction)))
            If (.VoidFractionReferencePressure <> mvarParentTransientControlData.VoidFractionReferencePressure) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VoidFractionPressure", CDecimalWrite(ToSTR(.VoidFractionReferencePressure)))
            If (.VoidFractionReferencePressureUnits <> mvarParentTransientControlData.VoidFractionReferencePressureUnits) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VoidFractionPressureUnits", .VoidFractionReferencePressureUnits)
            ' TransientFrictionModel goes through CInt before ToSTR, so its entry holds the
            ' integer value. CavitationPressureType and the checkpoint option fields below are
            ' handled the same way.
            If (.TransientFrictionModel <> mvarParentTransientControlData.TransientFrictionModel) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VariableResistance", ToSTR(CInt(.TransientFrictionModel)))

            If (.UseThreads <> mvarParentTransientControlData.UseThreads) Or FullBuildFlag Then _
                mvarTransientControlData.Add("UseThreads", ToSTR(.UseThreads))

            If (.NumPipeCalcThreads <> mvarParentTransientControlData.NumPipeCalcThreads) Or FullBuildFlag Then _
                mvarTransientControlData.Add("NumPipeCalcThreads", ToSTR(.NumPipeCalcThreads))

            If (.NumPipeTransientThreads <> mvarParentTransientControlData.NumPipeTransientThreads) Or FullBuildFlag Then _
                mvarTransientControlData.Add("NumPipeTransientThreads", ToSTR(.NumPipeTransientThreads))


            If (.StopOnArtificialTransient <> mvarParentTransientControlData.StopOnArtificialTransient) Or FullBuildFlag Then _
                    mvarTransientControlData.Add("StopOnArtificialTransient", ToSTR(.StopOnArtificialTransient))

            ' ArtificialTransientCriteria and the min-flow criteria go to CDecimalWrite directly,
            ' without the ToSTR step the neighbouring numeric fields use.
            If (.ArtificialTransientCriteria <> mvarParentTransientControlData.ArtificialTransientCriteria) Or FullBuildFlag Then _
                mvarTransientControlData.Add("Criteria", CDecimalWrite(.ArtificialTransientCriteria))

            If (.ArtificialTransientMinFlowCriteria <> mvarParentTransientControlData.ArtificialTransientMinFlowCriteria) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CriteriaMinFlow", CDecimalWrite(.ArtificialTransientMinFlowCriteria))
            If (.ArtificialTransientMinFlowCriteriaUnits <> mvarParentTransientControlData.ArtificialTransientMinFlowCriteriaUnits) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CriteriaMinFlowUnits", .ArtificialTransientMinFlowCriteriaUnits)

            ' The integer value of CavitationPressureType is passed through both ToSTR and
            ' CDecimalWrite.
            If (.CavitationPressureType <> mvarParentTransientControlData.CavitationPressureType) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CavitationPressureType", CDecimalWrite(ToSTR(CInt(.CavitationPressureType))))

            If (.AirValveRelax <> mvarParentTransientControlData.AirValveRelax) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VacValveRelax", CDecimalWrite(ToSTR(.AirValveRelax)))

            If (.AirValveTol <> mvarParentTransientControlData.AirValveTol) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VacValveTol", CDecimalWrite(ToSTR(.AirValveTol)))

            If (.AirValveMaxIter <> mvarParentTransientControlData.AirValveMaxIter) Or FullBuildFlag Then _
                mvarTransientControlData.Add("VacValveMaxIter", CDecimalWrite(ToSTR(.AirValveMaxIter)))

            If (.AllowSubAtmosphericAirValve <> mvarParentTransientControlData.AllowSubAtmosphericAirValve) Or FullBuildFlag Then _
                mvarTransientControlData.Add("AllowSubAtmosphericVB", CDecimalWrite(ToSTR(.AllowSubAtmosphericAirValve)))

            If (.PumpStartRelax <> mvarParentTransientControlData.PumpStartRelax) Or FullBuildFlag Then _
                mvarTransientControlData.Add("PumpStartRelax", CDecimalWrite(ToSTR(.PumpStartRelax)))

            If (.PumpTripRelax <> mvarParentTransientControlData.PumpTripRelax) Or FullBuildFlag Then _
                mvarTransientControlData.Add("PumpTripRelax", CDecimalWrite(ToSTR(.PumpTripRelax)))

            If (.ReliefValveRelax <> mvarParentTransientControlData.ReliefValveRelax) Or FullBuildFlag Then _
                mvarTransientControlData.Add("ReliefValveRelax", CDecimalWrite(ToSTR(.ReliefValveRelax)))

            If (.ShowUpDownProfileValues <> mvarParentTransientControlData.ShowUpDownProfileValues) Or FullBuildFlag Then _
                mvarTransientControlData.Add("ShowUpDownProfileValues", CDecimalWrite(ToSTR(.ShowUpDownProfileValues)))

            If (.NumDecelPoints <> mvarParentTransientControlData.NumDecelPoints) Or FullBuildFlag Then _
                mvarTransientControlData.Add("NumDecelPoints", CDecimalWrite(ToSTR(.NumDecelPoints)))

            If (.AllowNegativeDP <> mvarParentTransientControlData.AllowNegativeDP) Or FullBuildFlag Then _
                mvarTransientControlData.Add("AllowNegativeDP", CDecimalWrite(ToSTR(.AllowNegativeDP)))

            If (.ShowForceComponentsCheckboxes <> mvarParentTransientControlData.ShowForceComponentsCheckboxes) Or FullBuildFlag Then _
                mvarTransientControlData.Add("ShowForceComponentsCheckboxes", CDecimalWrite(ToSTR(.ShowForceComponentsCheckboxes)))


            If (.UseDirectOverallReactionMethod <> mvarParentTransientControlData.UseDirectOverallReactionMethod) Or FullBuildFlag Then _
                mvarTransientControlData.Add("UseDirectOverallReactionMethod", CDecimalWrite(ToSTR(.UseDirectOverallReactionMethod)))


            ' CheckpointWriteAtEndOfRun uses ToSTR only. The remaining checkpoint fields also go
            ' through CDecimalWrite, and the Opt fields are stored under keys without the Opt
            ' suffix.
            If (.CheckpointWriteAtEndOfRun <> mvarParentTransientControlData.CheckpointWriteAtEndOfRun) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointWriteAtEndOfRun", ToSTR(.CheckpointWriteAtEndOfRun))

            If (.CheckpointOnErrorFileLimit <> mvarParentTransientControlData.CheckpointOnErrorFileLimit) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointOnErrorFileLimit", CDecimalWrite(ToSTR(.CheckpointOnErrorFileLimit)))

            If (.CheckpointCreateAtTimeOpt <> mvarParentTransientControlData.CheckpointCreateAtTimeOpt) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointCreateAtTime", CDecimalWrite(ToSTR(CInt(.CheckpointCreateAtTimeOpt))))

            If (.CheckpointSpecifiedTime <> mvarParentTransientControlData.CheckpointSpecifiedTime) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointSpecifiedTime", CDecimalWrite(ToSTR(.CheckpointSpecifiedTime)))

            If (.CheckpointSpecifiedTimeUnits <> mvarParentTransientControlData.CheckpointSpecifiedTimeUnits) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointSpecifiedTimeUnits", .CheckpointSpecifiedTimeUnits)

            If (.CheckpointCreateAtStepOpt <> mvarParentTransientControlData.CheckpointCreateAtStepOpt) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointCreateAtStep", CDecimalWrite(ToSTR(CInt(.CheckpointCreateAtStepOpt))))

            If (.CheckpointSpecifiedStep <> mvarParentTransientControlData.CheckpointSpecifiedStep) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointSpecifiedStep", CDecimalWrite(ToSTR(.CheckpointSpecifiedStep)))

            If (.CheckpointCreateAtPeriodicStepOpt <> mvarParentTransientControlData.CheckpointCreateAtPeriodicStepOpt) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointCreateAtPeriodicStep", CDecimalWrite(ToSTR(CInt(.CheckpointCreateAtPeriodicStepOpt))))

            If (.CheckpointSpecifiedStepInterval <> mvarParentTransientControlData.CheckpointSpecifiedStepInterval) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointSpecifiedStepInterval", CDecimalWrite(ToSTR(.CheckpointSpecifiedStepInterval)))

            If (.CheckpointCreateForFinalStepsOpt <> mvarParentTransientControlData.CheckpointCreateForFinalStepsOpt) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointCreateForFinalSteps", CDecimalWrite(ToSTR(CInt(.CheckpointCreateForFinalStepsOpt))))

            If (.CheckpointSpecifiedFinalStepCount <> mvarParentTransientControlData.CheckpointSpecifiedFinalStepCount) Or FullBuildFlag Then _
                mvarTransientControlData.Add("CheckpointSpecifiedFinalStepCount", CDecimalWrite(ToSTR(.CheckpointSpecifiedFinalStepCount)))
        End With


        ' The force-set collection is rebuilt whole on every call, with no parent comparison and
        ' no FullBuildFlag check, and it ends with the single entry ForceSetsApplied.
        mvarForceSetData.Clear()

        With ScenarioForceSets

            ' ScenarioForceSets produces one string through BuildDataString(2, True), and this
            ' routine stores that string unchanged.
            ForceSetsString = .BuildDataString(2, True)

        End With
        mvarForceSetData.Add("ForceSetsApplied", ForceSetsString)

    End Sub

    ''' <summary>
    ''' Rebuilds mvarPFAParameterData. Unlike the two routines above, it takes ForceFullBuild ByVal
    ''' and also forces a full build for a disconnected scenario or for ScenarioTypeFlag 1. After
    ''' the diffed fields, it adds PFAScenarioRPM, PFAScenarioFreq, the grid row count, one entry
    ''' per grid row and PFAGraphFrequencyResolution on every call, so these appear even when they
    ''' match the parent.
    ''' </summary>
    Friend Sub UpdateCurrentScenarioPFAParameters(Optional ByVal ForceFullBuild As Boolean = False)

        If EXE_Mode Then On Error Resume Next

        Dim FullBuildFlag As Boolean
        Dim i, k As Integer
        Dim TempString As String
        Dim TempArray() As Object

        mvarPFAParameterData.Clear()

        FullBuildFlag = False

        ' The tests run in this order: index 1, then ForceFullBuild, then DisconnectedFlag or
        ' ScenarioTypeFlag 1, and any one of them is enough. For example, a second scenario with
        ' DisconnectedFlag set gets every field written even when ForceFullBuild is False.
        If ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            FullBuildFlag = True
        Else
            If ForceFullBuild Then
                FullBuildFlag = True
            Else
                If DisconnectedFlag Or ScenarioTypeFlag = 1 Then
                    FullBuildFlag = True
                End If
            End If
        End If

        With ScenarioPFAParameters

            If (.PFAPulseLocationTag <> mvarParentPFAParameters.PFAPulseLocationTag) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseLocation", ToSTR(.PFAPulseLocationTag))
            If (.PFAPulseStartTime <> mvarParentPFAParameters.PFAPulseStartTime) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseStartTime", CDecimalWrite(ToSTR(.PFAPulseStartTime)))
            If (.PFAPulseStartTimeUnits <> mvarParentPFAParameters.PFAPulseStartTimeUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseStartTimeUnits", .PFAPulseStartTimeUnits)
            If (.PFAPulseMagnitudeType <> mvarParentPFAParameters.PFAPulseMagnitudeType) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseMagnitudeType", ToSTR(.PFAPulseMagnitudeType))
            If (.PFAUserPulseMagnitudeValue <> mvarParentPFAParameters.PFAUserPulseMagnitudeValue) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAUserPulseMagnitudeValue", CDecimalWrite(ToSTR(.PFAUserPulseMagnitudeValue)))
            If (.PFAPulseMagnitudeUnits <> mvarParentPFAParameters.PFAPulseMagnitudeUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseMagnitudeUnits", .PFAPulseMagnitudeUnits)
            ' PFAPulseSource and PFACutoffFequencyType are stored as integers through CInt.
            ' PFAPumpNumHeads, PFAFilterType and PFAFilterOrder use ToSTR without CDecimalWrite.
            If (.PFAPulseSource <> mvarParentPFAParameters.PFAPulseSource) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPulseSource", ToSTR(CInt(.PFAPulseSource)))
            If (.PFAPumpNumHeads <> mvarParentPFAParameters.PFAPumpNumHeads) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpNumHeads", ToSTR(.PFAPumpNumHeads))
            If (.PFAPumpSpeed <> mvarParentPFAParameters.PFAPumpSpeed) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpSpeed", CDecimalWrite(ToSTR(.PFAPumpSpeed)))
            If (.PFAPumpSpeedBuffer <> mvarParentPFAParameters.PFAPumpSpeedBuffer) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpSpeedBuffer", CDecimalWrite(ToSTR(.PFAPumpSpeedBuffer)))
            If (.PFAUseFiltering <> mvarParentPFAParameters.PFAUseFiltering) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAUseFiltering", CDecimalWrite(ToSTR(.PFAUseFiltering)))
            If (.PFAFilterType <> mvarParentPFAParameters.PFAFilterType) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAFilterType", ToSTR(.PFAFilterType))
            If (.PFAFilterOrder <> mvarParentPFAParameters.PFAFilterOrder) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAFilterOrder", ToSTR(.PFAFilterOrder))
            If (.PFAFilterRipple <> mvarParentPFAParameters.PFAFilterRipple) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAFilterRipple", CDecimalWrite(ToSTR(.PFAFilterRipple)))
            If (.PFACutoffFequencyType <> mvarParentPFAParameters.PFACutoffFequencyType) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFACutoffFequencyType", ToSTR(CInt(.PFACutoffFequencyType)))
            If (.PFACutoffFrequency <> mvarParentPFAParameters.PFACutoffFrequency) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFACutoffFrequency", CDecimalWrite(ToSTR(.PFACutoffFrequency)))
            If (.PFAPumpMinRPM <> mvarParentPFAParameters.PFAPumpMinRPM) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpMinRPM", CDecimalWrite(ToSTR(.PFAPumpMinRPM)))
            If (.PFAPumpMinRPMUnits <> mvarParentPFAParameters.PFAPumpMinRPMUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpMinRPMUnits", .PFAPumpMinRPMUnits)
            If (.PFAPumpBore <> mvarParentPFAParameters.PFAPumpBore) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpBore", CDecimalWrite(ToSTR(.PFAPumpBore)))
            If (.PFAPumpBoreUnits <> mvarParentPFAParameters.PFAPumpBoreUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpBoreUnits", .PFAPumpBoreUnits)
            If (.PFAPumpStroke <> mvarParentPFAParameters.PFAPumpStroke) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpStroke", CDecimalWrite(ToSTR(.PFAPumpStroke)))
            If (.PFAPumpStrokeUnits <> mvarParentPFAParameters.PFAPumpStrokeUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpStrokeUnits", .PFAPumpStrokeUnits)
            If (.PFAPumpRodLength <> mvarParentPFAParameters.PFAPumpRodLength) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpRodLength", CDecimalWrite(ToSTR(.PFAPumpRodLength)))
            If (.PFAPumpRodLengthUnits <> mvarParentPFAParameters.PFAPumpRodLengthUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpRodLengthUnits", .PFAPumpRodLengthUnits)
            If (.PFAPumpClearance <> mvarParentPFAParameters.PFAPumpClearance) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpClearance", CDecimalWrite(ToSTR(.PFAPumpClearance)))
            If (.PFAPumpClearanceUnits <> mvarParentPFAParameters.PFAPumpClearanceUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpClearanceUnits", .PFAPumpClearanceUnits)
            If (.PFAPumpSuctionPress <> mvarParentPFAParameters.PFAPumpSuctionPress) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpSuctionPress", CDecimalWrite(ToSTR(.PFAPumpSuctionPress)))
            If (.PFAPumpSuctionPressUnits <> mvarParentPFAParameters.PFAPumpSuctionPressUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpSuctionPressUnits", .PFAPumpSuctionPressUnits)
            If (.PFAPumpDischargePress <> mvarParentPFAParameters.PFAPumpDischargePress) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpDischargePress", CDecimalWrite(ToSTR(.PFAPumpDischargePress)))
            If (.PFAPumpDischargePressUnits <> mvarParentPFAParameters.PFAPumpDischargePressUnits) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPumpDischargePressUnits", .PFAPumpDischargePressUnits)
            If (.PFAPhaseLag <> mvarParentPFAParameters.PFAPhaseLag) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAPhaseLag", CDecimalWrite(ToSTR(.PFAPhaseLag)))
            If (.PFASteadyStatePulsationTolerance <> mvarParentPFAParameters.PFASteadyStatePulsationTolerance) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFASteadyStatePulsationTolerance", CDecimalWrite(ToSTR(.PFASteadyStatePulsationTolerance)))
            If (.PFAStepsToEliminateWHTransients <> mvarParentPFAParameters.PFAStepsToEliminateWHTransients) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAStepsToEliminateWHTransients", CDecimalWrite(ToSTR(.PFAStepsToEliminateWHTransients)))

            ' These two entries sit outside the parent comparison, so they are added on every
            ' call.
            mvarPFAParameterData.Add("PFAScenarioRPM", CDecimalWrite(ToSTR(.PFAScenarioRPM)))
            mvarPFAParameterData.Add("PFAScenarioFreq", CDecimalWrite(ToSTR(.PFAScenarioFreq)))

            ' The count entry comes before the rows and equals the number of ExcitationGridParam
            ' keys that follow. With zero rows it holds 0 and the loop below is skipped.
            Dim NumParamRows As Integer = .DataTableForPFA.Rows.Count
            mvarPFAParameterData.Add("NumExcitationGridParams", NumParamRows.ToString)


            If NumParamRows > 0 Then
                ' Keys are numbered from 1, so DataTable row 0 is stored as
                ' ExcitationGridParam(1), row 1 as ExcitationGridParam(2), and so on.
                For i = 0 To NumParamRows - 1
                    TempArray = .DataTableForPFA.Rows(i).ItemArray
                    ' Each row becomes one colon-separated string. The first column always goes
                    ' through CStr and CDecimalWrite without a type test, and later columns are
                    ' checked for Boolean. For example, a row holding 12.5, True and 3 becomes
                    ' 12.5:xTrue!:3, provided CDecimalWrite returns those texts unchanged.
                    TempString = CDecimalWrite(CStr(TempArray(0)))
                    For k = 1 To TempArray.Length - 1
                        ' Boolean cells are written as the tokens xTrue! or xFalse! instead of
                        ' passing through CStr and CDecimalWrite.
                        If TypeOf TempArray(k) Is Boolean Then
                            If TempArray(k) = True Then
                                TempString = TempString & ":" & "xTrue!"
                            Else
                                TempString = TempString & ":" & "xFalse!"
                            End If
                        Else
                            ' Every non-Boolean cell after the first is converted with CStr and
                            ' CDecimalWrite and appended after a colon.
                            TempString = TempString & ":" & CDecimalWrite(CStr(TempArray(k)))
                        End If

                    Next
                    mvarPFAParameterData.Add("ExcitationGridParam(" & (i + 1).ToString & ")", TempString)

                Next

            End If
            ' PFAUserRPM is diffed against the parent but stored without ToSTR or CDecimalWrite,
            ' and it comes after the grid row entries.
            If (.PFAUserRPM <> mvarParentPFAParameters.PFAUserRPM) Or FullBuildFlag Then _
                mvarPFAParameterData.Add("PFAUserRPM", .PFAUserRPM)
            ' PFAGraphFrequencyResolution is added on every call, with no formatting and no parent
            ' comparison.
            mvarPFAParameterData.Add("PFAGraphFrequencyResolution", .PFAGraphFrequencyResolution)

        End With


    End Sub

    ''' <summary>
    ''' Writes the sectioning collection as one section: a blank line, a header, then one Key =
    ''' Value line per entry. Scenario 1 gets the plain [SECTIONING] header. Any other number gets a
    ''' header carrying the number and the scenario Name; for example, ScenarioNum 3 with Name Alt
    ''' gives [SECTIONING -- SCENARIO #3 -- Alt].
    ''' </summary>
    Friend Sub WriteScenarioSectioning(ByRef StreamWriter As System.IO.StreamWriter, ByRef ScenarioNum As Integer)
        ' In EXE_Mode a failed write skips only that statement, so a failure can leave a header
        ' followed by only some of its lines.
        If EXE_Mode Then On Error Resume Next

        Dim CurrentKey As String
        Dim SectioningSectionHeader As String

        ' When NumSectioningLines is zero the routine returns before writing anything, the blank
        ' line and header included.
        If NumSectioningLines = 0 Then Exit Sub

        If ScenarioNum = 1 Then
            SectioningSectionHeader = "[SECTIONING]"
        Else
            SectioningSectionHeader = "[SECTIONING -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If
        StreamWriter.WriteLine()
        StreamWriter.WriteLine(SectioningSectionHeader)

        ' Lines follow the order in which the collection enumerates its keys. Values are written
        ' exactly as UpdateCurrentScenarioSectioning stored them, with no further formatting.
        For Each CurrentKey In mvarSectioningData.Keys
            StreamWriter.WriteLine(CurrentKey & " = " & mvarSectioningData.Item(CurrentKey))
        Next CurrentKey

    End Sub

End Class

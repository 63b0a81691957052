''' <summary>
''' Collects the messages a run gives (warnings, cautions, design alerts, pulsation results and
''' errors, each of a messageTypeEnum type with the texts that fill its wording) and the transient
''' events of the junctions, and shows them in the output window. The messages of a scenario are
''' archived as lines (saveMsgs) and read back (loadMsgs). While a scenario's archived output is
''' being processed (ScenarioMgr.ProcessingUnarchive) no message is added: they come from the
''' archive.
''' </summary>
Friend Class MessageMgr

    ''' <summary>
    ''' Members are matched to the lines of Table by name, and saveMsgs writes the name rather than
    ''' the numeric value, so archived messages do not depend on member order. Renaming a member
    ''' without renaming its Table line makes ReadTable throw the first time the class is used, and
    ''' archived lines carrying the old name are then skipped by loadMsgs. A member with no Table
    ''' line has no definition, so reading the Level or Text of such a message throws a
    ''' KeyNotFoundException.
    ''' </summary>
    Friend Enum messageTypeEnum
        AFTMayNotConverge
        AppPerformsMassBalance
        AssignedFlowConstFlowDuringTrans
        ChkValveClosed
        ChkValveNegPressure
        CheckValveTypeRefSizeNotMatchedNoRecommendation
        CheckValveTypeRefSizeNotMatchedWithRecommendation
        ConstFrictionFactorsUsedInTransAnalysisFrictionEstimated
        ConstFrictionFactorsUsedInTransAnalysisSteadyStFriction
        CPPipeInletPressureHigh
        CPPipeInletPressureLow
        CPPipeInletTempHigh
        CPPipeInletTempLow
        CPPipeOutletPressureHigh
        CPPipeOutletPressureLow
        CPPipeOutletTempHigh
        CPPipeOutletTempLow
        CtrlValveAddedPressure
        DAForceMaxWH
        DAJctMax
        DAJctMaxSteady
        DAJctMin
        DAJctMinSteady
        DAPipeMax
        DAPipeMaxSteady
        DAPipeMin
        DAPipeMinSteady
        DAPumpMax
        DAPumpMaxSteady
        DAPumpMin
        DAPumpMinSteady
        DAReservoirMax
        DAReservoirMaxSteady
        DAReservoirMin
        DAReservoirMinSteady
        DAValveMax
        DAValveMaxSteady
        DAValveMin
        DAValveMinSteady
        DetailedTeeAutoOrientationInconsistencies
        FCVCouldntControlFlow
        FCVCouldntControlFlowPressureAdded
        FCVCouldntControlFlowPressureAddedFullOpenDp
        FlowBalanceDisabled
        GlobalEnergyBalanceDisabled
        GlobalMassBalanceDisabled
        HeadRiseRefToSysGLevel
        ImpArtificialTransPipeUnsteadyInitialFlow
        ImpArtificialTransPipeUnsteadyInitialPressure
        ImpJctFixedStagPressureNotMaintained
        ImpPumpIsufficientNPSH
        ImpPumpIsufficientNPSP
        ImpVacValveRunWithShorterTimeStepAndPipeSections
        InvalidAutoSizingResult
        JctBEPAbovePORRange
        JctBEPAbovePORRangeSteadySt
        JctBEPBelowPORRange
        JctBEPBelowPORRangeSteadySt
        JctCavitates
        JctCavitatesInfinitePipeUnsupporded
        JctCavitatesPumpAsTurbine
        JctDensityChange
        JctExtrapolatedTrans
        JctFlowAboveAORRange
        JctFlowAboveAORRangeSteadySt
        JctFlowBelowAORRange
        JctFlowBelowAORRangeSteadySt
        JctFlowImbalance
        JctInletStaticPressureLowerVapor
        JctMaxMsgs
        JctNegFlow
        JctPossibleCavitation
        LaminarPipesCorrectionsOff
        LaminarPipesCorrectionsOnDefault
        LaminarPipesCorrectionsOnModified
        MeaninglessInZeroG
        MultiScenarioOutputCurrentNoOutput
        MultiScenarioOutputCurrentNotDisplayed
        MultiScenarioOutputNoValidOutput
        MultiScenarioOutputNoneSelected
        MultiScenarioOutputScenarioList
        MultiScnearioOutputErrorList
        NotConvergedResults
        PFAAllPeakPressOK
        PFAAllVaporPressOK
        PFANumMaxPeakExceeded
        PFAVaporPress
        PRVCouldntControlPressure
        PRVCouldntControlPressureFlowChoked
        PRVCouldntControlPressurePressureAdded
        PRVCouldntControlPressurePressureAddedFullOpenDp
        PRVCouldntControlPressureReverseFlow
        PRVCouldntControlPressureReverseFlowPressureAdded
        PSAllOK
        PSAllVaporMarginsOK
        PSBelowVaporMargins
        PSItemsKPA
        PSItemsPSI
        PSLocationsBelowVaporMargins
        PSMostSevere
        PSNumItems
        PSVCouldntControlPressure
        PSVCouldntControlPressureFlowChoked
        PSVCouldntControlPressurePressureAdded
        PSVCouldntControlPressurePressureAddedFullOpenDp
        PSVCouldntControlPressureReverseFlow
        PSVCouldntControlPressureReverseFlowPressureAdded
        PipeDrained
        PipeElevBelowResevElev
        PipeExitTempAboveMaxFluidTemp
        PipeExitTempBelowMinFluidTemp
        PipeHasVaporVolume
        PipeInletStaticPressureLowerVapor
        PipeInletTempAboveMaxFluidTemp
        PipeInletTempBelowMinFluidTemp
        PipeLargeVaporVolume
        PipeNegFlow
        PipeOutNFPAEquivLenTableRange
        PipeOutletStaticPressureLowerVapor
        PipePresAtOrAboveUserMaxPres
        PipePresAtOrBelowUserMinPres
        PipeReNumberLow
        PipeSegShortElevChange
        PipeShortElevChange
        PipeTempAtOrAboveUserMaxTemp
        PipeTempAtOrBeloweUserMinTemp
        PipeTransStaticPressureLowerVapor
        PipeUnreliableForceCalcs
        PipeVaporVolumeOver100
        PipeVelocityBelowDeposition
        PosDispPumpAddedNegPressure
        Pump4QAutoSelectSet
        Pump4QBestEffPtCurve
        Pump4QSteadyStOperatingPtCurve
        Pump4QSteadyStToBestEffCurve
        Pump4QUseWithCaution
        PumpBackwardsFlowUnrelialeHeadData
        PumpCombinedCheckValveClosedInSteadySt
        PumpEst4QSet
        PumpExceedCurveQuadrantNotClosed4QSuggested
        PumpExceedFlowCurve4QSuggested
        PumpExceedFlowCurve4QSuggestedModifiedSpeed
        PumpNoEffCurve
        PumpNoEffCurveNoNominalEffData
        PumpOver100Efficiency
        PumpPropOutsideValidRangeViscCorrection
        PumpStandardCurveHeadRiseNeg4QSuggested
        PumpStandardCurveHeadRiseNegSetToZero4QSuggested
        PumpStandardCurveHeadRisePowerEstimated4QSuggested
        PumpStandardCurveNegPower4QSuggested
        PumpZeroFlowSteadySt
        RelaxationLowerFlowTolerance
        RelaxationLowerPressureTolerance
        ReliefValveCyclesNoUniqueSolution
        ReliefValveOpenedPressureAtPipeInlet
        ReliefValveOpenedPressureAtPipeOutlet
        ReliefValveOpenedPressureAtValve
        ReliefValveOpenedPressureDiffAcrossValve
        ReliefValveUpstreamPressureAboveCracking
        SolverError
        SprayClosed
        SprayClosedButShouldBeOpen
        StaticPressureLowerVaporWithinPipe
        SteadyResultsPumpAffectedByVisc
        SurgeTankDrained
        SurgeTankOverflow
        TankDrained
        TankFlowIntoSystem
        TankFlowIntoSystemTrans
        TankOverflow
        TransNotExtendToStop
        TransRestrAreaBelowVaporPressure
        TransientSolverHaltedOnError
        TransientSolverSetupDone
        UserCancelledPartialOutput
        UserEarlyTermination
        VBVAirVolumeExceedingPipeVolume
        VBVAirVolumeExceedingSectionVolume
        VacBreakValvSteadyStPressureBelowCracking
        WaspDurandAngleLimitationMedium
        WaspDurandAngleLimitationMediumIntermediateElevations
        WaspDurandAngleLimitationSmall
        WaspDurandAngleLimitationSmallIntermediateElevations
        WaspDurandBelowHeterogeneousRange
        WaspDurandLiuDezhongHomogeneousRange
        WaspDurandPseudoHomogeneousRange
        ZeroLengthConnectorHadCavitation
    End Enum

    ''' <summary>One message: its type, the texts that fill its wording (those its wording does not
    ''' name are listed beneath it) and the pipe or junction number it concerns (-1 for none).</summary>
    Friend Class MessageItem
        ''' <summary>
        ''' Key into Definitions; it decides both the level the message is grouped under and the
        ''' wording it is shown with.
        ''' </summary>
        Friend MessageType As messageTypeEnum
        ''' <summary>
        ''' Positional texts: Args(0) fills _1_, Args(1) fills _2_ and so on. addMessage never
        ''' leaves it Nothing, and loadMsgs fills it from the fields after the third.
        ''' </summary>
        Friend Args As List(Of String)
        ''' <summary>
        ''' Saved and loaded with the message, but neither the display nor the duplicate check uses
        ''' it.
        ''' </summary>
        Friend ObjectNumber As Integer
        ''' <summary>
        ''' Archived as CInt of the flag, which is -1 for True and 0 for False; loadMsgs treats any
        ''' nonzero field as True.
        ''' </summary>
        Friend TimeDependent As Boolean

        ''' <summary>
        ''' Not stored: each read looks the type up in Definitions, so counting or grouping by level
        ''' costs one dictionary lookup per message.
        ''' </summary>
        Friend ReadOnly Property Level As warninglevelEnum
            Get
                Return Definitions(MessageType).Level
            End Get
        End Property

        ''' <summary>The message's text; the texts its wording does not use go to Extra.</summary>
        Friend Function Text(Optional ByRef Extra As List(Of String) = Nothing) As String
            Dim Wording As String = Definitions(MessageType).Wording
            ' The English wording from Table is also the lookup key for the translation in the
            ' solution-information group, so changing a wording in Table changes which translated
            ' text is found.
            If LanguageObj IsNot Nothing Then Wording = LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, Wording)
            ' Highest placeholder index seen while substituting; it, not the number of
            ' placeholders, decides how many leading texts count as used.
            Dim Used As Integer = 0
            ' Matches only a single digit between underscores, so placeholders run from _1_ to
            ' _9_. Example: wording "Check valve _1_ is closed" with Args {"12", "note"} gives
            ' "Check valve 12 is closed", Used = 1 and Extra = {"note"}.
            Dim Result As String = System.Text.RegularExpressions.Regex.Replace(Wording, "_(\d)_",
                Function(m)
                    Dim n As Integer = CInt(m.Groups(1).Value)
                    Used = Math.Max(Used, n)
                    ' A placeholder beyond the texts given becomes an empty string rather than an
                    ' error; for example, _3_ with only two texts is blanked.
                    Return If(n <= Args.Count, Args(n - 1), "")
                End Function)
            ' Skips by the highest index, so if the wording uses only _3_, texts 1 and 2 are
            ' dropped too; with fewer texts than Used the result is an empty list. Extra is set on
            ' every return, which the display loops rely on when they enumerate it without a null
            ' check.
            Extra = Args.Skip(Used).ToList
            Return Result
        End Function
    End Class

    ''' <summary>
    ''' Parsed form of one Table line: the level letter mapped to its enum value, and the English
    ''' wording.
    ''' </summary>
    Private Structure Definition
        Friend Level As warninglevelEnum
        Friend Wording As String
    End Structure

    ''' <summary>A transient event of a junction (its number); loaded events have no time.</summary>
    Private Structure EventItem
        ''' <summary>
        ''' The junction's number, not its index in JctObj; loadEvents sets -1 when the archive has
        ''' no tag for the text.
        ''' </summary>
        Friend JctNumber As Integer
        ''' <summary>
        ''' Seconds for events added during a run; NaN for events read back from an archive.
        ''' </summary>
        Friend Time As Single
        ''' <summary>
        ''' Already translated and formatted when stored, so the displays show it as is.
        ''' </summary>
        Friend Text As String
    End Structure

    ''' <summary>
    ''' Kept in the order added; saveMsgs, the message displays and ClearMessageDuplicates, which
    ''' keeps the earliest copy, all follow this order.
    ''' </summary>
    Private Messages As New List(Of MessageItem)
    ''' <summary>
    ''' Transient events; emptied by Clear and ClearEvents and replaced wholesale by loadEvents.
    ''' </summary>
    Private Events As New List(Of EventItem)

    ''' <summary>Each type's level (E error, K critical, W warning, C caution, I information,
    ''' D design alert, P pulsation) and English wording, in which _1_, _2_ ... take the texts passed.</summary>
    Private Const Table As String = "
AFTMayNotConverge|C|The model may not converge: the solver lowered its flow changes repeatedly
AppPerformsMassBalance|I|_1_ performs a mass balance at every junction
AssignedFlowConstFlowDuringTrans|I|Assigned Flow _1_ keeps a constant flow during the transient
ChkValveClosed|W|Check valve _1_ is closed
ChkValveNegPressure|W|Check valve _1_ has a negative pressure drop
CheckValveTypeRefSizeNotMatchedNoRecommendation|C|Check valve _1_: the size _2_ does not match the reference size _3_ of the valve type (_4_). Best size: _5_
CheckValveTypeRefSizeNotMatchedWithRecommendation|C|Check valve _1_: the size _2_ does not match the reference size _3_ of the valve type (_4_). Best size: _5_; a reducer diameter of _6_ in is recommended
ConstFrictionFactorsUsedInTransAnalysisFrictionEstimated|I|Pipe _1_ uses a constant friction factor in the transient, estimated at _2_ (steady-state friction factor _3_)
ConstFrictionFactorsUsedInTransAnalysisSteadyStFriction|I|Pipe _1_ uses its steady-state friction factor _2_ in the transient (transient friction factor _3_)
CPPipeInletPressureHigh|C|Pipe _1_ inlet pressure _2_ is above the highest pressure of the fluid property data _3_ _4_
CPPipeInletPressureLow|C|Pipe _1_ inlet pressure _2_ is below the lowest pressure of the fluid property data _3_ _4_
CPPipeInletTempHigh|C|Pipe _1_ inlet temperature _2_ is above the highest temperature of the fluid property data _3_ _4_
CPPipeInletTempLow|C|Pipe _1_ inlet temperature _2_ is below the lowest temperature of the fluid property data _3_ _4_
CPPipeOutletPressureHigh|C|Pipe _1_ outlet pressure _2_ is above the highest pressure of the fluid property data _3_ _4_
CPPipeOutletPressureLow|C|Pipe _1_ outlet pressure _2_ is below the lowest pressure of the fluid property data _3_ _4_
CPPipeOutletTempHigh|C|Pipe _1_ outlet temperature _2_ is above the highest temperature of the fluid property data _3_ _4_
CPPipeOutletTempLow|C|Pipe _1_ outlet temperature _2_ is below the lowest temperature of the fluid property data _3_ _4_
CtrlValveAddedPressure|W|Control valve _1_ adds pressure to the system
DAForceMaxWH|D|_1_ exceeds the maximum _2_ in force set _3_ _4_
DAJctMax|D|_1_ above maximum _2_ at _3_ _4_
DAJctMaxSteady|D|_1_ above maximum _2_ at _3_
DAJctMin|D|_1_ below minimum _2_ at _3_ _4_
DAJctMinSteady|D|_1_ below minimum _2_ at _3_
DAPipeMax|D|_1_ above maximum _2_ in _3_ _4_
DAPipeMaxSteady|D|_1_ above maximum _2_ in _3_
DAPipeMin|D|_1_ below minimum _2_ in _3_ _4_
DAPipeMinSteady|D|_1_ below minimum _2_ in _3_
DAPumpMax|D|_1_ above maximum _2_ at _3_ _4_
DAPumpMaxSteady|D|_1_ above maximum _2_ at _3_
DAPumpMin|D|_1_ below minimum _2_ at _3_ _4_
DAPumpMinSteady|D|_1_ below minimum _2_ at _3_
DAReservoirMax|D|_1_ above maximum _2_ at _3_ _4_
DAReservoirMaxSteady|D|_1_ above maximum _2_ at _3_
DAReservoirMin|D|_1_ below minimum _2_ at _3_ _4_
DAReservoirMinSteady|D|_1_ below minimum _2_ at _3_
DAValveMax|D|_1_ above maximum _2_ at _3_ _4_
DAValveMaxSteady|D|_1_ above maximum _2_ at _3_
DAValveMin|D|_1_ below minimum _2_ at _3_ _4_
DAValveMinSteady|D|_1_ below minimum _2_ at _3_
DetailedTeeAutoOrientationInconsistencies|C|The automatic orientation of these detailed tees is inconsistent with their flows:
FCVCouldntControlFlow|K|Flow control valve _1_ could not control the flow
FCVCouldntControlFlowPressureAdded|K|Flow control valve _1_ could not control the flow: it would have to add pressure
FCVCouldntControlFlowPressureAddedFullOpenDp|K|Flow control valve _1_ could not control the flow: its fully open pressure drop _2_ (_3_) exceeds the available pressure drop _4_
FlowBalanceDisabled|I|The flow balance is turned off in the solution control
GlobalEnergyBalanceDisabled|C|The global energy balance is turned off
GlobalMassBalanceDisabled|C|The global mass balance is turned off
HeadRiseRefToSysGLevel|I|Pump head rises are referred to the system gravity
ImpArtificialTransPipeUnsteadyInitialFlow|W|Pipe _1_ flow is not steady at the start of the transient (section _2_, _3_): an artificial transient may be present
ImpArtificialTransPipeUnsteadyInitialPressure|W|Pipe _1_ pressure is not steady at the start of the transient (section _2_, _3_): an artificial transient may be present
ImpJctFixedStagPressureNotMaintained|W|Junction _1_ could not hold its fixed stagnation pressure
ImpPumpIsufficientNPSH|K|Pump _1_ NPSH required _2_ exceeds NPSH available _3_
ImpPumpIsufficientNPSP|K|Pump _1_ NPSP required _2_ exceeds NPSP available _3_
ImpVacValveRunWithShorterTimeStepAndPipeSections|C|Vacuum breaker valve _1_: run with a shorter time step and more pipe sections
InvalidAutoSizingResult|E|The automated sizing result is not valid
JctBEPAbovePORRange|C|Pump _1_ flow is above its preferred operating range: _2_ % of best efficiency flow _3_
JctBEPAbovePORRangeSteadySt|C|Pump _1_ initial flow is above its preferred operating range: _2_ % of best efficiency flow
JctBEPBelowPORRange|C|Pump _1_ flow is below its preferred operating range: _2_ % of best efficiency flow _3_
JctBEPBelowPORRangeSteadySt|C|Pump _1_ initial flow is below its preferred operating range: _2_ % of best efficiency flow
JctCavitates|W|Junction _1_ cavitates
JctCavitatesInfinitePipeUnsupporded|W|Infinite pipe _1_ cavitates, which the infinite pipe model does not support
JctCavitatesPumpAsTurbine|W|Pump as turbine _1_ cavitates
JctDensityChange|C|The fluid density changes across junction _1_
JctExtrapolatedTrans|C|Junction _1_ transient data were extrapolated
JctFlowAboveAORRange|C|Pump _1_ flow _2_ is above its allowable operating range _3_ _4_
JctFlowAboveAORRangeSteadySt|C|Pump _1_ initial flow _2_ is above its allowable operating range _3_
JctFlowBelowAORRange|C|Pump _1_ flow _2_ is below its allowable operating range _3_ _4_
JctFlowBelowAORRangeSteadySt|C|Pump _1_ initial flow _2_ is below its allowable operating range _3_
JctFlowImbalance|W|Junction _1_ has a flow imbalance of _2_ _3_
JctInletStaticPressureLowerVapor|K|Junction _1_ inlet static pressure _2_ _3_ is below the vapor pressure _4_
JctMaxMsgs|I|Junction _1_ reached the maximum number of event messages
JctNegFlow|W|Junction _1_ has reverse flow
JctPossibleCavitation|W|Junction _1_ pressure _2_ may cause cavitation _3_
LaminarPipesCorrectionsOff|I|Laminar corrections are off: _2_ pipes have Reynolds numbers below _1_
LaminarPipesCorrectionsOnDefault|I|Laminar corrections with the default method are applied: _2_ pipes have Reynolds numbers below _1_
LaminarPipesCorrectionsOnModified|I|Laminar corrections with a modified method are applied: _2_ pipes have Reynolds numbers below _1_
MeaninglessInZeroG|C|Elevations and head values are meaningless at zero gravity
MultiScenarioOutputCurrentNoOutput|C|The current scenario has no output
MultiScenarioOutputCurrentNotDisplayed|C|The current scenario is not among the scenarios shown
MultiScenarioOutputNoValidOutput|W|None of the scenarios selected has valid output
MultiScenarioOutputNoneSelected|W|No scenarios are selected for multiple scenario output
MultiScenarioOutputScenarioList|I|Scenario _1_
MultiScnearioOutputErrorList|W|_1_
NotConvergedResults|K|The results did not converge
PFAAllPeakPressOK|P|No pipe exceeds the maximum peak pressure
PFAAllVaporPressOK|P|No pipe falls below the vapor pressure margin
PFANumMaxPeakExceeded|P|_1_ locations exceed the maximum peak pressure
PFAVaporPress|P|Pipe _1_ section _2_ has the lowest static pressure _3_ _4_; _5_ other locations are below the vapor pressure margin
PRVCouldntControlPressure|K|Pressure reducing valve _1_ could not control the pressure
PRVCouldntControlPressureFlowChoked|K|Pressure reducing valve _1_ could not control the pressure: the flow is choked
PRVCouldntControlPressurePressureAdded|K|Pressure reducing valve _1_ could not control the pressure: it would have to add pressure
PRVCouldntControlPressurePressureAddedFullOpenDp|K|Pressure reducing valve _1_ could not control the pressure: its fully open pressure drop _2_ (_3_) exceeds the available pressure drop _4_
PRVCouldntControlPressureReverseFlow|K|Pressure reducing valve _1_ could not control the pressure: the flow is reversed
PRVCouldntControlPressureReverseFlowPressureAdded|K|Pressure reducing valve _1_ could not control the pressure: the flow is reversed and pressure would be added
PSAllOK|P|All pulsation amplitudes are within their limits
PSAllVaporMarginsOK|P|All static pressures are above the vapor pressure margins
PSBelowVaporMargins|P|Pipe _1_ section _2_ static pressure _3_ _4_ is below the vapor pressure margin
PSItemsKPA|P|Pipe _1_ station _2_: limit _3_ kPa at _4_ Hz, amplitude _5_ kPa (_6_ % of limit)
PSItemsPSI|P|Pipe _1_ station _2_: limit _3_ psi at _4_ Hz, amplitude _5_ psi (_6_ % of limit)
PSLocationsBelowVaporMargins|P|_1_ other locations are below the vapor pressure margin
PSMostSevere|P|The _1_ most severe are listed
PSNumItems|P|_1_ pulsation amplitudes exceed their limits
PSVCouldntControlPressure|K|Pressure sustaining valve _1_ could not control the pressure
PSVCouldntControlPressureFlowChoked|K|Pressure sustaining valve _1_ could not control the pressure: the flow is choked
PSVCouldntControlPressurePressureAdded|K|Pressure sustaining valve _1_ could not control the pressure: it would have to add pressure
PSVCouldntControlPressurePressureAddedFullOpenDp|K|Pressure sustaining valve _1_ could not control the pressure: its fully open pressure drop _2_ (_3_) exceeds the available pressure drop _4_
PSVCouldntControlPressureReverseFlow|K|Pressure sustaining valve _1_ could not control the pressure: the flow is reversed
PSVCouldntControlPressureReverseFlowPressureAdded|K|Pressure sustaining valve _1_ could not control the pressure: the flow is reversed and pressure would be added
PipeDrained|W|Pipe _1_ drained at _2_
PipeElevBelowResevElev|C|Pipe _1_ elevation _2_ at junction _3_ is below the tank bottom _4_
PipeExitTempAboveMaxFluidTemp|C|Pipe _1_ outlet temperature is above the highest temperature of the fluid data
PipeExitTempBelowMinFluidTemp|C|Pipe _1_ outlet temperature is below the lowest temperature of the fluid data
PipeHasVaporVolume|C|Pipe _1_ has vapor volume in these sections:
PipeInletStaticPressureLowerVapor|K|Pipe _1_ inlet static pressure _2_ is below the vapor pressure
PipeInletTempAboveMaxFluidTemp|C|Pipe _1_ inlet temperature is above the highest temperature of the fluid data
PipeInletTempBelowMinFluidTemp|C|Pipe _1_ inlet temperature is below the lowest temperature of the fluid data
PipeLargeVaporVolume|W|Pipe _1_ has a large vapor volume in these sections:
PipeNegFlow|W|Pipe _1_ has reverse flow through its added losses
PipeOutNFPAEquivLenTableRange|C|Pipe _1_ is outside the range of the NFPA equivalent length table (_2_); _3_ other pipes too
PipeOutletStaticPressureLowerVapor|K|Pipe _1_ outlet static pressure _2_ is below the vapor pressure
PipePresAtOrAboveUserMaxPres|C|Pressure at or above the maximum pressure limit in pipes _1_
PipePresAtOrBelowUserMinPres|C|Pressure at or below the minimum pressure limit in pipes _1_
PipeReNumberLow|C|Pipe _1_ Reynolds number is _2_, below 100
PipeSegShortElevChange|C|Pipe _1_ segment _2_ has an elevation change longer than the segment
PipeShortElevChange|C|Pipe _1_ from _2_ to _3_ has an elevation change longer than the pipe
PipeTempAtOrAboveUserMaxTemp|C|Temperature at or above the maximum temperature limit in pipes _1_
PipeTempAtOrBeloweUserMinTemp|C|Temperature at or below the minimum temperature limit in pipes _1_
PipeTransStaticPressureLowerVapor|K|Pipe _1_ static pressure falls below the vapor pressure at _2_: _3_
PipeUnreliableForceCalcs|W|Force calculations may be unreliable in these pipes, which cavitate:
PipeVaporVolumeOver100|K|Pipe _1_ vapor volume exceeds the section volume in these sections:
PipeVelocityBelowDeposition|C|Pipe _1_ velocity _2_ is below the deposition velocity _3_ _4_
PosDispPumpAddedNegPressure|W|Positive displacement pump _1_ has a negative pressure rise
Pump4QAutoSelectSet|I|Four-quadrant curves were selected automatically for pumps _1_
Pump4QBestEffPtCurve|I|Pumps _1_ use the four-quadrant curve of their best efficiency point
Pump4QSteadyStOperatingPtCurve|I|Pumps _1_ use the four-quadrant curve of their steady-state operating point
Pump4QSteadyStToBestEffCurve|I|Pumps _1_ are at their best efficiency point in the steady state
Pump4QUseWithCaution|C|Use the four-quadrant results of pumps _1_ with caution
PumpBackwardsFlowUnrelialeHeadData|W|Pump _1_ has reverse flow; its head data are unreliable
PumpCombinedCheckValveClosedInSteadySt|W|Pump _1_ integral check valve is closed in the steady state
PumpEst4QSet|I|Four-quadrant data were estimated for pumps _1_
PumpExceedCurveQuadrantNotClosed4QSuggested|W|Pump _1_ operates beyond its curve in a quadrant the curve does not close; four-quadrant data are suggested
PumpExceedFlowCurve4QSuggested|W|Pump _1_ flow _2_ exceeds its curve; four-quadrant data are suggested
PumpExceedFlowCurve4QSuggestedModifiedSpeed|W|Pump _1_ flow _2_ exceeds its curve at modified speed; four-quadrant data are suggested
PumpNoEffCurve|C|Pump _1_ has too few points on its efficiency curve for viscosity corrections
PumpNoEffCurveNoNominalEffData|C|Pump _1_ has insufficient performance data for viscosity corrections
PumpOver100Efficiency|W|Pump _1_ efficiency is over 100 %
PumpPropOutsideValidRangeViscCorrection|C|Pump _1_ properties are outside the valid range of the viscosity correction
PumpStandardCurveHeadRiseNeg4QSuggested|W|Pump _1_ head rise is negative on its standard curve; four-quadrant data are suggested
PumpStandardCurveHeadRiseNegSetToZero4QSuggested|W|Pump _1_ head rise is negative on its standard curve; four-quadrant data are suggested
PumpStandardCurveHeadRisePowerEstimated4QSuggested|W|Pump _1_ head rise and power were estimated off its standard curve; four-quadrant data are suggested
PumpStandardCurveNegPower4QSuggested|W|Pump _1_ power is negative on its standard curve; four-quadrant data are suggested
PumpZeroFlowSteadySt|C|Pump _1_ has zero flow in the steady state
RelaxationLowerFlowTolerance|I|The flow tolerance was lowered to reach convergence
RelaxationLowerPressureTolerance|I|The pressure tolerance was lowered to reach convergence
ReliefValveCyclesNoUniqueSolution|W|Relief valve _1_ cycles open and closed (pressure _2_): there is no unique solution
ReliefValveOpenedPressureAtPipeInlet|W|Relief valve _1_ is open: the pressure at the inlet of pipe _2_ is _3_
ReliefValveOpenedPressureAtPipeOutlet|W|Relief valve _1_ is open: the pressure at the outlet of pipe _2_ is _3_
ReliefValveOpenedPressureAtValve|W|Relief valve _1_ opened: the pressure at the valve when closed was _2_
ReliefValveOpenedPressureDiffAcrossValve|W|Relief valve _1_ opened: the pressure difference across the valve when closed was _2_
ReliefValveUpstreamPressureAboveCracking|W|Relief valve _1_ upstream pressure is above its cracking pressure
SolverError|E|Solver error: _1_
SprayClosed|I|Spray discharge _1_ is closed
SprayClosedButShouldBeOpen|W|Spray discharge _1_ is closed but should be open
StaticPressureLowerVaporWithinPipe|K|Static pressure falls below the vapor pressure within pipe _1_: _2_
SteadyResultsPumpAffectedByVisc|C|Pump _1_ steady-state results are affected by the viscosity correction
SurgeTankDrained|K|Surge tank _1_ drained at _2_
SurgeTankOverflow|K|Surge tank _1_ overflowed at _2_
TankDrained|K|Tank _1_ drained at _2_
TankFlowIntoSystem|C|Tank _1_ flows into the system _2_
TankFlowIntoSystemTrans|C|Tank _1_ flows into the system at _2_ through pipe _3_
TankOverflow|K|Tank _1_ overflowed at _2_
TransNotExtendToStop|C|Junction _1_ transient data do not extend to the stop time
TransRestrAreaBelowVaporPressure|W|Junction _1_ pressure in the restricted area is below the vapor pressure
TransientSolverHaltedOnError|E|The transient solver stopped at time _1_, step _2_: _3_
TransientSolverSetupDone|I|The transient solver setup is done
UserCancelledPartialOutput|C|The user cancelled the run at time step _1_ (_2_ _3_): the output is partial
UserEarlyTermination|C|The user stopped the run early
VBVAirVolumeExceedingPipeVolume|W|Vacuum breaker valve _1_ air volume exceeds the pipe volume
VBVAirVolumeExceedingSectionVolume|W|Vacuum breaker valve _1_ air volume exceeds the volume of its pipe sections
VacBreakValvSteadyStPressureBelowCracking|W|Vacuum breaker valve _1_ steady-state pressure _2_ is below its cracking pressure _3_
WaspDurandAngleLimitationMedium|C|Pipe _1_ angle _2_ is beyond the range of the Wasp-Durand model for medium particles
WaspDurandAngleLimitationMediumIntermediateElevations|C|Pipe _1_ angle _2_ at intermediate elevations is beyond the range of the Wasp-Durand model for medium particles
WaspDurandAngleLimitationSmall|C|Pipe _1_ angle _2_ is beyond the range of the Wasp-Durand model for small particles
WaspDurandAngleLimitationSmallIntermediateElevations|C|Pipe _1_ angle _2_ at intermediate elevations is beyond the range of the Wasp-Durand model for small particles
WaspDurandBelowHeterogeneousRange|C|Pipe _1_ concentration _2_ is below the heterogeneous range of the Wasp-Durand model
WaspDurandLiuDezhongHomogeneousRange|C|Pipe _1_ concentration _2_ is in the homogeneous range (Liu Dezhong limit _3_)
WaspDurandPseudoHomogeneousRange|C|Pipe _1_ concentration _2_ is in the pseudo-homogeneous range of the Wasp-Durand model
ZeroLengthConnectorHadCavitation|W|Zero-length connectors cavitated:
"

    ''' <summary>
    ''' Built once, when the class is first used, and shared by every instance and by MessageItem; a
    ''' malformed Table line makes that first use fail because the type cannot initialize.
    ''' </summary>
    Private Shared ReadOnly Definitions As Dictionary(Of messageTypeEnum, Definition) = ReadTable()

    Private Shared Function ReadTable() As Dictionary(Of messageTypeEnum, Definition)
        ' Maps the single letter of the second column to a level; a letter missing here throws
        ' when it is looked up.
        Dim Levels As New Dictionary(Of String, warninglevelEnum) From {
            {"E", warninglevelEnum.warninglevelError}, {"K", warninglevelEnum.warninglevelCritical}, {"W", warninglevelEnum.warninglevelWarning},
            {"C", warninglevelEnum.warninglevelCaution}, {"I", warninglevelEnum.warninglevelInfo}, {"D", warninglevelEnum.warninglevelDesignAlert},
            {"P", warninglevelEnum.warninglevelPulsation}}
        ReadTable = New Dictionary(Of messageTypeEnum, Definition)
        ' Splitting on both CR and LF with empty entries removed handles either line ending and
        ' drops the blank first and last lines of the literal.
        For Each Line In Table.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Parts(0) is the member name, Parts(1) the level letter and Parts(2) the wording, so
            ' a wording must not contain a vertical bar.
            Dim Parts() As String = Line.Split("|"c)
            ' Enum.Parse throws on a name that is not a member and Dictionary.Add throws on a name
            ' listed twice, so each member may appear in Table at most once.
            ReadTable.Add(CType([Enum].Parse(GetType(messageTypeEnum), Parts(0)), messageTypeEnum), New Definition With {.Level = Levels(Parts(1)), .Wording = Parts(2)})
        Next
    End Function

#Region "Messages"

    Friend Sub addMessage(ByVal MessageType As messageTypeEnum, ByVal Args As List(Of String), Optional ByVal ObjectNumber As Integer = -1, Optional ByVal TimeDependent As Boolean = False)
        ' While ScenarioMgr reports it is processing an archive, the call returns without adding,
        ' so the list holds only what loadMsgs read; when ScenarioMgr is Nothing, messages are
        ' added.
        If ScenarioMgr IsNot Nothing AndAlso ScenarioMgr.ProcessingUnarchive Then Exit Sub
        ' Args is copied into a new list, so later changes to the caller's list do not alter the
        ' message; Nothing becomes an empty list, which keeps Text and saveMsgs from meeting a
        ' null.
        Messages.Add(New MessageItem With {.MessageType = MessageType, .Args = If(Args, New List(Of String)).ToList, .ObjectNumber = ObjectNumber, .TimeDependent = TimeDependent})
    End Sub

    Friend Function GetAllMessages(ByVal MessageType As messageTypeEnum) As List(Of MessageItem)
        ' Returns a new list holding the same MessageItem objects in the order added: changing the
        ' list leaves the manager alone, but changing an item changes the stored message.
        Return Messages.FindAll(Function(m) m.MessageType = MessageType)
    End Function

    ''' <summary>The warnings of every level; design alerts and pulsation results are counted apart.</summary>
    Friend ReadOnly Property NumMessages As Integer
        Get
            ' Example: 10 messages of which 2 are design alerts and 1 is a pulsation result give
            ' 7. Each level count walks the whole list again.
            Return Messages.Count - NumMessagesOfLevel(warninglevelEnum.warninglevelDesignAlert) - NumMessagesOfLevel(warninglevelEnum.warninglevelPulsation)
        End Get
    End Property

    Friend ReadOnly Property NumDesignAlerts As Integer
        Get
            ' The count of what displayMsgs shows when called with DesignAlerts set.
            Return NumMessagesOfLevel(warninglevelEnum.warninglevelDesignAlert)
        End Get
    End Property

    Friend Function NumMessagesOfLevel(ByVal Level As warninglevelEnum) As Integer
        ' FindAll builds a list only to count it; a level with no messages gives 0.
        Return Messages.FindAll(Function(m) m.Level = Level).Count
    End Function

    ''' <summary>Keeps the first of messages of the same type with the same texts.</summary>
    Friend Sub ClearMessageDuplicates()
        Dim Seen As New HashSet(Of String)
        ' HashSet.Add returns False for a key already seen, so RemoveAll drops every later copy
        ' and the earliest stays in place. The key is the type plus the texts joined by tabs, so
        ' ObjectNumber and TimeDependent are ignored: two messages with equal texts but different
        ' object numbers count as duplicates.
        Messages.RemoveAll(Function(m) Not Seen.Add(m.MessageType & vbTab & String.Join(vbTab, m.Args)))
    End Sub

    ''' <summary>Clears the messages and events, as at the start of a run.</summary>
    Friend Sub Clear()
        Messages.Clear()
        Events.Clear()
    End Sub

    ''' <summary>Clears the transient events, as the run's time-ordered event lists are cleared.</summary>
    Friend Sub ClearEvents()
        Events.Clear()
    End Sub

    Friend Sub CopyMeFrom(ByVal Other As MessageMgr)
        ' The lists are new, so adding to or clearing one manager afterwards leaves the other
        ' alone, but each MessageItem is an object both share; EventItem is a structure and is
        ' copied with its list.
        Messages = Other.Messages.ToList
        Events = Other.Events.ToList
    End Sub

    ''' <summary>Adds each message as one line: type, object number, time flag and texts, tab separated.</summary>
    Friend Sub saveMsgs(ByVal Lines As List(Of String))
        For Each m In Messages
            ' A ChkValveClosed message for object 12 with texts {"12"} and TimeDependent set is
            ' written as "ChkValveClosed", "12", "-1", "12" joined by tabs; loadMsgs reads exactly
            ' this layout back, so texts must not contain tabs.
            Lines.Add(String.Join(vbTab, {m.MessageType.ToString, CStr(m.ObjectNumber), CStr(CInt(m.TimeDependent))}.Concat(m.Args)))
        Next
    End Sub

    ''' <summary>Replaces the messages with those of archived lines; unknown types are skipped.</summary>
    Friend Sub loadMsgs(ByVal Lines As List(Of String))
        ' Cleared first, so Nothing or an empty list leaves no messages rather than the old ones;
        ' events are not touched.
        Messages.Clear()
        If Lines Is Nothing Then Exit Sub
        For Each Line In Lines
            Dim Parts() As String = Line.Split(CChar(vbTab))
            Dim MessageType As messageTypeEnum
            ' A line with fewer than three fields or an unknown type name is skipped, so one bad
            ' line does not stop the rest from loading.
            If Parts.Length < 3 OrElse Not [Enum].TryParse(Parts(0).Trim, MessageType) Then Continue For
            ' Val reads a leading number and gives 0 for text that is not one, so a damaged
            ' object-number field becomes 0 and a damaged flag field False; the fields from the
            ' fourth on become the texts, an empty list when there are none.
            Messages.Add(New MessageItem With {.MessageType = MessageType, .ObjectNumber = CInt(Val(Parts(1))), .TimeDependent = Val(Parts(2)) <> 0, .Args = Parts.Skip(3).ToList})
        Next
    End Sub

    ''' <summary>
    ''' Shows the design alerts, or else the warnings grouped by level (most severe first), under
    ''' ParentNode (Nothing for the top of the tree); the texts a message's wording does not use
    ''' are listed beneath it.
    ''' </summary>
    Friend Sub displayMsgs(ByVal Tree As DevExpress.XtraTreeList.TreeList, ByVal ParentNode As DevExpress.XtraTreeList.Nodes.TreeListNode,
                           ByVal ScenarioName As String, ByVal DesignAlerts As Boolean)
        ' Maps each level shown to its group caption; an empty caption means the messages go
        ' straight under ParentNode with no heading node.
        Dim Groups As New Dictionary(Of warninglevelEnum, String)
        If DesignAlerts Then
            ' Only design alerts are shown in this mode, with no heading of their own.
            Groups.Add(warninglevelEnum.warninglevelDesignAlert, "")
        Else
            ' Added from most to least severe, and the loop takes the groups in that order.
            ' Pulsation results are not shown here; displayPulsationSummary lists them.
            Groups.Add(warninglevelEnum.warninglevelError, "Errors")
            Groups.Add(warninglevelEnum.warninglevelCritical, "Critical Warnings")
            Groups.Add(warninglevelEnum.warninglevelWarning, "Warnings")
            Groups.Add(warninglevelEnum.warninglevelCaution, "Cautions")
            Groups.Add(warninglevelEnum.warninglevelInfo, "Information")
        End If
        For Each Group In Groups
            ' Copied to a local so the lambda below compares against this group's level.
            Dim Level As warninglevelEnum = Group.Key
            Dim Items = Messages.FindAll(Function(m) m.Level = Level)
            ' Levels with no messages are skipped, so no empty heading appears.
            If Items.Count = 0 Then Continue For
            Dim GroupNode = ParentNode
            ' The caption is translated through LangText in the general group; without a language
            ' object it stays in English.
            If Group.Value <> "" Then GroupNode = Tree.AppendNode(New Object() {LangText(Group.Value)}, ParentNode)
            For Each m In Items
                Dim Extra As List(Of String) = Nothing
                ' Text fills Extra with the texts the wording did not use, and each becomes a
                ' child of the message's node.
                Dim Node = Tree.AppendNode(New Object() {m.Text(Extra)}, GroupNode)
                For Each Line In Extra
                    Tree.AppendNode(New Object() {Line}, Node)
                Next
            Next
        Next
        ' Expands the whole tree, not only the nodes added here.
        Tree.ExpandAll()
    End Sub

    ''' <summary>Lists the pulsation results in List (a list box).</summary>
    Friend Sub displayPulsationSummary(ByVal List As Object)
        ' List is late bound, so any object whose Items collection offers Clear and Add works;
        ' earlier items are removed. Only pulsation-level messages are listed, in the order added,
        ' and each unused text follows its message indented by three spaces.
        List.Items.Clear()
        For Each m In Messages.FindAll(Function(Item) Item.Level = warninglevelEnum.warninglevelPulsation)
            Dim Extra As List(Of String) = Nothing
            List.Items.Add(m.Text(Extra))
            For Each Line In Extra
                List.Items.Add("   " & Line)
            Next
        Next
    End Sub

#End Region

#Region "Transient events"

    ''' <summary>Records that junction JctIndex (an index into JctObj) did ShortMessage at Time (s).</summary>
    Friend Sub AddEvent(ByVal JctIndex As Integer, ByVal Time As Single, ByVal ShortMessage As String)
        ' JctIndex indexes JctObj; the event stores the junction's Number, which
        ' displayEventMessagesByJunction groups by.
        Dim Jct = JctObj(JctIndex)
        ' ShortMessage is part of the lookup key, so each distinct short message is its own entry
        ' in the event-message group; xxxx, yyyy and zzzz take the junction type text, its number
        ' and name, and the formatted time. Without a language object, ShortMessage "closed" gives
        ' "<type> Junction <number and name> closed at Time: <time> seconds".
        Events.Add(New EventItem With {.JctNumber = Jct.Number, .Time = Time, .Text = LangText("xxxx Junction yyyy " & ShortMessage & " at Time: zzzz seconds",
            LangGroupEnum.langgroupEVENT_MESSAGES, JunctionTypeText(Jct.JctType), Jct.NumberAndName(False, 1, True), FormattedNumber(Time, Time, Time, OutputData.Digits))}) ' the time as the run's message (SolverTransient_Mod.BuildEventMessage) gives it
    End Sub

    ''' <summary>Replaces the events with the last archive set of event texts and their junction numbers.</summary>
    Friend Sub loadEvents(ByVal JctTags(,) As Integer, ByVal Texts(,) As String)
        ' Cleared first, so a Nothing text array leaves no events rather than the old ones.
        Events.Clear()
        If Texts Is Nothing Then Exit Sub
        ' Only the last row of the first dimension is read; earlier archive sets are ignored.
        Dim ArchiveSet As Integer = Texts.GetUpperBound(0)
        ' Column 0 is not read; texts start at column 1.
        For i As Integer = 1 To Texts.GetUpperBound(1)
            ' Empty slots in the set are skipped, so gaps in the archive do not show as blank
            ' events.
            If String.IsNullOrEmpty(Texts(ArchiveSet, i)) Then Continue For
            Dim Tag As Integer = -1
            ' The tag is read only when JctTags has that row and column, so a smaller or missing
            ' tag array leaves the event at -1 instead of throwing.
            If JctTags IsNot Nothing AndAlso ArchiveSet <= JctTags.GetUpperBound(0) AndAlso i <= JctTags.GetUpperBound(1) Then Tag = JctTags(ArchiveSet, i)
            ' NaN marks the event as archived, which the time display handles when sorting.
            Events.Add(New EventItem With {.JctNumber = Tag, .Time = Single.NaN, .Text = Texts(ArchiveSet, i)})
        Next
    End Sub

    Friend Sub displayEventMessagesByTime(ByVal Tree As DevExpress.XtraTreeList.TreeList)
        ' Clearing first makes each call show only the current events. NaN times sort as 0 so
        ' every key compares consistently, and LINQ OrderBy is stable, so events with equal keys,
        ' including all archived ones, keep the order they were added in.
        Tree.ClearNodes()
        ' Archived events carry no time of their own; they are kept in the order archived.
        For Each e In Events.OrderBy(Function(Item) If(Single.IsNaN(Item.Time), 0, Item.Time))
            Tree.AppendNode(New Object() {e.Text}, Nothing)
        Next
    End Sub

    Friend Sub displayEventMessagesByJunction(ByVal Tree As DevExpress.XtraTreeList.TreeList)
        Tree.ClearNodes()
        ' Groups by junction number in ascending order, so events with tag -1 from loadEvents come
        ' first; GroupBy keeps the events' original order inside each group. Example: events for
        ' junctions 5, 2, 5 give a "Junction 2" node with one child, then a "Junction 5" node with
        ' two children in their original order.
        For Each Jct In Events.GroupBy(Function(Item) Item.JctNumber).OrderBy(Function(g) g.Key)
            ' Only the word "Junction" is translated; the number is appended as is.
            Dim Node = Tree.AppendNode(New Object() {LangText("Junction") & " " & Jct.Key}, Nothing)
            For Each e In Jct
                Tree.AppendNode(New Object() {e.Text}, Node)
            Next
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Without a language object the key is the text, and xxxx, yyyy and zzzz are replaced directly
    ''' by P1 to P3; "Errors" passes unchanged because it holds none of them. With a language
    ''' object, the key, group and parameters go to GetLangString.
    ''' </summary>
    Private Shared Function LangText(ByVal Key As String, Optional ByVal Group As LangGroupEnum = LangGroupEnum.langgroupGENERAL,
                                     Optional ByVal P1 As String = "", Optional ByVal P2 As String = "", Optional ByVal P3 As String = "") As String
        If LanguageObj Is Nothing Then Return Key.Replace("xxxx", P1).Replace("yyyy", P2).Replace("zzzz", P3)
        Return LanguageObj.GetLangString(Group, Key, P1, P2, P3)
    End Function

End Class

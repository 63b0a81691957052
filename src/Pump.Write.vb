' Builds the pump's settings into one comma-separated text record for the model file. A
' StringBuilder collects every field through three local lambdas, and each lambda writes a leading
' comma, so a field's position comes only from call order. Each count is written just before the
' block it sizes, which tells a reader how many entries follow. Blocks guarded by Full are left
' out entirely when only custom-pump data is wanted. Adding, removing or reordering any field
' moves every later field.
Option Strict Off
Option Explicit On

Partial Friend Class Pump

    'Version of the pump data BuildJctTypeData writes (ParseJctTypeData reads every block of it).
    Friend Const PumpDataVersion As Integer = 13

    ''' <summary>
    ''' The pump's data for the model file, field for field as ParseJctTypeData reads it at
    ''' version PumpDataVersion, each field after a comma. CustomJctDataOnly leaves out what a
    ''' custom (library) pump does not carry.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim B As New System.Text.StringBuilder
        Dim Full As Boolean = Not CustomJctDataOnly
        ' Booleans go through CBooleanWrite and strings are trimmed. Everything else, numbers and
        ' enum values alike, is turned into text by ToSTR and written through CDecimalWrite.
        Dim Add = Sub(V As Object)
                      If TypeOf V Is Boolean Then
                          B.Append(",").Append(CBooleanWrite(V))
                      ElseIf TypeOf V Is String Then
                          B.Append(",").Append(CStr(V).Trim)
                      Else
                          B.Append(",").Append(CDecimalWrite(ToSTR(V)))
                      End If
                  End Sub
        ' Free-text names go through RemoveFluidComma instead of the trimming branch of Add, since
        ' fields here are separated only by commas.
        Dim AddText = Sub(V As String) B.Append(",").Append(RemoveFluidComma(V, "", True))
        ' A missing data set is replaced by a new empty RawDataSet, so its slot is still written
        ' and later fields keep their positions.
        Dim AddSet = Sub(D As RawDataSet) B.Append(",").Append(If(D Is Nothing, New RawDataSet, D).BuildDataSetData(True))
        Dim K As Integer

        ' Both Add(0) calls, here and below, write a constant zero in that slot whatever the pump
        ' holds.
        Add(PumpType) : Add(0) : Add(DesignFlowHead) : Add(DesignFlowHeadUnits)
        Add(Stagnation) : Add(PressureType) : Add(PressureUnits) : Add(FlowType) : Add(FlowUnits)
        Add(PowerType) : Add(PowerUnits)
        Add(CurrentConfig) : Add(mvarNumConfigs)
        ' Configs are indexed from 1, so with mvarNumConfigs at 0 nothing follows the count.
        ' BuildData's text is appended here without a comma, so it has to supply its own
        ' separators.
        For K = 1 To mvarNumConfigs
            B.Append(mvarPumpConfig(K).BuildData(PumpDataVersion))
        Next
        Add(Speed) : Add(PumpState) : Add(CurrentSealDrag) : Add(NumSealDrags)
        ' Each seal drag writes three fields: name, value and units. NumSealDrags = 2 therefore
        ' adds six fields after the count.
        For K = 1 To NumSealDrags
            AddText(mvarSealDragName(K)) : Add(mvarSealDrag(K)) : Add(mvarSealDragUnits(K))
        Next
        Add(ShaftSize) : Add(ShaftSizeUnits) : Add(MaxImpellerDia) : Add(MinImpellerDia) : Add(MaxMinImpellerDiaUnits)
        Add(0) : Add(ControlType) : Add(ControlValue) : Add(ControlUnits) : Add(ControlIfExceeded)
        Add(RemoteJct) : Add(RemoteJctInOut) : Add(ViscosityCorrection) : Add(MaxEfficiencyType)
        Add(MaxEfficiencyFlow) : Add(MaxEfficiencyFlowUnits) : Add(ThermalEffType) : Add(ThermalPercentage)
        Add(CInt(RefDensityType)) : Add(RefDensityUserValue) : Add(RefDensityUserUnits)
        ' With CustomJctDataOnly True, this block and every later Full-only field are omitted. The
        ' two forms then differ in length, and fields after the first omission sit at different
        ' positions.
        If Full Then
            Add(mvarOptimizeFlag) : AddText(PumpListName) : Add(LinkData) : Add(mvarNumConstraints)
            For K = 1 To mvarNumConstraints
                AddText(mvarConstraintName(K))
            Next
        End If
        Add(NPSHRefElevation) : Add(NominalEfficiency) : Add(NominalEfficiencyUnits) : Add(NominalNPSH) : Add(NominalNPSHUnits)
        If Full Then AddText(JctCostDBDesc)
        Add(ControlPressureStagnation)
        If Full Then
            AddSet(mvarMotorEfficiency) : AddSet(mvarVFDEfficiency)
            Add(NumPumps) : Add(ImpellerData)
            Add(PctDependentValues) : Add(TransientSpecialCondition) : Add(mvarRepeatTransient(0)) : Add(mvarRepeatTransient(1))
            Add(AbsoluteTime)
            ' Event slots 0 and 1 write eight fields each, sixteen in all.
            For K = 0 To 1
                Add(mvarEventParameter(K)) : Add(mvarEventOperator(K)) : Add(mvarEventValue(K)) : Add(mvarEventValueUnits(K))
                Add(mvarEventFirstLocation(K)) : Add(mvarEventFirstObject(K)) : Add(mvarEventSecondLocation(K)) : Add(mvarEventSecondObject(K))
            Next
            AddSet(mvarTransientData(0)) : AddSet(mvarTransientData(1))
            Add(IntegralCheckValve)
        End If
        Add(ThermalPercentageUnits)
        Add(RatedPumpSpeedRPM)
        Add(SlurryFlowType) : Add(SlurryDerateMethod) : Add(SlurryDerateImpellerLink) : Add(SlurryDerateImpellerSize)
        Add(SlurryDerateImpellerSizeUnits) : Add(SlurryDeratePercentFines) : Add(SlurryEffDeratingType) : Add(SlurryEffDeratingValue)
        Add(SubmergedPump) : Add(SubmergedPumpSurfaceType) : Add(SubmergedPumpPressure) : Add(SubmergedPumpPressureUnits)
        Add(Periodic) : Add(ChoppedSine) : Add(Frequency) : Add(Amplitude) : Add(AmplitudeUnits)
        Add(TransientModel) : Add(Inertia) : Add(InertiaUnits) : Add(RatedSpeed) : Add(FourQuadSource) : Add(NumAngleIncr)
        Add(FourQuadDataAngleType) : AddSet(FourQuadData)
        ' In a one-line If, every statement joined by colons after Then belongs to it. The value
        ' and its units are therefore skipped together, as on the other one-line Full checks.
        If Full Then Add(CloseVelocity) : Add(CloseVelocityUnits)
        Add(BackwardsRotationAllowed)
        If Full Then Add(DeltaPressureType) : Add(DeltaPressure) : Add(DeltaPressureUnits)
        Add(UserPumpCH) : Add(UserPumpCQ) : Add(UserPumpCE)
        Add(InertiaEstimate_RatedSpeed) : Add(InertiaEstimate_RatedHead) : Add(InertiaEstimate_RatedHeadUnits)
        Add(InertiaEstimate_RatedFlow) : Add(InertiaEstimate_RatedFlowUnits) : Add(InertiaEstimate_RatedEff) : Add(InertiaEstimate_RatedEffUnits)
        Add(InertiaEstimate_FluidDensity) : Add(InertiaEstimate_FluidDensityUnits) : Add(InertiaEstimate_UseSystemProperties)
        Add(FourQuadRatedConditions)
        Add(SubmergedPumpTemperature) : Add(SubmergedPumpTemperatureUnits)
        Add(MinPumpSpeed) : Add(PipingGroup)
        Add(PumpCategory) : Add(UpstreamJctForTakeoffCalcs) : Add(DownstreamJctForTakeoffCalcs) : Add(CalcPDAccHead)
        Add(PDAccHead_PumpType) : Add(PDAccHead_C) : Add(PDAccHead_FluidType) : Add(PDAccHead_K) : Add(PDAccHead_SpeedRPM)
        If Full Then Add(ReverseFlowAllowed)
        Add(RotationalInertiaType) : Add(PD_FlowrateType) : Add(PD_NumHeads) : Add(PD_SpeedRPM) : Add(PAT_CurveKnown)
        Add(PAT_MinFlowrate) : Add(PAT_MinFlowrateUnits) : Add(PAT_TurbineSpeed) : Add(PAT_PumpSpeed)
        Add(InertiaEstimate_FlowType) : Add(InertiaEstimate_PressType) : Add(InertiaEstimate_isCustom) : Add(InertiaEstimate_NumStages)
        Add(InertiaEstimate_ImpellerMax) : Add(InertiaEstimate_ImpellerActual) : Add(InertiaEstimate_ImpellerUnits)
        Add(FourQuadEntry_TransformType) : Add(FourQuadEntry_TransformFlowType) : Add(FourQuadEntry_TransformFlow)
        Add(FourQuadEntry_TransformPressureType) : Add(FourQuadEntry_TransformPressure) : Add(FourQuadEntry_TransformTestedOP)
        Add(PD_Bore) : Add(PD_BoreUnits) : Add(PD_Stroke) : Add(PD_StrokeUnits) : Add(PD_RodLength) : Add(PD_RodLengthUnits)
        Add(StartupSpeedType) : Add(SynchronousMotorSpeedRPM) : Add(RefInletConditionsType) : Add(RefInletPressure)
        Add(RefInletTemperature) : Add(RefInletPressureUnits) : Add(RefInletTemperatureUnits) : Add(FourQuadAutomaticSelection)
        If Full Then Add(SubmergedPumpDepth) : Add(SubmergedPumpDepthUnits)
        Add(PD_ClearanceVolume) : Add(PD_ClearanceVolumeUnits)
        Add(SuctionValve_OpeningAngle) : Add(SuctionValve_ClosingAngle) : Add(DischargeValve_OpeningAngle) : Add(DischargeValve_ClosingAngle)
        Add(PD_InitialCrankAngleOffset) : Add(PD_RodDiameter) : Add(PD_RodDiameterUnits)
        Add(PD_CrankEndClearanceVolume) : Add(PD_CrankEndClearanceVolumeUnits) : Add(PD_CylinderArrangement) : Add(PD_CylindersAreDoubleActing)
        ' The text begins with the comma written before PumpType, not with a field.
        Return B.ToString
    End Function

End Class

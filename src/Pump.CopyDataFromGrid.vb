' Copies the pump settings ticked in a grid from a source junction's pump onto this pump.
' CopyJctTypeDataFromGrid reads each checked row's RowData item code twice. The first scan loosens
' the same-pump-type and same-transient-model tests when model rows are also being copied. The
' second pass assigns the matching members. Transient data, rated speed and four-quadrant data are
' held back when the models differ, and problems are queued as messages on the parent junction's
' error array. The method then refreshes control settings and solver state and returns whether any
' error was recorded.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class Pump
    ''' <summary>
    ''' Returns True when at least one message was added to the parent junction's error array,
    ''' otherwise False. SourceJct supplies values through its JPump; GEGrid needs a checkbox in
    ''' column 1 and a jctpumplistItems code in each row's RowData. Checked rows are applied in
    ''' ascending row order. Where two checked rows write the same member, the later row's value is
    ''' kept; for example, DesignFlowHead is set by the non-configuration pump model branches and
    ''' also by the design flow row.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1FlexGridClassic)
        Dim i As Integer
        'this is the 'source' junction
        'can be used to check to see if transient data is from component with same pump model

        'TransientModel and PumpType are from destination component (the one to which data is transferred)

        Dim r, k As Integer
        Dim hasErrors As Boolean
        ' Receives the result of registering a configuration's raw data file; 0 means the
        ' registration gave no reference.
        Dim RawDataIndex As Integer
        ' Holds the units this pump expects for incoming transient Y data, compared with the
        ' source set's units before either transient set is copied; it is not reset between rows.
        Dim m As String
        ' CopyTransientFlag and sourceSpecialCondition are set together each time a transient
        ' data, rated speed or four-quadrant row is refused, and are read only by the message
        ' block after the loop.
        Dim CopyTransientFlag As Boolean
        Dim sourceSpecialCondition As Boolean
        Dim s As String
        ' startat is reused: first as the argument passed to BuildData, then as the junction
        ' number handed to the raw data manager.
        Dim startat, ErrNumber As Integer
        ' These two gates decide whether transient data, rated speed and four-quadrant data may be
        ' copied; the first grid pass below can force them True.
        Dim samePumpType As Boolean
        Dim sameModel As Boolean
        ' Used only in the performance curve case, to decide which transient model variants may be
        ' converted.
        Dim isJctTypePump As Boolean

        ' With EXE_Mode set, a runtime error in any statement is skipped and execution continues
        ' at the next statement, so the failing member keeps its old value and the loop carries
        ' on; without EXE_Mode errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        hasErrors = False  'set when data could not be applied to this component

        'check to see if source junction has a similar pump type
        samePumpType = (PumpType = SourceJct.JPump.PumpType)

        'check to see if source pump has same pump model
        sameModel = (TransientModel = SourceJct.JPump.TransientModel)

        CopyTransientFlag = False
        sourceSpecialCondition = False

        Dim j As Integer

        ' The first pass changes only the two gates. Any checked pump model row makes the pump
        ' type count as matching, and any checked transient model row does the same for the
        ' transient model. Doing this before the second pass makes the gates independent of row
        ' order, so a transient data row above the model row is still accepted.
        With SourceJct.JPump
            For j = 0 To GEGrid.Rows - 1
                ' Column 1 holds the row's checkbox; unchecked rows are ignored by both passes.
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, j, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(j)
                        Case jctpumplistItems.jctpumplistPumpType, jctpumplistItems.jctpumplistPumpConstants, jctpumplistItems.jctpumplistCurrentConfig, jctpumplistItems.jctpumplistAllConfigs
                            'pump model data is copied too
                            samePumpType = True

                        Case jctpumplistItems.jctpumplistReverseFlowAllowed, jctpumplistItems.jctpumplistPerformanceCurveUsed, jctpumplistItems.jctpumplistTransientType
                            'transient model data is copied too
                            sameModel = True
                    End Select
                End If
            Next j
        End With

        ' The second pass applies each checked row in grid order, reading values from the source
        ' pump through the With block and writing them to this pump's members.
        With SourceJct.JPump
            For j = 0 To GEGrid.Rows - 1
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, j, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(j)
                        ' Any pump model row (type, constants, configurations, reference density
                        ' or inlet conditions) copies the whole model block. Which members come
                        ' across depends on the source pump: fixed speed category,
                        ' configuration-based jctTypePump, or any other type.
                        Case jctpumplistItems.jctpumplistPumpType, jctpumplistItems.jctpumplistPumpConstants, jctpumplistItems.jctpumplistCurrentConfig, jctpumplistItems.jctpumplistAllConfigs, jctpumplistItems.jctpumplistRefDensity, jctpumplistItems.jctpumplistRefInletConditions
                            'if the user has changed the pump type,
                            'reset the speed and impeller data for the new type of pump
                            If .PumpCategory = PumpCategoryEnum.FixedSpeed Then
                                ' Speed and ImpellerData are reset to fixed values only when the
                                ' pump type actually changes; copying between pumps of the same
                                ' type keeps this pump's own speed and impeller settings.
                                If PumpType <> .PumpType Then
                                    Speed = -1.0#
                                    ImpellerData = 1001.0#
                                End If
                                PumpCategory = .PumpCategory
                                PumpType = .PumpType
                                PD_FlowrateType = .PD_FlowrateType

                                DesignFlowHeadUnits = .DesignFlowHeadUnits
                                DesignFlowHead = .DesignFlowHead

                                NominalEfficiency = .NominalEfficiency
                                NominalEfficiencyUnits = .NominalEfficiencyUnits
                                NominalNPSH = .NominalNPSH
                                NominalNPSHUnits = .NominalNPSHUnits
                                ' This PressureType is this pump's own, since this branch does not
                                ' copy it. For PressureType 8 the reference inlet settings are
                                ' reset, otherwise the reference density settings are, and the
                                ' other group is left as it was.
                                If PressureType = 8 Then
                                    RefInletConditionsType = GlobalDeclarations.refInletConditionsEnum.ISO
                                    RefInletPressureUnits = "None"
                                    RefInletTemperatureUnits = "None"
                                Else
                                    RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
                                    RefDensityUserUnits = "None"
                                End If

                            ' For a configuration-based source, the pressure, flow and power bases
                            ' are copied before the configurations, so the PressureType test
                            ' further down sees the source's value; the configurations themselves
                            ' are rebuilt from scratch.
                            ElseIf .PumpType = PumpTypeEnum.jctTypePump Then
                                ' Unlike the other two branches, a type change here takes the
                                ' source's speed and impeller values instead of resetting them.
                                If PumpType <> .PumpType Then
                                    Speed = .Speed
                                    ImpellerData = .ImpellerData
                                End If
                                ' Existing configurations are discarded first. The loop below
                                ' appends one entry per source configuration and addresses it by
                                ' index r, which relies on the list starting empty.
                                ClearConfigs()
                                PumpCategory = .PumpCategory
                                PumpType = .PumpType

                                PressureType = .PressureType
                                PressureUnits = .PressureUnits
                                FlowType = .FlowType
                                FlowUnits = .FlowUnits
                                PowerType = .PowerType
                                PowerUnits = .PowerUnits

                                Stagnation = .Stagnation

                                ' Takeoff junction links are set to -1 for every category except
                                ' variable level, so only a variable level pump keeps its previous
                                ' links.
                                If PumpCategory <> PumpCategoryEnum.VariableLevel Then
                                    UpstreamJctForTakeoffCalcs = -1
                                    DownstreamJctForTakeoffCalcs = -1
                                End If

                                ' CurrentConfig is copied as a plain index ahead of the
                                ' configurations it refers to.
                                CurrentConfig = .CurrentConfig

                                ' Each source configuration is turned into text by BuildData and
                                ' parsed into the entry added by AddPumpConfig, so values pass
                                ' through text rather than by sharing the source object. A source
                                ' with zero configurations leaves this pump with none.
                                For r = 1 To .NumConfigs
                                    With .PumpConfig(r)
                                        startat = 9999
                                        s = .BuildData(startat)

                                        AddPumpConfig()
                                        ' k is the position ParseData starts reading s from, and
                                        ' ErrNumber is its error output; both are reset for every
                                        ' configuration so one parse does not start from the
                                        ' previous one's values.
                                        k = 2
                                        ErrNumber = 0
                                        mvarPumpConfig(r).ParseData(s, k, ErrNumber, JctTypeVerNum, i)

                                        ' A configuration that names a raw data file has that file
                                        ' registered under the parent junction's number (0 when
                                        ' there is no parent) and the current scenario. If
                                        ' registration returns 0, the name is replaced by "None",
                                        ' so an unregistered file name is not kept.
                                        If Not EmptyString(mvarPumpConfig(r).RawDataFileName) Then
                                            If ParentJctIndex > 0 Then startat = JctObj(ParentJctIndex).Number Else startat = 0
                                            RawDataIndex = RawDataManager.AddRawDataReference(mvarPumpConfig(r).RawDataFileName, startat, ScenarioMgr.CurrentNumber, 1)
                                            If RawDataIndex = 0 Then mvarPumpConfig(r).RawDataFileName = "None"
                                        End If
                                    End With
                                Next r
                                ' PressureType was just copied from the source, so this picks the
                                ' source's reference inlet group (PressureType 8) or reference
                                ' density group and copies that group in full.
                                If PressureType = 8 Then
                                    RefInletConditionsType = .RefInletConditionsType
                                    RefInletPressure = .RefInletPressure
                                    RefInletTemperature = .RefInletTemperature
                                    RefInletPressureUnits = .RefInletPressureUnits
                                    RefInletTemperatureUnits = .RefInletTemperatureUnits
                                Else
                                    RefDensityType = .RefDensityType
                                    RefDensityUserValue = .RefDensityUserValue
                                    RefDensityUserUnits = .RefDensityUserUnits
                                End If
                            Else
                                'reset the speed and impeller data
                                If PumpType <> .PumpType Then
                                    ' Other source types get the same resets and scalar design
                                    ' values as the fixed speed branch, except PD_FlowrateType;
                                    ' the reference group chosen again follows this pump's own
                                    ' PressureType.
                                    Speed = -1.0#
                                    ImpellerData = 1001.0#
                                End If

                                PumpCategory = .PumpCategory
                                PumpType = .PumpType
                                DesignFlowHeadUnits = .DesignFlowHeadUnits
                                DesignFlowHead = .DesignFlowHead
                                NominalEfficiency = .NominalEfficiency
                                NominalEfficiencyUnits = .NominalEfficiencyUnits
                                NominalNPSH = .NominalNPSH
                                NominalNPSHUnits = .NominalNPSHUnits
                                If PressureType = 8 Then
                                    RefInletConditionsType = GlobalDeclarations.refInletConditionsEnum.ISO
                                    RefInletPressureUnits = "None"
                                    RefInletTemperatureUnits = "None"
                                Else
                                    RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
                                    RefDensityUserUnits = "None"
                                End If
                            End If

                            ' Runs after whichever branch above, on the category now in place. A
                            ' variable speed pump leaves this case with stagnation pressure, no
                            ' thermal calculation and no integral check valve, overriding anything
                            ' copied earlier in this case.
                            If PumpCategory = PumpCategoryEnum.VariableSpeed Then
                                Stagnation = StagnationCodes.Stagnation
                                ThermalEffType = CalcTEffType.NoCalc
                                IntegralCheckValve = False
                            End If
                            ' SlurryFlowType comes across with every pump model row, whichever of
                            ' the three branches ran.
                            SlurryFlowType = .SlurryFlowType

                        ' This row and the following PD rows, through the double acting row, each
                        ' copy only their own values and units, with no check on pump type.
                        Case jctpumplistItems.jctpumplistPDNumHeads
                            PD_NumHeads = .PD_NumHeads

                        Case jctpumplistItems.jctpumplistPDSpeedRPM
                            PD_SpeedRPM = .PD_SpeedRPM

                        Case jctpumplistItems.jctpumplistPDBore
                            PD_Bore = .PD_Bore
                            PD_BoreUnits = .PD_BoreUnits

                        Case jctpumplistItems.jctpumplistPDStroke
                            PD_Stroke = .PD_Stroke
                            PD_StrokeUnits = .PD_StrokeUnits

                        Case jctpumplistItems.jctpumplistPDRodLength
                            PD_RodLength = .PD_RodLength
                            PD_RodLengthUnits = .PD_RodLengthUnits

                        ' The accumulated head settings travel as one group, including the flag
                        ' that says whether to calculate them.
                        Case jctpumplistItems.jctpumplistPDPumpAccHead
                            CalcPDAccHead = .CalcPDAccHead
                            PDAccHead_PumpType = .PDAccHead_PumpType
                            PDAccHead_C = .PDAccHead_C
                            PDAccHead_FluidType = .PDAccHead_FluidType
                            PDAccHead_K = .PDAccHead_K
                            PDAccHead_SpeedRPM = .PDAccHead_SpeedRPM

                        Case jctpumplistItems.jctpumplistPDCylinderClearance
                            PD_ClearanceVolume = .PD_ClearanceVolume
                            PD_ClearanceVolumeUnits = .PD_ClearanceVolumeUnits

                        Case jctpumplistItems.jctpumplistPDSuctionValveOpenAngle
                            SuctionValve_OpeningAngle = .SuctionValve_OpeningAngle

                        Case jctpumplistItems.jctpumplistPDSuctionValveCloseAngle
                            SuctionValve_ClosingAngle = .SuctionValve_ClosingAngle

                        Case jctpumplistItems.jctpumplistPDDischargeValveOpenAngle
                            DischargeValve_OpeningAngle = .DischargeValve_OpeningAngle

                        Case jctpumplistItems.jctpumplistPDDischargeValveCloseAngle
                            DischargeValve_ClosingAngle = .DischargeValve_ClosingAngle

                        Case jctpumplistItems.jctpumplistPDCrankAngleOffset
                            PD_InitialCrankAngleOffset = .PD_InitialCrankAngleOffset

                        Case jctpumplistItems.jctpumplistPDRodDiameter
                            PD_RodDiameter = .PD_RodDiameter
                            PD_RodDiameterUnits = .PD_RodDiameterUnits

                        Case jctpumplistItems.jctpumplistPDCrankEndClearanceVolume
                            PD_CrankEndClearanceVolume = .PD_CrankEndClearanceVolume
                            PD_CrankEndClearanceVolumeUnits = .PD_CrankEndClearanceVolumeUnits

                        Case jctpumplistItems.jctpumplistPDCylinderArrangement
                            PD_CylinderArrangement = .PD_CylinderArrangement

                        Case jctpumplistItems.jctpumplistPDIsDoubleActing
                            PD_CylindersAreDoubleActing = .PD_CylindersAreDoubleActing

                        Case jctpumplistItems.jctpumplistStagStaticRise
                            Stagnation = .Stagnation

                        ' Also copies SlurryFlowType, as the control setting and pump model rows
                        ' do.
                        Case jctpumplistItems.jctpumplistDesignFlow
                            DesignFlowHead = .DesignFlowHead 'UNIT VALUE
                            DesignFlowHeadUnits = .DesignFlowHeadUnits 'UNIT VALUE
                            SlurryFlowType = .SlurryFlowType

                        ' Copying a speed sets mvarControlType to 0 before UpdateControlSettings
                        ' recomputes the control settings from the new speed.
                        Case jctpumplistItems.jctpumplistSpeed
                            Speed = .Speed
                            mvarControlType = 0
                            UpdateControlSettings()

                        ' The control type, value, units and pressure stagnation basis are copied
                        ' together, then UpdateControlSettings recomputes from them.
                        Case jctpumplistItems.jctpumpListControlSetting
                            mvarControlType = .ControlType
                            ControlValue = .ControlValue
                            ControlUnits = .ControlUnits
                            ControlPressureStagnation = .ControlPressureStagnation
                            'necessary since two speed pumps have speed by default of -1:
                            Speed = 1.0#
                            SlurryFlowType = .SlurryFlowType

                            UpdateControlSettings()

                        ' This row copies only ControlIfExceeded; the control type itself comes
                        ' across with the control setting row.
                        Case jctpumplistItems.jctpumpListControlType
                            ControlIfExceeded = .ControlIfExceeded

                        ' Three row codes share one group: viscosity correction, the maximum
                        ' efficiency point and rated pump speed are copied together, whichever of
                        ' them is checked.
                        Case jctpumplistItems.jctpumplistViscCorrect, jctpumplistItems.jctpumplistMaxEfficiency, jctpumplistItems.jctpumplistRatedPumpSpeedRPM
                            ViscosityCorrection = .ViscosityCorrection
                            MaxEfficiencyType = .MaxEfficiencyType
                            MaxEfficiencyFlow = .MaxEfficiencyFlow
                            MaxEfficiencyFlowUnits = .MaxEfficiencyFlowUnits
                            RatedPumpSpeedRPM = .RatedPumpSpeedRPM

                        Case jctpumplistItems.jctpumplistNPSHRefElev
                            NPSHRefElevation = .NPSHRefElevation

                        ' Copies the thermal percentage together with its units and type; the
                        ' polynomial constant row below copies value and type but not units.
                        Case jctpumplistItems.jctpumplistThermalPercent
                            ThermalEffType = .ThermalEffType
                            ThermalPercentage = .ThermalPercentage
                            ThermalPercentageUnits = .ThermalPercentageUnits

                        Case jctpumplistItems.jctpumplistPolyConst
                            ThermalPercentage = .ThermalPercentage
                            ThermalEffType = .ThermalEffType

                        ' After the check valve settings are copied, ReverseFlowAllowed is
                        ' recomputed from ConfigurationAllowsBackflow (1 when it returns True, 0
                        ' otherwise) instead of being copied.
                        Case jctpumplistItems.jctpumplistCheckValve
                            IntegralCheckValve = .IntegralCheckValve
                            CloseVelocity = .CloseVelocity
                            CloseVelocityUnits = .CloseVelocityUnits
                            DeltaPressureType = .DeltaPressureType
                            DeltaPressure = .DeltaPressure
                            DeltaPressureUnits = .DeltaPressureUnits
                            ReverseFlowAllowed = If(ConfigurationAllowsBackflow(), 1, 0)

                        Case jctpumplistItems.jctpumplistMinSpeed
                            MinPumpSpeed = .MinPumpSpeed

                        Case jctpumplistItems.jctpumplistPipeGroup
                            'check to ensure that the pipe group to which this data is being assigned exists
                            r = WkspGroups.GetGroupNameIndex(.PipingGroup, Group_Cls.grouptypeEnum.grouptypeGeneral)
                            ' A positive index from GetGroupNameIndex means a general group of
                            ' that name exists in this workspace; otherwise the pipe group is set
                            ' to "None" so the pump does not name a missing group.
                            If r > 0 Then PipingGroup = .PipingGroup Else PipingGroup = "None"

                        Case jctpumplistItems.jctpumplistNomEfficiency
                            NominalEfficiency = .NominalEfficiency
                            NominalEfficiencyUnits = .NominalEfficiencyUnits

                        Case jctpumplistItems.jctpumplistNomNPSH
                            NominalNPSH = .NominalNPSH
                            NominalNPSHUnits = .NominalNPSHUnits

                        Case jctpumplistItems.jctpumplistNumParallelPumps
                            NumPumps = .NumPumps

                        Case jctpumplistItems.jctpumplistImpellerRatio
                            ' A non-negative impeller value is always copied. A negative one is
                            ' copied only when this pump has more than one configuration, or
                            ' exactly one whose RPM is positive. For example, with NumConfigs = 1
                            ' and PumpConfig(1).RPM = 0, a source value of -0.5 is ignored and
                            ' ImpellerData keeps its current value, as it also does when
                            ' NumConfigs is 0.
                            If .ImpellerData >= 0.0# Then
                                ImpellerData = .ImpellerData
                            ElseIf .ImpellerData < 0.0# Then
                                'if impeller data is specified then use it:
                                If NumConfigs > 1 Then
                                    ImpellerData = .ImpellerData
                                ElseIf NumConfigs = 1 Then
                                    If PumpConfig(1).RPM > 0.0# Then
                                        ImpellerData = .ImpellerData
                                    End If
                                End If
                            End If

                        Case jctpumplistItems.jctpumplistMotorVFDEff
                            ' Existing motor and VFD efficiency data is cleared before both sets
                            ' are copied from the source.
                            ClearAllMotorAndVFDEffData(False)
                            mvarMotorEfficiency.CopyMeFrom(.MotorEfficiency)
                            mvarVFDEfficiency.CopyMeFrom(.VFDEfficiency)

                        ' The first transient data set is considered only when the source's set 0
                        ' has varying Y data; otherwise the row is skipped without any message.
                        ' When the gates pass, the expected units m are worked out for this pump
                        ' and checked against the source's units before the set is copied.
                        Case jctpumplistItems.jctpumplistFirstTransientData
                            'PumpType and transient model of both junctions must be the same
                            'for transient data to be copied

                            If .mvarTransientData(0).YDataVaries(1) Then
                                'If OK to copy Transient data
                                If samePumpType And sameModel Then
                                    ' Startup speed type and synchronous motor speed are copied
                                    ' before the units check, so they are applied even if the data
                                    ' set is rejected below.
                                    StartupSpeedType = .StartupSpeedType
                                    SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM

                                    ' With any active control, m is this pump's control units, so
                                    ' incoming transient data must be in the units the control
                                    ' uses.
                                    If ControlType > PumpControlTypeEnum.ControlNone Then
                                        m = ControlUnits
                                    Else
                                        ' For a fixed speed pump whose PD_FlowrateType is not
                                        ' pumpEnterFlow and whose model is
                                        ' Speed_varyTorque_stationary, m takes the source's units
                                        ' only when the source matches on all three points, which
                                        ' lets the units check pass. If the source differs on any
                                        ' point, m is not assigned on this path.
                                        If PumpCategory = PumpCategoryEnum.FixedSpeed AndAlso
                                               PD_FlowrateType <> PumpFlowrateType.pumpEnterFlow AndAlso
                                               TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary Then

                                            If .PumpCategory = PumpCategoryEnum.FixedSpeed AndAlso
                                               .PD_FlowrateType <> PumpFlowrateType.pumpEnterFlow AndAlso
                                               .TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary Then

                                                m = .TransientData(0).YUnits(1)
                                            End If
                                        Else

                                            ' Types numbered above jctTypePump expect their design
                                            ' flow/head units. For jctTypePump and below, the two
                                            ' rated-flow models take the source's units, and so do
                                            ' the two zero-torque models once AbsoluteTime is at
                                            ' least SameSpeed; every other case expects "Percent".
                                            If PumpType > PumpTypeEnum.jctTypePump Then
                                                m = DesignFlowHeadUnits
                                            Else
                                                If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_VaryFlow_RtdFlow Or TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow Then
                                                    m = .TransientData(0).YUnits(1)
                                                Else
                                                    If (TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque Or TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_zeroTorque) And AbsoluteTime >= TransientCurveSpecialConditionType.SameSpeed Then
                                                        m = .TransientData(0).YUnits(1)
                                                    Else
                                                        m = "Percent"
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' The set is rejected only when all three conditions hold: the
                                    ' units differ, UnitsExist recognises m, and the source's
                                    ' units are not "Percent". Example: m = "feet", recognised,
                                    ' with source units other than "feet" and "Percent" gives a
                                    ' rejection and three messages. Source units of "Percent" are
                                    ' always accepted, and so is any m that UnitsExist does not
                                    ' recognise.
                                    If m <> .TransientData(0).YUnits(1) And
                                       UnitsExist(m) And
                                       .TransientData(0).YUnits(1) <> "Percent" Then

                                        'problem: jct is a pump, that has a certain type of control and control units, say 200 ft
                                        '         in hq units.  This unit string for the jct would be "feet"
                                        'solution: make sure units match between OLD (this jct) control units and NEW transient
                                        'data units for the jct.  If they do not match, send a message and fail.

                                        JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(0).YUnits(1) & ") do not match original Pump control units (" & m & ").")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pump control data.")
                                        ' A rejected set leaves transient set 0 untouched, but the
                                        ' startup values copied above stay changed, and hasErrors
                                        ' marks the whole copy as failed.
                                        hasErrors = True
                                    Else
                                        'clear the data set
                                        ClearAllTransientData(0, False)
                                        ' The set is cleared and then copied from the source
                                        ' rather than merged. PctDependentValues is copied with
                                        ' each accepted set, so when both sets are copied the
                                        ' second one's value wins.
                                        mvarTransientData(0).CopyMeFrom(.TransientData(0))
                                        PctDependentValues = .PctDependentValues
                                        'do not transfer ControlIfExceeded here!
                                        StartupSpeedType = .StartupSpeedType
                                        SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM
                                    End If

                                Else
                                    'set transient data copy failure flag
                                    CopyTransientFlag = True
                                    ' A model mismatch only flags the copy here; the explanation
                                    ' is written once after the loop, whichever rows caused it.
                                    sourceSpecialCondition = True
                                End If
                            End If

                        ' The second set uses the same gates and units check on set 1. Its
                        ' expected units are simpler: an active control gives ControlUnits, the
                        ' fixed speed Speed_varyTorque_stationary case follows a matching source,
                        ' and types above jctTypePump use design flow/head units. Everything else
                        ' expects "Percent", without the rated-flow or zero-torque exceptions used
                        ' for set 0.
                        Case jctpumplistItems.jctpumplistSecondTransientData

                            If .mvarTransientData(1).YDataVaries(1) Then
                                'If OK to copy Transient data
                                If samePumpType And sameModel Then
                                    StartupSpeedType = .StartupSpeedType
                                    SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM

                                    If ControlType > PumpControlTypeEnum.ControlNone Then
                                        m = ControlUnits
                                    Else
                                        If PumpCategory = PumpCategoryEnum.FixedSpeed AndAlso
                                               PD_FlowrateType <> PumpFlowrateType.pumpEnterFlow AndAlso
                                               TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary Then
                                            If .PumpCategory = PumpCategoryEnum.FixedSpeed AndAlso
                                               .PD_FlowrateType <> PumpFlowrateType.pumpEnterFlow AndAlso
                                               .TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary Then
                                                m = .TransientData(1).YUnits(1)
                                            End If
                                        Else

                                            If PumpType > PumpTypeEnum.jctTypePump Then
                                                m = DesignFlowHeadUnits
                                            Else
                                                m = "Percent"
                                            End If
                                        End If
                                    End If

                                    If m <> .TransientData(1).YUnits(1) And
                                       UnitsExist(m) And
                                       .TransientData(1).YUnits(1) <> "Percent" Then

                                        JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(1).YUnits(1) & ") do not match original Pump control units (" & m & ").")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pump control data.")
                                        hasErrors = True
                                    Else
                                        'clear the data set
                                        ClearAllTransientData(1, False)
                                        mvarTransientData(1).CopyMeFrom(.TransientData(1))
                                        PctDependentValues = .PctDependentValues
                                        'do not transfer ControlIfExceeded here!
                                    End If

                                Else
                                    CopyTransientFlag = True
                                    sourceSpecialCondition = True
                                End If
                            End If

                        Case jctpumplistItems.jctpumplistTransientSpecialCondition
                            TransientSpecialCondition = .TransientSpecialCondition

                        ' The repeat flags for both transient sets are copied together, each
                        ' converted with CInt.
                        Case jctpumplistItems.jctpumplistRepeatTransient
                            mvarRepeatTransient(0) = CInt(.RepeatTransient(0))
                            mvarRepeatTransient(1) = CInt(.RepeatTransient(1))

                        Case jctpumplistItems.jctpumplistAbsoluteTime
                            AbsoluteTime = .AbsoluteTime

                        ' All eight members of the first event are copied as a unit; the second
                        ' event row below does the same at index 1.
                        Case jctpumplistItems.jctpumplistFirstEvent
                            EventParameter(0) = .EventParameter(0)
                            EventOperator(0) = .EventOperator(0)
                            EventValue(0) = .EventValue(0)
                            EventValueUnits(0) = .EventValueUnits(0)
                            EventFirstLocation(0) = .EventFirstLocation(0)
                            EventFirstObject(0) = .EventFirstObject(0)
                            EventSecondLocation(0) = .EventSecondLocation(0)
                            EventSecondObject(0) = .EventSecondObject(0)

                        Case jctpumplistItems.jctpumplistSecondEvent
                            EventParameter(1) = .EventParameter(1)
                            EventOperator(1) = .EventOperator(1)
                            EventValue(1) = .EventValue(1)
                            EventValueUnits(1) = .EventValueUnits(1)
                            EventFirstLocation(1) = .EventFirstLocation(1)
                            EventFirstObject(1) = .EventFirstObject(1)
                            EventSecondLocation(1) = .EventSecondLocation(1)
                            EventSecondObject(1) = .EventSecondObject(1)

                        Case jctpumplistItems.jctpumplistBackwardsRotation
                            BackwardsRotationAllowed = .BackwardsRotationAllowed

                        ' Keeps this pump's transient model in step with whether the source's
                        ' performance varies with speed, without copying the source's model. The
                        ' four models listed first are the non-varying variants, and each maps to
                        ' and from a varying counterpart below.
                        Case jctpumplistItems.jctpumplistPerformanceCurveUsed
                            Select Case .TransientModel
                                Case PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary,
                                     PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary
                                    'source pump performance does not vary with speed
                                    Select Case TransientModel
                                        Case PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary,
                                             PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary
                                            'target pump performance does not vary with speed either

                                        Case Else
                                            ' Moving to a non-varying model requires a current
                                            ' configuration and a positive rated speed. When both
                                            ' hold, the pump also becomes a Standard jctTypePump
                                            ' and each varying model becomes its counterpart; for
                                            ' example, Speed_VaryFlow_RtdFlow becomes
                                            ' Speed_Flow_RtdFlow. Otherwise nothing changes.
                                            If CurrentConfig > 0 And RatedSpeed > 0 Then
                                                PumpCategory = PumpCategoryEnum.Standard
                                                PumpType = PumpTypeEnum.jctTypePump
                                                If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_VaryFlow_Stationary Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary
                                                If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary
                                                If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_VaryFlow_RtdFlow Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow
                                                If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_zeroTorque Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque
                                            End If
                                    End Select

                                Case Else
                                    'source pump performance varies with speed
                                    Select Case TransientModel
                                        Case PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary,
                                             PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary

                                            ' Moving to a varying model sets the category to
                                            ' Standard. The two stationary models always convert,
                                            ' while the rated-flow and zero-torque models convert
                                            ' only for a jctTypePump; for example, a different
                                            ' pump type with Speed_Flow_RtdFlow keeps that model.
                                            PumpCategory = PumpCategoryEnum.Standard
                                            isJctTypePump = (PumpType = PumpTypeEnum.jctTypePump)
                                            If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_VaryFlow_Stationary
                                            If TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_stationary
                                            If isJctTypePump And TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_VaryFlow_RtdFlow
                                            If isJctTypePump And TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque Then TransientModel = PumpAndMotorKinetics.PumpTransientModelEnum.Speed_varyTorque_zeroTorque
                                    End Select
                            End Select

                        ' The source's transient model is copied outright; for the four
                        ' non-varying models, the pump data they depend on is brought across as
                        ' well.
                        Case jctpumplistItems.jctpumplistTransientType
                            TransientModel = .TransientModel 'pump transient models
                            Select Case .TransientModel
                                Case PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_zeroTorque, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Torque_stationary,
                                     PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_RtdFlow, PumpAndMotorKinetics.PumpTransientModelEnum.Speed_Flow_Stationary

                                    ' Rated speed is taken from the source only when this pump has
                                    ' none (zero or negative), and a negative FourQuadSource is
                                    ' normalised to -1.
                                    If RatedSpeed <= 0.0# Then RatedSpeed = .RatedSpeed
                                    If FourQuadSource < 0 Then FourQuadSource = -1

                                    ' With no current configuration (below 1), the pump model is
                                    ' copied as in the pump model rows above. CurrentConfig may
                                    ' already have been changed by an earlier checked row in this
                                    ' pass.
                                    If CurrentConfig < 1 Then 'if using configuration, then set up pump configurations
                                        If .PumpType = PumpTypeEnum.jctTypePump Then
                                            If PumpType <> .PumpType Then
                                                Speed = .Speed
                                                ImpellerData = .ImpellerData
                                            End If
                                            ClearConfigs()
                                            PumpCategory = .PumpCategory
                                            PumpType = .PumpType
                                            PressureType = .PressureType
                                            PressureUnits = .PressureUnits
                                            FlowType = .FlowType
                                            FlowUnits = .FlowUnits
                                            PowerType = .PowerType
                                            PowerUnits = .PowerUnits

                                            Stagnation = .Stagnation
                                            If PumpCategory <> PumpCategoryEnum.VariableLevel Then
                                                UpstreamJctForTakeoffCalcs = -1
                                                DownstreamJctForTakeoffCalcs = -1
                                            End If

                                            CurrentConfig = .CurrentConfig

                                            ' Same text round trip through BuildData and ParseData
                                            ' as in the pump model rows, with the same raw data
                                            ' file registration.
                                            For r = 1 To .NumConfigs
                                                With .PumpConfig(r)
                                                    startat = 9999
                                                    s = .BuildData(startat)
                                                    AddPumpConfig()
                                                    k = 2
                                                    ErrNumber = 0
                                                    mvarPumpConfig(r).ParseData(s, k, ErrNumber, JctTypeVerNum, i)

                                                    If Not EmptyString(mvarPumpConfig(r).RawDataFileName) Then
                                                        If ParentJctIndex > 0 Then startat = JctObj(ParentJctIndex).Number Else startat = 0
                                                        RawDataIndex = RawDataManager.AddRawDataReference(mvarPumpConfig(r).RawDataFileName, startat, ScenarioMgr.CurrentNumber, 1)
                                                        If RawDataIndex = 0 Then mvarPumpConfig(r).RawDataFileName = "None"
                                                    End If
                                                End With
                                            Next r

                                            If PressureType = 8 Then
                                                RefInletConditionsType = .RefInletConditionsType
                                                RefInletPressure = .RefInletPressure
                                                RefInletTemperature = .RefInletTemperature
                                                RefInletPressureUnits = .RefInletPressureUnits
                                                RefInletTemperatureUnits = .RefInletTemperatureUnits
                                            Else
                                                RefDensityType = .RefDensityType
                                                RefDensityUserValue = .RefDensityUserValue
                                                RefDensityUserUnits = .RefDensityUserUnits
                                            End If

                                        Else
                                            'reset the speed and impeller data
                                            If PumpType <> .PumpType Then
                                                Speed = -1.0#
                                                ImpellerData = 1001.0#
                                            End If

                                            PumpCategory = .PumpCategory
                                            PumpType = .PumpType
                                            DesignFlowHeadUnits = .DesignFlowHeadUnits
                                            DesignFlowHead = .DesignFlowHead
                                            NominalEfficiency = .NominalEfficiency
                                            NominalEfficiencyUnits = .NominalEfficiencyUnits
                                            NominalNPSH = .NominalNPSH
                                            NominalNPSHUnits = .NominalNPSHUnits
                                            If PressureType = 8 Then
                                                RefInletConditionsType = GlobalDeclarations.refInletConditionsEnum.ISO
                                                RefInletPressureUnits = "None"
                                                RefInletTemperatureUnits = "None"
                                            Else
                                                RefDensityType = GlobalDeclarations.refdensityEnum.NoCorrection
                                                RefDensityUserUnits = "None"
                                            End If
                                        End If
                                    End If
                            End Select

                            ' Reverse flow is recomputed for every transient model row, whichever
                            ' model was copied.
                            ReverseFlowAllowed = If(ConfigurationAllowsBackflow(), 1, 0)

                        Case jctpumplistItems.jctpumplistInertia
                            Inertia = .Inertia
                            InertiaUnits = .InertiaUnits
                            RotationalInertiaType = .RotationalInertiaType

                        Case jctpumplistItems.jctpumplistRatedSpeed
                            'the rated speed is only transferred between pumps with the same pump type and transient model
                            If samePumpType And sameModel Then
                                RatedSpeed = SourceJct.JPump.RatedSpeed
                            Else
                                ' A refused rated speed sets both failure flags; after the loop
                                ' this produces the transient model message if the pump types
                                ' match, or the pump model message if they do not.
                                CopyTransientFlag = True
                                sourceSpecialCondition = True
                            End If

                        Case jctpumplistItems.jctpumplistFourQuadData
                            ' The automatic selection setting is copied even when pump types
                            ' differ; the four-quadrant data and its angle settings come across
                            ' only for a matching pump type.
                            FourQuadAutomaticSelection = .FourQuadAutomaticSelection
                            If samePumpType Then
                                FourQuadSource = SourceJct.JPump.FourQuadSource
                                NumAngleIncr = SourceJct.JPump.NumAngleIncr
                                FourQuadDataAngleType = SourceJct.JPump.FourQuadDataAngleType
                                FourQuadData.CopyMeFrom(SourceJct.JPump.FourQuadData)
                                'DON'T TRANSFER RATED OPERATING conditions
                            Else
                                CopyTransientFlag = True
                                sourceSpecialCondition = True
                            End If

                        ' The rated conditions and transform settings have their own row and are
                        ' copied without any type check.
                        Case jctpumplistItems.jctpumplistFourQuadRatedConditions
                            FourQuadRatedConditions = .FourQuadRatedConditions
                            FourQuadEntry_TransformType = .FourQuadEntry_TransformType
                            FourQuadEntry_TransformFlow = .FourQuadEntry_TransformFlow
                            FourQuadEntry_TransformTestedOP = .FourQuadEntry_TransformTestedOP

                        Case jctpumplistItems.jctpumplistSubmergedPump
                            SubmergedPump = .SubmergedPump

                        Case jctpumplistItems.jctpumplistSubmergedPumpPressure
                            SubmergedPumpSurfaceType = .SubmergedPumpSurfaceType
                            SubmergedPumpPressure = .SubmergedPumpPressure
                            SubmergedPumpPressureUnits = .SubmergedPumpPressureUnits

                        Case jctpumplistItems.jctpumplistSubmergedPumpDepth
                            SubmergedPumpDepth = .SubmergedPumpDepth
                            SubmergedPumpDepthUnits = .SubmergedPumpDepthUnits

                        Case jctpumplistItems.jctpumplistSubmergedPumpTemperature
                            SubmergedPumpTemperature = .SubmergedPumpTemperature
                            SubmergedPumpTemperatureUnits = .SubmergedPumpTemperatureUnits

                        Case jctpumplistItems.jctpumplistSlurryDeRate
                            SlurryDerateMethod = .SlurryDerateMethod
                            SlurryDeratePercentFines = .SlurryDeratePercentFines
                            SlurryDerateImpellerLink = .SlurryDerateImpellerLink
                            SlurryDerateImpellerSize = .SlurryDerateImpellerSize
                            SlurryDerateImpellerSizeUnits = .SlurryDerateImpellerSizeUnits
                            SlurryEffDeratingType = .SlurryEffDeratingType
                            SlurryEffDeratingValue = .SlurryEffDeratingValue

                        ' Each user pump coefficient row also copies SlurryDerateMethod, so
                        ' checking any of them sets the derate method along with that coefficient.
                        Case jctpumplistItems.jctpumplistUserPumpCH
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCH = .UserPumpCH

                        Case jctpumplistItems.jctpumplistUserPumpCQ
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCQ = .UserPumpCQ

                        Case jctpumplistItems.jctpumplistUserPumpCE
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCE = .UserPumpCE

                        Case jctpumplistItems.jctpumplistOptFlag
                            OptimizeFlag = .OptimizeFlag

                    End Select
                End If
            Next j
        End With

        ' Both flags are always set together, so the first branch reports a pump type mismatch and
        ' the second reports a transient model mismatch when the types match. samePumpType here is
        ' the value after the first pass, and PumpType is this pump's value after the loop. At
        ' most one message group is written, however many rows were refused.
        If sourceSpecialCondition And Not samePumpType Then
            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump model (" & PumpTypeText(SourceJct.JPump.PumpType) & ")")
            JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump model (" & PumpTypeText(PumpType) & ").")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select data in the 'Pump Model' area when applying the transient data")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
            hasErrors = True
        ElseIf CopyTransientFlag Then
            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump transient model (" & GetPumpModelText(SourceJct.JPump.TransientModel) & ")")
            JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump transient model (" & GetPumpModelText(TransientModel) & ").")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select 'Pump Transient Model' when applying the transient data")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
            hasErrors = True
        End If

        ' Runs after all rows, even when none was checked, so control settings reflect the final
        ' mix of copied members; InitializeSolverVariables(True) then resets the state that tracks
        ' the pump curve.
        UpdateControlSettings()
        'reinitialize everything that tracks the pump curve.
        InitializeSolverVariables(True)

        ' True if any units mismatch or refused transient, rated speed or four-quadrant copy was
        ' reported above.
        Return hasErrors

    End Function


End Class

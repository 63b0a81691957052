' Computes the driver power a pump needs at a given mass flow, and links a pump to a partner in a
' takeoff pair, copying its settings across. It also builds transient table headers, picks a
' standard four-quadrant data set by specific speed, and saves or restores solver state through a
' CheckpointPump. Power is worked out per pump: total flow is split among the parallel pumps, head
' or power is found for one pump and one series stage, and the result is scaled back by the series
' and parallel counts at the end. Takeoff links hold pump numbers in UpstreamJctForTakeoffCalcs
' and DownstreamJctForTakeoffCalcs, with -1 meaning none, and SyncTakeoffPumps runs
' ClearPumpLinksForTakeoff before writing a new reciprocal pair. BuildCheckpoint and
' LoadCheckpoint mirror each other field for field, so a field added to one must be added to the
' other.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.Checkpoint
Imports CodeBase.CommonNumbers
Imports CodeBase.CommonStrings
Imports CodeBase.GlobalDeclarations
Imports CodeBase.Group_Cls
Imports CodeBase.Junction_Mod
Imports CodeBase.Pump_Mod
Imports CodeBase.Workspace_Mod

Partial Friend Class Pump

#Region "Public Functions"
    ''' <summary>
    ''' Branches on PumpType and PowerType. Types 3 and 4 use the solver pressure rise, and types 1
    ''' and 2 use GetPumpDP. PowerType 0 divides hydraulic power by GetPumpEfficiency, and every
    ''' other case reads power straight from the impeller configurations' curve data. Each branch
    ''' yields power for one pump and one series stage at mdotPerPump, and the closing step
    ''' multiplies it by NumberSeriesPumps times NumberParallelPumps. For example, mdot 12 with 3
    ''' parallel and 2 series pumps evaluates one stage at a flow of 4 and multiplies its power by
    ''' 6. A branch that assigns nothing leaves the Single default of 0.
    ''' </summary>
    Public Function GetPumpPower(mdot As Single) As Single
        'Returns driver power requirement, depending on whether power is constant or modeled as function of mdot

        'Variables
        Dim SingleImpellerHead As Single
        Dim lidx As Integer
        Dim iLeft As Integer
        Dim iRight As Integer

        Dim HeadFirstImp As Single
        Dim HeadSecondImp As Single
        Dim HeadAvg As Single
        Dim Head As Single

        Dim Power As Double
        Dim Eff As Double

        ' Flow through one of the parallel pumps. Every power formula below works on this value,
        ' while GetPumpDP and GetPumpEfficiency still receive the total mdot.
        Dim mdotPerPump As Single = CSng(mdot) / NumberParallelPumps

        'Calculate driver power requirement based on TDH inputs
        If (PumpType = 3) Or (PumpType = 4) Then

            ' Dividing the solver pressure rise by the series count and by GetHtoP gives the head
            ' of one stage. Multiplied by the per-pump flow and the fixed factor, it becomes that
            ' stage's hydraulic power, held in Double and narrowed to Single on the next line.
            Power = PressureRiseSolver / NumberSeriesPumps / GetHtoP() * mdotPerPump * 0.00128506746
            GetPumpPower = CSng(Power)

            'Apply efficiency if it exists (0 result probably means error occurred in math lib)
            If NominalEfficiencyDecimal > 0.0! Then
                ' Shaft power is hydraulic power divided by the nominal efficiency and by PumpCE.
                ' With an efficiency of zero or below, the unadjusted hydraulic power is what gets
                ' scaled at the end.
                GetPumpPower = GetPumpPower / NominalEfficiencyDecimal / PumpCE
            End If

        ElseIf (PumpType = 1) Or (PumpType = 2) Then     'Calculate driver power requirement based on speed/TDH curve
            ' Same head-times-flow product as the branch above, but the head comes from the curve
            ' through GetPumpDP at the total flow, then is split over the series stages.
            SingleImpellerHead = GetPumpDP(mdot) / GetHtoP() / NumberSeriesPumps
            Power = SingleImpellerHead * mdotPerPump * 0.00128506746
            GetPumpPower = CSng(Power)

            'Apply efficiency if it exists (0 result probably means error occurred in math lib)
            If NominalEfficiencyDecimal > 0.0! Then
                GetPumpPower = GetPumpPower / NominalEfficiencyDecimal / PumpCE
            End If
        ElseIf PowerType = 0 Then                                                                         'Calculate driver power requirement based on efficiency
            ' Power is set only when efficiency data exist for the first adjusted configuration,
            ' mdot is positive and the efficiency is nonzero. Otherwise the result stays 0, and 0
            ' times the pump counts is still 0.
            If mvarPumpConfigAdjusted(1).EfficiencyDataExists = True Then
                If mdot > 0! Then
                    'Reference (operating) condition
                    SingleImpellerHead = GetPumpDP(mdot) / GetHtoP() / NumberSeriesPumps
                    Power = SingleImpellerHead * mdotPerPump * 0.00128506746
                    Eff = GetPumpEfficiency(mdot, True)
                    If Eff <> 0.0 Then
                        ' Efficiency is taken at the total mdot, and the division is done in
                        ' Double before narrowing to Single.
                        GetPumpPower = CSng(Power / Eff)
                    End If
                End If
            End If
        Else
            ' Power values are read straight from the adjusted configurations, keyed by per-pump
            ' flow. At or below the first configuration's diameter, or with a fixed impeller,
            ' configuration 1 is used. At or above the diameter of configuration
            ' NumImpellersAtRPM, that last one is used. Sizes in between blend the values of the
            ' two bracketing configurations.
            With mvarPumpConfigAdjusted(1)
                If (ImpellerSizeSolver <= .ImpellerDiaSolver) Or (ImpellerVariationType = 0) Then                                        'Curve fit is for mid-depth impeller size or fixed model
                    ' CurveFitType 1 evaluates the stored coefficients as a polynomial in per-pump
                    ' flow, c0 + c1*q + c2*q^2 and so on. With coefficients 2, 0.5 and 0.1 and q
                    ' of 10, the sum is 2 + 5 + 10 = 17. Other types interpolate the raw data
                    ' table instead.
                    If .CurveFitType = 1 Then
                        'CurveFit
                        GetPumpPower = 0
                        For lidx = 0 To .NumEffCurveFitConsts - 1
                            GetPumpPower = GetPumpPower + .EffCurveFitConstantSolver(lidx) * (mdotPerPump ^ lidx)
                        Next lidx
                    Else
                        'Raw data set
                        GetPumpPower = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(mdotPerPump, 3, True, 0, False, False, False)
                    End If
                ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                    ' Same polynomial or raw-data choice as above, made for the configuration with
                    ' the highest index, NumImpellersAtRPM.
                    If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                        'CurveFit
                        GetPumpPower = 0
                        With mvarPumpConfigAdjusted(NumImpellersAtRPM)
                            For lidx = 0 To .NumEffCurveFitConsts - 1
                                GetPumpPower = GetPumpPower + .EffCurveFitConstantSolver(lidx) * (mdotPerPump ^ lidx)
                            Next lidx
                        End With
                    Else
                        'Raw data set
                        GetPumpPower = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(mdotPerPump, 3, True, 0, False, False, False)
                    End If
                Else

                    ' The search stops at the last configuration whose diameter does not exceed
                    ' ImpellerSizeSolver. iLeft is that configuration and iRight is the next one,
                    ' so iRight must not go past NumImpellersAtRPM.
                    lidx = 1
                    ' The loop exits by the time lidx + 1 reaches NumImpellersAtRPM, because sizes
                    ' at or above that configuration's diameter were handled by the branch above.
                    ' For iLeft and iRight to bracket the size, diameters must rise with
                    ' configuration index. With diameters 8, 10, 12 and 14 and a size of 11, the
                    ' test fails at lidx 1 (11 < 10 is false) and passes at lidx 2, giving iLeft 2
                    ' and iRight 3.
                    Do
                        If ImpellerSizeSolver < mvarPumpConfigAdjusted(lidx + 1).ImpellerDiaSolver Then
                            Exit Do
                        End If
                        lidx = lidx + 1
                    Loop

                    ' The bracket is captured here because lidx is reused as the counter of the
                    ' polynomial loops that follow.
                    iLeft = lidx
                    iRight = lidx + 1
                    'Estimate at avg flow, L imp dia, and R imp dia
                    If mvarPumpConfigAdjusted(iLeft).CurveFitType = 1 Then
                        'CurveFit
                        HeadFirstImp = 0
                        ' HeadFirstImp holds the power value, not a head, for the smaller
                        ' bracketing diameter. It is found by polynomial or raw data, as in the
                        ' single-configuration cases.
                        With mvarPumpConfigAdjusted(iLeft)
                            For lidx = 0 To .NumEffCurveFitConsts - 1
                                HeadFirstImp = HeadFirstImp + .EffCurveFitConstantSolver(lidx) * (mdotPerPump ^ lidx)
                            Next lidx
                        End With
                    Else
                        'Raw data set
                        HeadFirstImp = mvarRawDataAdjusted(iLeft).GetInterpolatedValueSolverUnits(mdotPerPump, 3, True, 0, False, False, False)
                    End If

                    ' The same evaluation for the larger bracketing diameter, stored in
                    ' HeadSecondImp.
                    If mvarPumpConfigAdjusted(iRight).CurveFitType = 1 Then
                        'CurveFit
                        HeadSecondImp = 0
                        With mvarPumpConfigAdjusted(iRight)
                            For lidx = 0 To .NumEffCurveFitConsts - 1
                                HeadSecondImp = HeadSecondImp + .EffCurveFitConstantSolver(lidx) * (mdotPerPump ^ lidx)
                            Next lidx
                        End With
                    Else
                        'Raw data set
                        HeadSecondImp = mvarRawDataAdjusted(iRight).GetInterpolatedValueSolverUnits(mdotPerPump, 3, True, 0, False, False, False)
                    End If
                    HeadAvg = Avg_S(HeadSecondImp, HeadFirstImp)
                    ' SingleImpellerHead holds a third diameter here, one quarter of the way from
                    ' iLeft to iRight as in GetPumpDP and GetNPSHR, so the quadratic has three
                    ' distinct abscissas. For example, 10 and 12 give 10.5. HeadAvg, the mean of
                    ' the two curve values, is the ordinate used at that point.
                    SingleImpellerHead = mvarPumpConfigAdjusted(iLeft).ImpellerDiaSolver + 0.25 * (mvarPumpConfigAdjusted(iRight).ImpellerDiaSolver - mvarPumpConfigAdjusted(iLeft).ImpellerDiaSolver)

                    'For imp dias to the L and R of the current imp dia
                    Head = Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(iLeft).ImpellerDiaSolver, SingleImpellerHead, mvarPumpConfigAdjusted(iRight).ImpellerDiaSolver, HeadFirstImp, HeadAvg, HeadSecondImp)
                    ' Head is the power interpolated quadratically in impeller diameter. Like the
                    ' single-configuration results, it is per stage and per pump until the final
                    ' scaling by the pump counts.
                    GetPumpPower = Head
                End If
            End With
        End If

        'Adjust for series/parallel
        GetPumpPower = GetPumpPower * NumberSeriesPumps * NumberParallelPumps
    End Function

#End Region

#Region "Private Member Functions"
    Public Sub CheckAndClearTransientModel()
    End Sub
    ''' <summary>
    ''' Maps stored event-parameter codes 110 to 137 onto replacement codes one by one and returns
    ''' any other code unchanged. Several outputs are themselves inputs of the table: 110 becomes
    ''' 118, but 118 becomes 142. A value must therefore pass through this mapping exactly once,
    ''' because converting an already converted value changes it again.
    ''' </summary>
    Public Function ConvertI4MDParam(OldI4Param As Integer) As Integer
        'Param: the original (before IMP 5.5 SP5) value of pump.transientmodeldata.EventParameter

        'Return Value: the updated (IMP 5.5 SP5) value of of pump.transientmodeldata.EventParameter
        'THIS VALUE MUST BE THE SAME AS VALUES IN ceobject::GetParameterName

        Select Case OldI4Param
            Case 110 : Return 118
            Case 111 : Return 119
            Case 112 : Return 120
            Case 113 : Return 121
            Case 114 : Return 122
            Case 115 : Return 123
            Case 116 : Return 127
            Case 117 : Return 156
            Case 118 : Return 142
            Case 119 : Return 143
            Case 120 : Return 144
            Case 121 : Return 145
            Case 122 : Return 146
            Case 123 : Return 147
            Case 124 : Return 157
            Case 125 : Return 158
            Case 126 : Return 159
            Case 127 : Return 160
            Case 128 : Return 148
            Case 129 : Return 149
            Case 130 : Return 150
            Case 131 : Return 161
            Case 132 : Return 162
            Case 133 : Return 140
            Case 134 : Return 163
            Case 135 : Return 164
            Case 136 : Return 165
            Case 137 : Return 152
            Case Else : Return OldI4Param               'unchanged by v 5.5 SP5
        End Select

    End Function
    REM ---------------------------------------------------------------------------------------
    REM  Procedure	: 	GetImpellerRatio
    REM  Input        :       LocalConfig as Integer
    REM  Output       :       Single
    REM  Purpose      :       Returns the impeller trim ratio per the impeller variation type
    REM -------------------------------------------------------------------------------------
    Friend Function GetImpellerRatio(LocalConfig As Integer) As Single

        ' Fixed impellers give a ratio of 1. Ratio mode prefers the solver ratio when it is
        ' positive and otherwise falls back to the input ratio. Size mode divides the impeller
        ' size, solver value first, by the diameter of configuration LocalConfig, so a size of 9
        ' against a diameter of 12 gives 0.75. That diameter comes from mvarPumpConfig, not the
        ' adjusted array used by GetPumpPower. Any other variation type leaves the Single default
        ' of 0.
        Select Case ImpellerVariationType
            Case GlobalDeclarations.ImpellerVariation.ImpellerVariationFixed
                GetImpellerRatio = 1!
            Case GlobalDeclarations.ImpellerVariation.ImpellerVariationRatio
                If ImpellerRatioSolver > 0! Then
                    GetImpellerRatio = CSng(ImpellerRatioSolver)
                Else
                    GetImpellerRatio = CSng(ImpellerRatio)
                End If
            Case GlobalDeclarations.ImpellerVariation.ImpellerVariationSize
                If ImpellerSizeSolver > 0! Then
                    GetImpellerRatio = CSng(ImpellerSizeSolver / mvarPumpConfig(LocalConfig).ImpellerDiaSolver)
                Else
                    GetImpellerRatio = CSng(ImpellerSize / mvarPumpConfig(LocalConfig).ImpellerDiaSolver)
                End If
        End Select

    End Function

    Friend Function GetMaxCostGroupIndex(ByVal LocalCostType As GlobalDeclarations.optobjCostTypeEnum) As Integer
        '*** This function returns the groupname index for this pump, per the cost type
        Dim ReturnVal As Integer = 0
        Dim tmpMaxCostGroupName As String
        ' The group name is fetched from the parent junction for the given cost type and turned
        ' into a workspace group index under the matching pump group type. The result is 0 when
        ' the name is empty, when the cost type is not material, installation or maintenance, and
        ' when any step throws.
        Try
            tmpMaxCostGroupName = JctObj(ParentJctIndex).GetMaxCostGroup(LocalCostType)
            If Not EmptyString(tmpMaxCostGroupName) Then
                Select Case LocalCostType
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
                        ReturnVal = ComponentData.WkspGroups.GetGroupNameIndex(tmpMaxCostGroupName, grouptypeEnum.grouptypeMaxCostPumpMaterial)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
                        ReturnVal = ComponentData.WkspGroups.GetGroupNameIndex(tmpMaxCostGroupName, grouptypeEnum.grouptypeMaxCostPumpInstall)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
                        ReturnVal = ComponentData.WkspGroups.GetGroupNameIndex(tmpMaxCostGroupName, grouptypeEnum.grouptypeMaxCostPumpMaint)
                End Select
            End If
            Return ReturnVal
        Catch Except As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Makes this pump and the pump numbered LinkedPumpNumber a takeoff pair with reciprocal links.
    ''' Unless UpdateLinksOnly is set, it also overwrites the linked pump's elevation, control,
    ''' transient and inertia inputs with this pump's. Links hold pump numbers, which are turned
    ''' into junction indices through JctIndexFromTag.
    ''' </summary>
    Public Sub SyncTakeoffPumps(ByRef TakeoffConfig As GlobalDeclarations.pumptakeoffConfig, ByRef LocalFormJctObj As JunctionCommon, ByRef LinkedPumpNumber As Integer, Optional UpdateLinksOnly As Boolean = False)

        'Firstly reset the links of this pump and of the linked pump
        Dim ThisPumpNumber As Integer = LocalFormJctObj.Number
        Dim JctIndex As Integer
        Dim LinkedPumpJctIndex As Integer
        ' Every link anywhere that names either pump is reset to -1 before the new pair is
        ' written, so earlier partners stop pointing at these two.
        ClearPumpLinksForTakeoff(ThisPumpNumber)
        ClearPumpLinksForTakeoff(LinkedPumpNumber)

        ' A zero or negative number stops here, after the clearing above, without writing any new
        ' link.
        If LinkedPumpNumber <= 0 Then Exit Sub

        JctIndex = JctIndexFromTag(ThisPumpNumber)

        'Get the pump index of the takeoff:
        LinkedPumpJctIndex = JctIndexFromTag(LinkedPumpNumber)

        'Set the links of both pumps per the takeoff configuration
        Select Case TakeoffConfig
            ' Upstream of the takeoff, this pump's downstream link names the partner and the
            ' partner's upstream link names this pump, with the unused side of each set to -1. The
            ' DownStreamOfTakeoff case writes the mirror image.
            Case GlobalDeclarations.pumptakeoffConfig.UpstreamOfTakeoff
                UpstreamJctForTakeoffCalcs = -1
                DownstreamJctForTakeoffCalcs = LinkedPumpNumber
                With JctObj(LinkedPumpJctIndex).JPump
                    .UpstreamJctForTakeoffCalcs = ThisPumpNumber
                    .DownstreamJctForTakeoffCalcs = -1
                End With
            Case GlobalDeclarations.pumptakeoffConfig.DownStreamOfTakeoff
                UpstreamJctForTakeoffCalcs = LinkedPumpNumber
                DownstreamJctForTakeoffCalcs = -1
                With JctObj(LinkedPumpJctIndex).JPump
                    .UpstreamJctForTakeoffCalcs = -1
                    .DownstreamJctForTakeoffCalcs = ThisPumpNumber
                End With
        End Select

        If Not UpdateLinksOnly Then
            'Setup the newly-linked pump:
            With JctObj(LinkedPumpJctIndex).JPump
                ' The partner is forced to category 2 and takes this pump's PumpType, and its
                ' configurations are cleared unless that type is 0.
                If Not .PumpCategory = 2 Then
                    .PumpCategory = 2
                End If
                .PumpType = PumpType
                If Not (.PumpType = 0) Then .ClearConfigs()

                ' This inner With addresses the junction object itself rather than its JPump, to
                ' set elevation and special condition. The outlet elevation is zeroed and the
                ' second elevation switched off rather than copied.
                With JctObj(LinkedPumpJctIndex)
                    .Elevation = LocalFormJctObj.Elevation
                    .ElevationUnits = LocalFormJctObj.ElevationUnits
                    .ElevationOut = 0.0!
                    .SecondElevationUsed = 0
                    .SpecialCondition = LocalFormJctObj.SpecialCondition
                End With
                ' Pressure, flow, power, speed, impeller, control, viscosity and thermal inputs
                ' are copied value by value from the form's pump.
                .Stagnation = LocalFormJctObj.JPump.Stagnation
                .PressureType = LocalFormJctObj.JPump.PressureType
                .PressureUnits = LocalFormJctObj.JPump.PressureUnits
                .FlowType = LocalFormJctObj.JPump.FlowType
                .FlowUnits = LocalFormJctObj.JPump.FlowUnits
                .PowerType = LocalFormJctObj.JPump.PowerType
                .PowerUnits = LocalFormJctObj.JPump.PowerUnits
                .Speed = LocalFormJctObj.JPump.Speed
                .PumpState = LocalFormJctObj.JPump.PumpState
                .ImpellerData = LocalFormJctObj.JPump.ImpellerData
                .IntegralCheckValve = LocalFormJctObj.JPump.IntegralCheckValve

                .ControlType = LocalFormJctObj.JPump.ControlType
                .ControlValue = LocalFormJctObj.JPump.ControlValue
                .ControlUnits = LocalFormJctObj.JPump.ControlUnits
                .ControlIfExceeded = LocalFormJctObj.JPump.ControlIfExceeded
                .ControlPressureStagnation = LocalFormJctObj.JPump.ControlPressureStagnation
                .ViscosityCorrection = LocalFormJctObj.JPump.ViscosityCorrection
                .ThermalEffType = LocalFormJctObj.JPump.ThermalEffType
                .ThermalPercentage = LocalFormJctObj.JPump.ThermalPercentage
                .ThermalPercentageUnits = LocalFormJctObj.JPump.ThermalPercentageUnits
                .NPSHRefElevation = LocalFormJctObj.JPump.NPSHRefElevation
                ' Motor and VFD efficiency data are cleared and then filled through CopyMeFrom
                ' from this pump's objects, rather than by assigning the object references.
                .ClearAllMotorAndVFDEffData(False)
                .mvarMotorEfficiency.CopyMeFrom(LocalFormJctObj.JPump.MotorEfficiency)
                .mvarVFDEfficiency.CopyMeFrom(LocalFormJctObj.JPump.VFDEfficiency)
                .PctDependentValues = LocalFormJctObj.JPump.PctDependentValues
                .TransientSpecialCondition = LocalFormJctObj.JPump.TransientSpecialCondition
                .RepeatTransient(0) = LocalFormJctObj.JPump.RepeatTransient(0)
                .RepeatTransient(1) = LocalFormJctObj.JPump.RepeatTransient(1)
                .AbsoluteTime = LocalFormJctObj.JPump.AbsoluteTime
                ' Both event slots, 0 and 1, are copied item by item. Each slot's transient data
                ' are cleared with ClearAllTransientData before CopyMeFrom fills them.
                For ParamIdx As Integer = 0 To 1
                    .mvarEventParameter(ParamIdx) = LocalFormJctObj.JPump.EventParameter(ParamIdx)
                    .mvarEventOperator(ParamIdx) = LocalFormJctObj.JPump.EventOperator(ParamIdx)
                    .mvarEventValue(ParamIdx) = LocalFormJctObj.JPump.EventValue(ParamIdx)
                    .mvarEventValueUnits(ParamIdx) = LocalFormJctObj.JPump.EventValueUnits(ParamIdx)
                    .mvarEventFirstLocation(ParamIdx) = LocalFormJctObj.JPump.EventFirstLocation(ParamIdx)
                    .mvarEventFirstObject(ParamIdx) = LocalFormJctObj.JPump.EventFirstObject(ParamIdx)
                    .mvarEventSecondLocation(ParamIdx) = LocalFormJctObj.JPump.EventSecondLocation(ParamIdx)
                    .mvarEventSecondObject(ParamIdx) = LocalFormJctObj.JPump.EventSecondObject(ParamIdx)

                    .ClearAllTransientData(ParamIdx, False)
                    .mvarTransientData(ParamIdx).CopyMeFrom(LocalFormJctObj.JPump.TransientData(ParamIdx))
                Next ParamIdx
                'Not setting Monitoring list, or TransWarnFlags (transient solver-related)
                .SubmergedPump = LocalFormJctObj.JPump.SubmergedPump
                ' Transient model, inertia and four-quadrant inputs follow, and the four-quadrant
                ' table is filled through CopyMeFrom like the data objects above.
                .TransientModel = LocalFormJctObj.JPump.TransientModel
                .Inertia = LocalFormJctObj.JPump.Inertia
                .InertiaUnits = LocalFormJctObj.JPump.InertiaUnits
                .RatedSpeed = LocalFormJctObj.JPump.RatedSpeed
                .FourQuadSource = LocalFormJctObj.JPump.FourQuadSource
                .NumAngleIncr = LocalFormJctObj.JPump.NumAngleIncr
                .FourQuadDataAngleType = LocalFormJctObj.JPump.FourQuadDataAngleType
                .FourQuadData.CopyMeFrom(LocalFormJctObj.JPump.FourQuadData)
                .FourQuadRatedConditions = LocalFormJctObj.JPump.FourQuadRatedConditions
                .InertiaEstimate_RatedSpeed = LocalFormJctObj.JPump.InertiaEstimate_RatedSpeed
                .InertiaEstimate_RatedHead = LocalFormJctObj.JPump.InertiaEstimate_RatedHead
                .InertiaEstimate_RatedHeadUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedHeadUnits
                .InertiaEstimate_RatedFlow = LocalFormJctObj.JPump.InertiaEstimate_RatedFlow
                .InertiaEstimate_RatedFlowUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedFlowUnits
                .InertiaEstimate_RatedEff = LocalFormJctObj.JPump.InertiaEstimate_RatedEff
                .InertiaEstimate_RatedEffUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedEffUnits
                .InertiaEstimate_FluidDensity = LocalFormJctObj.JPump.InertiaEstimate_FluidDensity
                .InertiaEstimate_FluidDensityUnits = LocalFormJctObj.JPump.InertiaEstimate_FluidDensityUnits
                .InertiaEstimate_UseSystemProperties = LocalFormJctObj.JPump.InertiaEstimate_UseSystemProperties
            End With

            Dim iCommonJF As iCommonJunctionForm = Nothing
            ' Called with a Nothing form interface, so only the linked pump's junction index is
            ' supplied.
            DoFinalJctSpecXfer(iCommonJF, LinkedPumpJctIndex)
        End If

    End Sub
    ''' <summary>
    ''' Walks every pump from 1 to ComponentData.NumberOfComponentTypes(17) and sets to -1 any
    ''' upstream or downstream takeoff link equal to PumpNumber. Links naming other pumps are left
    ''' alone, and PumpNumber itself is not changed despite being ByRef.
    ''' </summary>
    Public Sub ClearPumpLinksForTakeoff(ByRef PumpNumber As Integer)
        'Reset the opposite takeoff pump
        Dim idx As Integer
        Dim JctIDX As Integer = 0

        For idx = 1 To ComponentData.NumberOfComponentTypes(17)
            JctIDX = 0
            If JctPump(idx).JPump.UpstreamJctForTakeoffCalcs = PumpNumber Then JctPump(idx).JPump.UpstreamJctForTakeoffCalcs = -1
            If JctPump(idx).JPump.DownstreamJctForTakeoffCalcs = PumpNumber Then JctPump(idx).JPump.DownstreamJctForTakeoffCalcs = -1
        Next idx
    End Sub
    ''' <summary>
    ''' Linear scan of RowData from row 0 in which the first matching row wins. The result is 0 both
    ''' when row 0 matches and when no row does, since an unset Integer result is 0.
    ''' </summary>
    Public Function GetIndexForGridItem(ByRef GEGrid As C1FlexGridClassic, ByRef ItemID As Integer) As Integer
        'Returns the row index of the item id passed as parameter for GEGrid
        Dim idx As Integer
        With GEGrid
            For idx = 0 To .Rows - 1
                If .RowData(idx) = ItemID Then
                    GetIndexForGridItem = idx
                    Exit For
                End If
            Next idx
        End With
    End Function
    Public Sub SetGlobalEditGridDependents(ByRef GEGrid As C1FlexGridClassic, ByRef GridRow As Integer, ByRef GridCol As Integer, ByVal BoxChecked As CellCheckedSettings)

    End Sub
    ''' <summary>
    ''' Models 1 and 4 give a data point column, a time column and at most one value column. Models
    ''' 5 and 6 give a data point column, a speed column chosen by StartupSpeedType and a torque
    ''' column. Models 2 and 3 always give the same three columns. Any other model returns an empty
    ''' list. ControlChars.CrLf splits a header across two lines.
    ''' </summary>
    Private Function GetTransientGridHeaderNames() As List(Of String)
        'Returns the set of column headers, based on transient settings
        Dim sHeaderNames As New List(Of String)

        Select Case TransientModel
            Case 1, 4
                sHeaderNames.Add("Data" & ControlChars.CrLf & "Point")
                sHeaderNames.Add("Time")
                ' A PctDependentValues of 0 labels the value column in absolute terms, while any
                ' other value labels category 0 columns as percentages of steady state. Category 1
                ' headers are the same in both branches. A control type outside 0 to 6, or any
                ' other category, adds no value column.
                If PctDependentValues = 0 Then
                    If PumpCategory = 0 Then
                        'SPC
                        Select Case ControlType
                            Case 0
                                sHeaderNames.Add("Pump Speed")
                            Case 3
                                sHeaderNames.Add("Disch. Head")
                            Case 4
                                sHeaderNames.Add("Disch. Pressure")
                            Case 1
                                sHeaderNames.Add("Vol. Flow")
                            Case 2
                                sHeaderNames.Add("Mass Flow")
                            Case 5
                                sHeaderNames.Add("Suction Head")
                            Case 6
                                sHeaderNames.Add("Suction Pressure")
                        End Select
                    ElseIf PumpCategory = 1 Then
                        'PD
                        If PD_FlowrateType = 1 Or PD_FlowrateType = 2 Then
                            sHeaderNames.Add("Pump Speed" & ControlChars.CrLf & "(Percent)")
                        Else
                            ' This single-line If has a nested If in its Else, so a PumpType other
                            ' than 1 or 2 adds no header.
                            If PumpType = 1 Then sHeaderNames.Add("Vol. Flow") Else If PumpType = 2 Then sHeaderNames.Add("Mass Flow")
                        End If
                    End If
                Else
                    If PumpCategory = 0 Then
                        Select Case ControlType
                            Case 0
                                sHeaderNames.Add("% Speed of" & ControlChars.CrLf & "Steady-State")
                            Case 3
                                sHeaderNames.Add("% Disch. Head" & ControlChars.CrLf & "Steady-State")
                            Case 4
                                sHeaderNames.Add("% Disch. Pressure" & ControlChars.CrLf & "Steady-State")
                            Case 1
                                sHeaderNames.Add("% Vol. Flow" & ControlChars.CrLf & "Steady-State")
                            Case 2
                                sHeaderNames.Add("% Mass Flow" & ControlChars.CrLf & "Steady-State")
                            Case 5
                                sHeaderNames.Add("% Suction Head" & ControlChars.CrLf & "Steady-State")
                            Case 6
                                sHeaderNames.Add("% Suction Pressure" & ControlChars.CrLf & "Steady-State")
                        End Select
                    ElseIf PumpCategory = 1 Then
                        If PD_FlowrateType = 1 Or PD_FlowrateType = 2 Then
                            sHeaderNames.Add("Pump Speed" & ControlChars.CrLf & "(Percent)")
                        Else
                            If PumpType = 1 Then sHeaderNames.Add("Vol. Flow") Else If PumpType = 2 Then sHeaderNames.Add("Mass Flow")
                        End If
                    End If
                End If
            Case 5, 6
                sHeaderNames.Add("Data" & ControlChars.CrLf & "Point")
                Select Case StartupSpeedType
                    Case 0
                        sHeaderNames.Add("Shaft Speed" & ControlChars.CrLf & "(rpm)")
                        sHeaderNames.Add("Motor or Driver" & ControlChars.CrLf & "Torque")
                    Case 1
                        sHeaderNames.Add("Pump Speed" & ControlChars.CrLf & "(Percent)")
                        sHeaderNames.Add("Motor or Driver" & ControlChars.CrLf & "Torque")
                    Case 2
                        sHeaderNames.Add("Motor Speed" & ControlChars.CrLf & "(Percent)")
                        sHeaderNames.Add("Motor or Driver" & ControlChars.CrLf & "Torque")
                End Select

            Case 2, 3
                sHeaderNames.Add("Data" & ControlChars.CrLf & "Point")
                sHeaderNames.Add("Pump Speed" & ControlChars.CrLf & "(Percent)")
                sHeaderNames.Add("Motor or Driver" & ControlChars.CrLf & "Torque")

        End Select
        Return sHeaderNames

    End Function

    ''' <summary>
    ''' Picks the standard four-quadrant data set (indices 1 to 26) whose specific speed is nearest
    ''' Ns. With ApplyFilter off, only Preferred and Average sets are candidates. The result is
    ''' 0 only when no data set passes the filter; otherwise key 0 belongs to Ns itself.
    ''' </summary>
    Friend Function GetSuggested4QDataSetIndex(ByVal Ns As Single, ByVal ApplyFilter As Boolean) As Integer

        'Build the list of quality categories to filter on
        Dim FilterList As New List(Of FourQuadQualityCategory)
        ' With ApplyFilter set, the candidates are the categories in PumpFourQuadDataSetFilters.
        ' An empty filter collection yields no candidates and a result of 0.
        If ApplyFilter Then
            For Each FilterVal As FourQuadQualityCategory In PumpFourQuadDataSetFilters
                FilterList.Add(FilterVal)
            Next
        Else
            FilterList.Add(FourQuadQualityCategory.Preferred)
            FilterList.Add(FourQuadQualityCategory.Average)
        End If

        Dim ClosestSolns As SortedList(Of Single, Integer)

        'Filter on condition enums
        ClosestSolns = New SortedList(Of Single, Integer)
        ' Keys are specific speeds, so the list stays sorted by speed. When two data sets share a
        ' specific speed, the lower index is kept.
        For idx As Integer = 1 To 26
            If FilterList.Contains(FourQuadDataStd(idx).Category) Then
                If ClosestSolns.ContainsKey(FourQuadDataStd(idx).SpecificSpeed) = False Then
                    ClosestSolns.Add(FourQuadDataStd(idx).SpecificSpeed, idx)
                End If
            End If
        Next idx

        If ClosestSolns.Count = 0 Then Return 0
        ' An exact match returns at once. This check must come before Ns is added, because
        ' SortedList.Add throws on a duplicate key.
        If ClosestSolns.ContainsKey(Ns) Then Return ClosestSolns(Ns)

        'Then add input value to solution set
        ClosestSolns.Add(Ns, 0)

        'Find the index below or above it and select the one whose specific speed is closest to the parameter value
        'NOTE: Exact matches and an empty solution set are returned before Ns is added
        If ClosestSolns.IndexOfKey(Ns) = 0 Then
            'Use next higher value
            Return ClosestSolns.Values(ClosestSolns.IndexOfKey(Ns) + 1)
        ElseIf ClosestSolns.IndexOfKey(Ns) = ClosestSolns.Count - 1 Then
            'Use next lower value
            Return ClosestSolns.Values(ClosestSolns.IndexOfKey(Ns) - 1)
        Else
            'Depends on which value is closest; Need float for abs
            Dim PrevVal As Single = ClosestSolns.Keys(ClosestSolns.IndexOfKey(Ns) - 1)
            Dim NextVal As Single = ClosestSolns.Keys(ClosestSolns.IndexOfKey(Ns) + 1)
            ' Ns now sits between two neighbours. With data sets 3 and 7 at specific speeds 1000
            ' and 2000 and an Ns of 1600, the distances are 600 and 400, so 7 is returned. An
            ' equal distance returns the lower neighbour. When Ns sorts first or last, its single
            ' neighbour is used instead.
            If Math.Abs(Ns - PrevVal) > Math.Abs(Ns - NextVal) Then
                Return ClosestSolns(NextVal)
            Else
                Return ClosestSolns(PrevVal)
            End If
        End If

    End Function

    Private Function ConfigurationAllowsBackflow() As Boolean
        'Chk if configuration allows backflow: either
        '1 - Presence of integral check valve OR
        '2 - Explicit input of closing valve speed

        If IntegralCheckValve = True Then
            ' Without an integral check valve, backflow is always allowed. With one, backflow is
            ' allowed only when CloseVelocity is numeric and negative: -1 returns True, while 0, 2
            ' or a non-numeric value return False.
            If IsNumeric(CloseVelocity) Then
                If CloseVelocity >= 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' An arrangement not listed here returns Nothing, the String default.
    ''' </summary>
    Private Shared Function PD_CylinderArrangementText(Arrangement As cylinderArrangement) As String
        'Utility function
        Select Case Arrangement
            Case Pump.cylinderArrangement.Inline_0degree
                Return "Inline"
            Case Pump.cylinderArrangement.Opposed_180degree
                Return "Opposed"
            Case Pump.cylinderArrangement.SingleCylinder
                Return "Single Cylinder"
            Case Pump.cylinderArrangement.V_90degree
                Return "V"
        End Select
    End Function
#End Region

#Region "Model Save/Restore"
    ''' <summary>
    ''' Copies the solver's per-iteration values, transient warning flags and cylinder arrays into a
    ''' new CheckpointPump. Only the fields listed here are saved, and the list must match
    ''' LoadCheckpoint exactly, or a restore leaves a field at its current value.
    ''' </summary>
    Public Function BuildCheckpoint() As CheckpointPump
        Dim Chk As New CheckpointPump

        With Chk
            'Solution Param Objects
            .alpha = alpha
            .AlphaOld = AlphaOld
            .BETA = BETA
            .H = H
            .IntegralCheckValveClosed = IntegralCheckValveClosed
            .LastDischargePressure = LastDischargePressure
            .LastDP = LastDP
            .LastOmega = LastOmega
            .LastPower = LastPower
            .LastPumpFlow = LastPumpFlow
            .LastSpeed = LastSpeed
            .LastSuctionPressure = LastSuctionPressure
            .LastTorqueMotor = LastTorqueMotor
            .LastTurbineFlow = LastTurbineFlow
            .LastTurbinePower = LastTurbinePower
            .LastTurbineSpeed = LastTurbineSpeed
            .PAT_CoupledToGenerator = PAT_CoupledToGenerator
            .PD_PrimeAngleRadiansSolver = PD_PrimeAngleRadiansSolver
            .PumpIsControllingTransient = PumpIsControllingTransient
            .PumpOperation = PumpOperation
            .SpeedSolver = SpeedSolver
            .ThetaDegrees = ThetaDegrees
            .ThetaRad = ThetaRad
            .TransientPumpCH = TransientPumpCH
            .TransientPumpCQ = TransientPumpCQ
            .TransWarnFlag_EffOver100Percent = TransWarnFlag_EffOver100Percent
            .TransWarnFlag_FourQuadForcedToBEP = TransWarnFlag_FourQuadForcedToBEP
            .TransWarnFlag_NegativePower = TransWarnFlag_NegativePower
            .TransWarnFlag_PDPumpAddedNegativeDP = TransWarnFlag_PDPumpAddedNegativeDP
            .TransWarnFlag_SPCEndOfCurveExceeded = TransWarnFlag_SPCEndOfCurveExceeded
            .TransWarnFlag_SPCEndofCurveExceededSpeed = TransWarnFlag_SPCEndofCurveExceededSpeed
            .TransWarnFlag_SPCEndofCurveExceededTime = TransWarnFlag_SPCEndofCurveExceededTime
            .TransWarnFlag_SPCEndofCurveExceededValue = TransWarnFlag_SPCEndofCurveExceededValue
            .TransWarnFlag_SPCNegativeHeadRegion = TransWarnFlag_SPCNegativeHeadRegion
            .TransWarnFlag_StandPumpCurveReverseFlow = TransWarnFlag_StandPumpCurveReverseFlow
            .V = V
            .VOld = VOld

            'Params which store last iteration results
            .TransientCylinderCrankAngle = TransientCylinderCrankAngle

            ' CopyArray takes this pump's array first and the checkpoint's array second here, and
            ' LoadCheckpoint passes them the other way round.
            CopyArray(TransientCylinderGasVolume, .TransientCylinderGasVolume)
            CopyArray(TransientCylinderGasMass, .TransientCylinderGasMass)
            CopyArray(TransientCylinderInternalEnergy, .TransientCylinderInternalEnergy)
            CopyArray(TransientCylinderGasPressure, .TransientCylinderGasPressure)
            CopyArray(TransientCylinderGasTemperature, .TransientCylinderGasTemperature)
            CopyArray(PD_CrankAngleOffsets, .PD_CrankAngleOffsets)

        End With

        Return Chk

    End Function

    ''' <summary>
    ''' Writes every field and array saved by BuildCheckpoint back onto this pump, in the same
    ''' order, so the solver state returns to what it was when the checkpoint was built. Fields
    ''' outside that list keep their current values.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As CheckpointPump)
        With Chk
            'Solution Param Objects
            alpha = .alpha
            AlphaOld = .AlphaOld
            BETA = .BETA
            H = .H
            IntegralCheckValveClosed = .IntegralCheckValveClosed
            LastDischargePressure = .LastDischargePressure
            LastDP = .LastDP
            LastOmega = .LastOmega
            LastPower = .LastPower
            LastPumpFlow = .LastPumpFlow
            LastSpeed = .LastSpeed
            LastSuctionPressure = .LastSuctionPressure
            LastTorqueMotor = .LastTorqueMotor
            LastTurbineFlow = .LastTurbineFlow
            LastTurbinePower = .LastTurbinePower
            LastTurbineSpeed = .LastTurbineSpeed
            PAT_CoupledToGenerator = .PAT_CoupledToGenerator
            PD_PrimeAngleRadiansSolver = .PD_PrimeAngleRadiansSolver
            PumpIsControllingTransient = .PumpIsControllingTransient
            PumpOperation = .PumpOperation
            SpeedSolver = .SpeedSolver
            ThetaDegrees = .ThetaDegrees
            ThetaRad = .ThetaRad
            TransientPumpCH = .TransientPumpCH
            TransientPumpCQ = .TransientPumpCQ
            TransWarnFlag_EffOver100Percent = .TransWarnFlag_EffOver100Percent
            TransWarnFlag_FourQuadForcedToBEP = .TransWarnFlag_FourQuadForcedToBEP
            TransWarnFlag_NegativePower = .TransWarnFlag_NegativePower
            TransWarnFlag_PDPumpAddedNegativeDP = .TransWarnFlag_PDPumpAddedNegativeDP
            TransWarnFlag_SPCEndOfCurveExceeded = .TransWarnFlag_SPCEndOfCurveExceeded
            TransWarnFlag_SPCEndofCurveExceededSpeed = .TransWarnFlag_SPCEndofCurveExceededSpeed
            TransWarnFlag_SPCEndofCurveExceededTime = .TransWarnFlag_SPCEndofCurveExceededTime
            TransWarnFlag_SPCEndofCurveExceededValue = .TransWarnFlag_SPCEndofCurveExceededValue
            TransWarnFlag_SPCNegativeHeadRegion = .TransWarnFlag_SPCNegativeHeadRegion
            TransWarnFlag_StandPumpCurveReverseFlow = .TransWarnFlag_StandPumpCurveReverseFlow
            V = .V
            VOld = .VOld

            'Params which store last iteration results
            TransientCylinderCrankAngle = .TransientCylinderCrankAngle

            ' Argument order is reversed from BuildCheckpoint, so the checkpoint's array comes
            ' first and this pump's array second.
            CopyArray(.TransientCylinderGasVolume, TransientCylinderGasVolume)
            CopyArray(.TransientCylinderGasMass, TransientCylinderGasMass)
            CopyArray(.TransientCylinderInternalEnergy, TransientCylinderInternalEnergy)
            CopyArray(.TransientCylinderGasPressure, TransientCylinderGasPressure)
            CopyArray(.TransientCylinderGasTemperature, TransientCylinderGasTemperature)
            CopyArray(.PD_CrankAngleOffsets, PD_CrankAngleOffsets)

        End With


    End Sub


#End Region

End Class

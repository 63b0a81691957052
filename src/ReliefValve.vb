' Holds the state of a relief valve junction in a hydraulic solver. The fields cover solver-side
' crack, blowdown, overpressure and back pressures, transient state tracking, opening and closing
' behaviour, rate tables, loss and area data, and flags shared by all junction types. Two helpers
' turn the user's flow and pressure type selections into unit families. GetFlowUnitFamily reads
' FlowType, and GetPressureUnitFamily reads PressureType together with the Balanced property, so
' changing any of these three fields changes which unit family applies to the matching value.
Partial Friend Class ReliefValve
	'************************************************************************************************************

	'PublicvarsforSolver
	Public BackPressureSolver As Single
	Public BlowdownPressureSolver As Single
	Public CrackPressureLowSolver As Single
	Public CrackPressureSolver As Single

	Public LastCv As Single
	Public LastKv As Single
	Public LastValveFlow As Single
	Public OverpressureSolver As Single
	Public SwitchRVToPressureControl As Boolean
	Public TransientState As Integer
	Public TransientStateLastStep As Integer 'TransientState of the step before, when the valve's Opens and Closes events look for the change
	Public ValveType As Integer
	Public LossType As Integer
	''' <summary>
	''' GetPressureUnitFamily maps this selector to a unit family for PressureUnits. A value of 1
	''' picks a family based on Balanced, and every other value gives absolute pressure.
	''' </summary>
	Public PressureType As Integer
	Public PressureUnits As String
	''' <summary>
	''' GetFlowUnitFamily recognises only 0, 1 and 2 here, so any other value leaves FlowUnits
	''' without a matching family.
	''' </summary>
	Public FlowType As Integer
	Public FlowUnits As String
	Public MaxGraphX As Single

	'THE FOLLOWING PROPERTIES ARE UNIQUE TO THE RELIEF VALVE
	Public Property OpeningType As Integer
	Public Property ClosingType As Integer
	''' <summary>
	''' This only affects the pressure unit family when PressureType is 1: True selects the SG
	''' family and False selects the sealed family.
	''' </summary>
	Public Property Balanced As Boolean
	Public Property VariableDataType As Integer
	Public Property OverPressure As Single
	Public Property OverPressureUnits As String
	Public Property BlowdownPressure As Single
	Public Property BlowdownPressureUnits As String
	Public Property UseRemoteSensing As Boolean
	Public Property RemotePipeNumber As Integer
	Public Property RemoteLocationType As Integer
	Public Property PresetProfileType As Integer
	Public Property UseSurgeAnticipation As Boolean
	Public Property RemoteSetpointHigh As Single
	Public Property RemoteSetpointHighUnits As String
	Public Property RemoteSetpointLow As Single
	Public Property RemoteSetpointLowUnits As String
	Public Property OpenedOnLowPressure As Boolean
	Public Property OpenedOnHighPressure As Boolean
	Public Property ApplyOpenLimitToSurgeAnticipationOnly As Boolean
	Public CurveFitType As Integer 'Just flow curve
	Public NumCurveFitConsts As Integer
	''' <summary>
	''' This is declared without bounds, so it stays Nothing until it is sized with ReDim before any
	''' constant is stored.
	''' </summary>
	Private mvarCurveFitConstant() As Single

	Public ValveState As Integer

	Public CrackPressureType As Integer
	Public CrackPressure As Single
	Public CrackPressureUnits As String
	Public BackPressure As Single
	Public BackPressureUnits As String
	Public ExitTemperature As Single
	Public ExitTemperatureUnits As String

	'   mvarRestrictedArea variable is in units specified by mvarRestrictedAreaUnits
	Private mvarRestrictedArea As Single
	Private mvarRestrictedAreaUnits As String
	Private mvarUserLossValue As Single
	Private mvarBaseAreaType As Integer
	Private mvarBaseAreaValue As Single    '   variable is in units specified by mvarBaseAreaUnits
	Private mvarBaseAreaUnits As String
	Public FD As Single
	Public FL As Single
	Private mvarID As Single
	Private mvarIDUnits As String
	Public PctDependentValues As Integer
	Private mvarTransientSpecialCondition As Integer
	Private mvarLossMultipliers As RawDataSet
	Private mvarOptimizeFlag As Integer
	Private mvarNumConstraints As Integer
	Private mvarConstraintName() As String
	Public JctCostDBDesc As String
	''' <summary>
	''' When the reference density is user-specified, it goes with RefDensityUserValue and
	''' RefDensityUserUnits.
	''' </summary>
	Public RefDensityType As GlobalDeclarations.refdensityEnum
	Public RefDensityUserValue As Single
	Public RefDensityUserUnits As String
	Private mvarNumMDParameters As Integer
	Private mvarMDParameters() As Integer
	Private mvarMDStore As DynamicArray
	Public PrCrack As Single
	Public PrCrackLow As Single
	Private mvarBaseAreaSqFt As Single
	Private mvarSolverLossValue As Single
	Public PrCrackDiff As Single
	Public PrBlowdown As Single
	Public PrBlowdownDiff As Single
	Public PrOverpressure As Single
	Public PrOverpressureDiff As Single

	''' <summary>
	''' These rate arrays are declared without bounds, so each one is Nothing until it is sized.
	''' Code that loops over NumberofRateDataPoints needs them sized first.
	''' </summary>
	Public FromRatePercent() As Single
	Public ToRatePercent() As Single
	Public MaxUserOpeningRate() As Single
	Public MaxUserClosingRate() As Single
	Public NumberofRateDataPoints As Integer
	Public ApplyOpeningRate As Boolean
	Public ApplyClosingRate As Boolean
	Public ApplyOpeningRate_SurgeAnticipationOnly As Boolean

	Public RSpray As Single
	Public MDotSpray As Single
	Private mvarFlowAreaSolver As Single    '   in sq-ft
	Private OrificeFlowAreaSqFt As Single
	Private mvarFlowArea As Single    '   variable is in units specifed by mvarFlowAreaUnits
	Private mvarFlowAreaUnits As String

	Public CdADataSource As Junction_Mod.effectiveorfareaSourceEnum
	Public API526Designation As Junction_Mod.api526DesignationEnum

	'************************************************************************************************************
	'THE FOLLOWING PROPERTIES ARE COMMON TO ALL JUNCTION TYPES

	Public JctHasPipeValues As Boolean
	Public JctHasRestrictedArea As Boolean
	Public JctHasConstraints As Boolean
	Public JctHasEvents As Boolean
	Public JctHasCostData As Boolean

	Public JctSupportsSpecialCondition As Boolean
	Public JctSupportsTransientData As Boolean
	Public JctSupportsTransientDataInOutfile As Boolean
	Public JctSupportsReferencePressure As Boolean
	Public JctDirectionalType As Boolean

	Public NumTransientDataTypes As Integer
	Public NumTransientOutput As Integer

	Public JctTypeName As String
	Public JctTypeVerNum As Integer
	Public ParentJctIndex As Integer

	Public NumJctTypePipes As Integer
	Private mvarMaxNumPipes As Integer
	Public NumJctTypePopUpLines As Integer

	Private lossMultDiamUnitFactor As Single
	Private mvarLossMultiplierValue As Single
	Public RawDataSetCv As RawDataSet
	Private mvarUserCvKv_XtInfo As RawDataSet
	Public RawDataSetCvXt As RawDataSet

	Public MaxCv As Single
	Public MaxFlow As Single
	Public LastCVSolver As Single
	Private LoadFlag As Boolean
	Private mvarStoredLossValueUser As Single

	Public SteadyCV As Single 'Used as a substitute for the last value of either CV, K, or KV depending on the state of the valve.
	Public SteadyKV As Single
	Public SteadyK As Single

	Public TransientExists As Boolean
	Public TransientExistsOpening As Boolean
	Public TransientExistsClosing As Boolean

	Public AbsoluteTime As Integer
	Public LossAreaMultiplier As Single


	Public OutputVolFlowAcc As Single
	Public OutputMassFlowAcc As Single

	Public DPValve As Single
	Public RDSetIndexCV As Integer
	Public FactorCvDP As Single
	Public StartIndex As Integer
	Public TransientStartTime As Single
	Friend InternalBalancedRelaxation As Single

	'Variables Storing Data Descriptors and option lists for each property
	Private mvarNumPropDefs As Integer
	Private mvarPropDefString() As String
	Private mvarPropDefStatus() As Integer
	Private mvarDataOrigin() As String
	Private mvarDataOriginDisplay() As String

	''' <summary>
	''' This dictionary is declared without New, so it is Nothing until an instance is assigned, and
	''' a lookup before that would fail.
	''' </summary>
	Private mvarSpecialConditionOptions As Dictionary(Of GlobalDeclarations.SpecCondEnum, String)


	'Returns the unit family that matches the selected flow type.
	Private Function GetFlowUnitFamily() As Integer
		' The three checks are independent Ifs and not ElseIf, but the FlowType values are
		' exclusive, so at most one assignment runs. For example, FlowType = 2 returns the
		' volumetric flow family. If FlowType is anything else, nothing is assigned and the
		' function returns the Integer default of 0.
		If FlowType = 0 Then GetFlowUnitFamily = UnitFamilies.FlowMass
		If FlowType = 1 Then GetFlowUnitFamily = UnitFamilies.Flux
		If FlowType = 2 Then GetFlowUnitFamily = UnitFamilies.FlowVol
	End Function

	'Returns the unit family that matches the selected pressure type.
	Private Function GetPressureUnitFamily() As Integer
		' The Balanced check only happens for PressureType 1. For example, PressureType = 1 with
		' Balanced = False gives PressureSealed, while PressureType = 0 or 2 gives
		' PressureAbsolute whatever Balanced holds.
		If PressureType = 1 Then
			If (Balanced = True) Then
				GetPressureUnitFamily = UnitFamilies.PressureSG
			Else
				GetPressureUnitFamily = UnitFamilies.PressureSealed
			End If
		Else
			' Every PressureType other than 1, including negative or out-of-range values, falls
			' through to the absolute family, so this function always returns a family.
			GetPressureUnitFamily = UnitFamilies.PressureAbsolute
		End If
	End Function


End Class

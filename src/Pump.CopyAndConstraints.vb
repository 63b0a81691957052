' Copies one pump's settings into another and maintains this pump's configuration list,
' constraint-name list and pipe-connection check. CopyJctTypeFrom has two paths. A negative
' CopyLevel copies only one configuration's curve constants along with the unit and reference
' settings. Otherwise it makes a full copy: it sets scalar fields, rebuilds the configurations
' through a BuildData/ParseData round trip, re-adds seal drags, and copies motor, VFD, transient
' and four-quadrant data. It then refreshes control settings and solver variables. ClearConfigs
' must run before configurations are re-added so each raw-data file reference is released before a
' new one is registered. Constraint names and configurations both sit in 1-based arrays whose
' counts live in mvarNumConstraints and mvarNumConfigs.
Option Strict Off
Option Explicit On
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraEditors
Imports System.Math

Partial Class Pump


	''' <summary>
	''' Acts only when OtherJct.JctType is 17; any other type leaves this pump untouched. CopyLevel
	''' 0, the default, or any positive value takes the full-copy path. A negative value such as -3
	''' copies only the curve constants of configuration 3.
	''' </summary>
	Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon, Optional ByVal CopyLevel As Integer = 0)
		' In EXE_Mode a failing statement is skipped and the copy carries on with later fields;
		' otherwise errors reach the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim ConfigData As String
		Dim ConfigIndex, OtherConfigIndex, RefResult, ParseStatus As Integer

		If OtherJct.JctType = 17 Then
			Dim j As Integer
			Dim SavedLoadFlag As Boolean = LoadFlag
			' LoadFlag is held True during the copy. The caller's value is restored on both exit
			' paths, the early Exit Sub and the end of the full copy.
			LoadFlag = True
			Dim OtherPump As Pump = OtherJct.JPump

			'Negative copy level copies only the curve constants of one configuration
			If CopyLevel < 0 Then
				' Example: CopyLevel -2 gives ConfigIndex 2; if this pump has only one
				' configuration, nothing is copied but LoadFlag is still restored.
				ConfigIndex = -CopyLevel
				If Not (ConfigIndex > NumConfigs) Then
					' The source configuration is found by raw-data file name, not by position, so
					' a matching file at a different index in the other pump is still used. A
					' result of 0 or less means no match and no change.
					OtherConfigIndex = OtherJct.GetRawDataConfigIndex(mvarPumpConfig(ConfigIndex).RawDataFileName)
					If OtherConfigIndex > 0 Then
						PressureType = OtherPump.PressureType
						PressureUnits = OtherPump.PressureUnits
						FlowType = OtherPump.FlowType
						FlowUnits = OtherPump.FlowUnits
						PowerType = OtherPump.PowerType
						PowerUnits = OtherPump.PowerUnits
						mvarPumpConfig(ConfigIndex).CopyCurveConstantsFrom(OtherJct, OtherConfigIndex)
						RefDensityType = OtherPump.RefDensityType
						RefDensityUserValue = OtherPump.RefDensityUserValue
						RefDensityUserUnits = OtherPump.RefDensityUserUnits
						RefInletConditionsType = OtherPump.RefInletConditionsType
						RefInletPressure = OtherPump.RefInletPressure
						RefInletPressureUnits = OtherPump.RefInletPressureUnits
						RefInletTemperature = OtherPump.RefInletTemperature
						RefInletTemperatureUnits = OtherPump.RefInletTemperatureUnits
					End If
				End If
				LoadFlag = SavedLoadFlag
				Exit Sub
			End If

			' Full copy: every assignment below takes the other pump's current value.
			PumpCategory = OtherPump.PumpCategory
			PumpType = OtherPump.PumpType
			UpstreamJctForTakeoffCalcs = OtherPump.UpstreamJctForTakeoffCalcs
			DownstreamJctForTakeoffCalcs = OtherPump.DownstreamJctForTakeoffCalcs
			DesignFlowHeadUnits = OtherPump.DesignFlowHeadUnits
			DesignFlowHead = OtherPump.DesignFlowHead
			Stagnation = OtherPump.Stagnation
			SlurryFlowType = OtherPump.SlurryFlowType
			SlurryDerateMethod = OtherPump.SlurryDerateMethod
			SlurryDeratePercentFines = OtherPump.SlurryDeratePercentFines
			SlurryDerateImpellerLink = OtherPump.SlurryDerateImpellerLink
			SlurryDerateImpellerSize = OtherPump.SlurryDerateImpellerSize
			SlurryDerateImpellerSizeUnits = OtherPump.SlurryDerateImpellerSizeUnits
			SlurryEffDeratingType = OtherPump.SlurryEffDeratingType
			SlurryEffDeratingValue = OtherPump.SlurryEffDeratingValue
			UserPumpCH = OtherPump.UserPumpCH
			UserPumpCQ = OtherPump.UserPumpCQ
			UserPumpCE = OtherPump.UserPumpCE
			PressureType = OtherPump.PressureType
			PressureUnits = OtherPump.PressureUnits
			FlowType = OtherPump.FlowType
			FlowUnits = OtherPump.FlowUnits
			PowerType = OtherPump.PowerType
			PowerUnits = OtherPump.PowerUnits

			'Copy the configurations
			ClearConfigs()
			' ClearConfigs has just released this pump's raw-data references and reset
			' CurrentConfig to 0, so the source's current index is taken afterwards.
			CurrentConfig = OtherPump.CurrentConfig
			For j = 1 To OtherPump.NumConfigs
				' Each configuration is serialized by the source and parsed into a freshly added
				' one. Parsing into index j assumes each AddPumpConfig call fills the next slot
				' after ClearConfigs emptied the list.
				ConfigData = OtherPump.PumpConfig(j).BuildData(9999)
				AddPumpConfig()
				mvarPumpConfig(j).ParseData(ConfigData, 2, 0, JctTypeVerNum, ParseStatus)
				' A copied file is registered against this pump's parent junction only when the
				' pump has one (ParentJctIndex > 0). If registration returns 0, the
				' configuration's file name becomes "None".
				If Not EmptyString(mvarPumpConfig(j).RawDataFileName) And ParentJctIndex > 0 Then
					RefResult = RawDataManager.AddRawDataReference(mvarPumpConfig(j).RawDataFileName, JctObj(ParentJctIndex).Number, ScenarioMgr.CurrentNumber, 1)
					If RefResult = 0 Then
						mvarPumpConfig(j).RawDataFileName = "None"
					End If
				End If
			Next j

			RefDensityType = OtherPump.RefDensityType
			RefDensityUserValue = OtherPump.RefDensityUserValue
			RefDensityUserUnits = OtherPump.RefDensityUserUnits
			RefInletConditionsType = OtherPump.RefInletConditionsType
			RefInletPressure = OtherPump.RefInletPressure
			RefInletPressureUnits = OtherPump.RefInletPressureUnits
			RefInletTemperature = OtherPump.RefInletTemperature
			RefInletTemperatureUnits = OtherPump.RefInletTemperatureUnits
			Speed = OtherPump.Speed
			PumpState = OtherPump.PumpState
			ImpellerData = OtherPump.ImpellerData
			IntegralCheckValve = OtherPump.IntegralCheckValve

			'Copy the seal drags
			CurrentSealDrag = OtherPump.CurrentSealDrag
			' Resetting the count to 0 makes AddSealDrag refill from index 1; each drag value is
			' narrowed to Single by CSng.
			NumSealDrags = 0
			Dim DragName As String
			Dim DragValue As Single
			Dim DragUnits As String
			For j = 1 To OtherPump.NumSealDrags
				DragName = OtherPump.SealDragName(j)
				DragValue = CSng(OtherPump.SealDrag(j))
				DragUnits = OtherPump.SealDragUnits(j)
				AddSealDrag(DragName, DragValue, DragUnits)
			Next j

			ShaftSize = OtherPump.ShaftSize
			ShaftSizeUnits = OtherPump.ShaftSizeUnits
			MaxImpellerDia = OtherPump.MaxImpellerDia
			MinImpellerDia = OtherPump.MinImpellerDia
			MaxMinImpellerDiaUnits = OtherPump.MaxMinImpellerDiaUnits
			ControlType = OtherPump.ControlType
			ControlValue = OtherPump.ControlValue
			ControlUnits = OtherPump.ControlUnits
			ControlIfExceeded = OtherPump.ControlIfExceeded
			ControlPressureStagnation = OtherPump.ControlPressureStagnation
			RemoteJct = OtherPump.RemoteJct
			RemoteJctInOut = OtherPump.RemoteJctInOut
			ViscosityCorrection = OtherPump.ViscosityCorrection
			MaxEfficiencyType = OtherPump.MaxEfficiencyType
			MaxEfficiencyFlow = OtherPump.MaxEfficiencyFlow
			MaxEfficiencyFlowUnits = OtherPump.MaxEfficiencyFlowUnits
			RatedPumpSpeedRPM = OtherPump.RatedPumpSpeedRPM
			ThermalEffType = OtherPump.ThermalEffType
			ThermalPercentage = OtherPump.ThermalPercentage
			ThermalPercentageUnits = OtherPump.ThermalPercentageUnits
			NumPumps = OtherPump.NumPumps
			' Optimization data is copied through a dedicated routine from the same source pump as
			' OtherPump.
			CopyOptimizationData(OtherJct.JPump)
			NPSHRefElevation = OtherPump.NPSHRefElevation
			NominalEfficiency = OtherPump.NominalEfficiency
			NominalEfficiencyUnits = OtherPump.NominalEfficiencyUnits
			NominalNPSH = OtherPump.NominalNPSH
			NominalNPSHUnits = OtherPump.NominalNPSHUnits
			' The best-efficiency flow is written to its backing field, not through a property.
			mvarBEP_Flow = OtherPump.BEP_Flow

			'Copy the motor and VFD efficiency data
			ClearAllMotorAndVFDEffData(False)
			' Existing motor and VFD efficiency data is cleared just above, so these copies start
			' from empty tables.
			mvarMotorEfficiency.CopyMeFrom(OtherPump.MotorEfficiency)
			mvarVFDEfficiency.CopyMeFrom(OtherPump.VFDEfficiency)

			'Copy the transient data
			PctDependentValues = OtherPump.PctDependentValues
			TransientSpecialCondition = OtherPump.TransientSpecialCondition
			RepeatTransient(0) = OtherPump.RepeatTransient(0)
			RepeatTransient(1) = OtherPump.RepeatTransient(1)
			AbsoluteTime = OtherPump.AbsoluteTime
			' Both event slots, 0 and 1, are copied; each slot's transient data is cleared before
			' its copy.
			For j = 0 To 1
				mvarEventParameter(j) = OtherPump.EventParameter(j)
				mvarEventOperator(j) = OtherPump.EventOperator(j)
				mvarEventValue(j) = OtherPump.EventValue(j)
				mvarEventValueUnits(j) = OtherPump.EventValueUnits(j)
				mvarEventFirstLocation(j) = OtherPump.EventFirstLocation(j)
				mvarEventFirstObject(j) = OtherPump.EventFirstObject(j)
				mvarEventSecondLocation(j) = OtherPump.EventSecondLocation(j)
				mvarEventSecondObject(j) = OtherPump.EventSecondObject(j)
				ClearAllTransientData(j, False)
				mvarTransientData(j).CopyMeFrom(OtherPump.TransientData(j))
			Next j

			SubmergedPump = OtherPump.SubmergedPump
			SubmergedPumpSurfaceType = OtherPump.SubmergedPumpSurfaceType
			SubmergedPumpPressure = OtherPump.SubmergedPumpPressure
			SubmergedPumpPressureUnits = OtherPump.SubmergedPumpPressureUnits
			SubmergedPumpDepth = OtherPump.SubmergedPumpDepth
			SubmergedPumpDepthUnits = OtherPump.SubmergedPumpDepthUnits
			SubmergedPumpTemperature = OtherPump.SubmergedPumpTemperature
			SubmergedPumpTemperatureUnits = OtherPump.SubmergedPumpTemperatureUnits
			MinPumpSpeed = OtherPump.MinPumpSpeed
			PipingGroup = OtherPump.PipingGroup
			Periodic = OtherPump.Periodic
			ChoppedSine = OtherPump.ChoppedSine
			Frequency = OtherPump.Frequency
			Amplitude = OtherPump.Amplitude
			AmplitudeUnits = OtherPump.AmplitudeUnits
			TransientModel = OtherPump.TransientModel
			Inertia = OtherPump.Inertia
			InertiaUnits = OtherPump.InertiaUnits
			RatedSpeed = OtherPump.RatedSpeed
			FourQuadSource = OtherPump.FourQuadSource
			NumAngleIncr = OtherPump.NumAngleIncr
			FourQuadDataAngleType = OtherPump.FourQuadDataAngleType
			FourQuadData.CopyMeFrom(OtherPump.FourQuadData)
			FourQuadRatedConditions = OtherPump.FourQuadRatedConditions
			FourQuadAutomaticSelection = OtherPump.FourQuadAutomaticSelection
			CloseVelocity = OtherPump.CloseVelocity
			CloseVelocityUnits = OtherPump.CloseVelocityUnits
			DeltaPressureType = OtherPump.DeltaPressureType
			DeltaPressure = OtherPump.DeltaPressure
			DeltaPressureUnits = OtherPump.DeltaPressureUnits
			BackwardsRotationAllowed = OtherPump.BackwardsRotationAllowed
			InertiaEstimate_RatedSpeed = OtherPump.InertiaEstimate_RatedSpeed
			InertiaEstimate_RatedHead = OtherPump.InertiaEstimate_RatedHead
			InertiaEstimate_RatedHeadUnits = OtherPump.InertiaEstimate_RatedHeadUnits
			InertiaEstimate_RatedFlow = OtherPump.InertiaEstimate_RatedFlow
			InertiaEstimate_RatedFlowUnits = OtherPump.InertiaEstimate_RatedFlowUnits
			InertiaEstimate_RatedEff = OtherPump.InertiaEstimate_RatedEff
			InertiaEstimate_RatedEffUnits = OtherPump.InertiaEstimate_RatedEffUnits
			InertiaEstimate_FluidDensity = OtherPump.InertiaEstimate_FluidDensity
			InertiaEstimate_FluidDensityUnits = OtherPump.InertiaEstimate_FluidDensityUnits
			InertiaEstimate_UseSystemProperties = OtherPump.InertiaEstimate_UseSystemProperties
			CalcPDAccHead = OtherPump.CalcPDAccHead
			PDAccHead_PumpType = OtherPump.PDAccHead_PumpType
			PDAccHead_C = OtherPump.PDAccHead_C
			PDAccHead_FluidType = OtherPump.PDAccHead_FluidType
			PDAccHead_K = OtherPump.PDAccHead_K
			PDAccHead_SpeedRPM = OtherPump.PDAccHead_SpeedRPM
			ReverseFlowAllowed = OtherPump.ReverseFlowAllowed
			RotationalInertiaType = OtherPump.RotationalInertiaType
			PD_FlowrateType = OtherPump.PD_FlowrateType
			PD_NumHeads = OtherPump.PD_NumHeads
			PD_SpeedRPM = OtherPump.PD_SpeedRPM
			PAT_CurveKnown = OtherPump.PAT_CurveKnown
			PAT_MinFlowrate = OtherPump.PAT_MinFlowrate
			PAT_MinFlowrateUnits = OtherPump.PAT_MinFlowrateUnits
			PAT_PumpSpeed = OtherPump.PAT_PumpSpeed
			PAT_TurbineSpeed = OtherPump.PAT_TurbineSpeed
			InertiaEstimate_FlowType = OtherPump.InertiaEstimate_FlowType
			InertiaEstimate_PressType = OtherPump.InertiaEstimate_PressType
			InertiaEstimate_isCustom = OtherPump.InertiaEstimate_isCustom
			InertiaEstimate_NumStages = OtherPump.InertiaEstimate_NumStages
			InertiaEstimate_ImpellerMax = OtherPump.InertiaEstimate_ImpellerMax
			InertiaEstimate_ImpellerActual = OtherPump.InertiaEstimate_ImpellerActual
			InertiaEstimate_ImpellerUnits = OtherPump.InertiaEstimate_ImpellerUnits
			FourQuadEntry_TransformType = OtherPump.FourQuadEntry_TransformType
			FourQuadEntry_TransformFlowType = OtherPump.FourQuadEntry_TransformFlowType
			FourQuadEntry_TransformFlow = OtherPump.FourQuadEntry_TransformFlow
			FourQuadEntry_TransformPressureType = OtherPump.FourQuadEntry_TransformPressureType
			FourQuadEntry_TransformPressure = OtherPump.FourQuadEntry_TransformPressure
			FourQuadEntry_TransformTestedOP = OtherPump.FourQuadEntry_TransformTestedOP
			PD_CylindersAreDoubleActing = OtherPump.PD_CylindersAreDoubleActing
			PD_CylinderArrangement = OtherPump.PD_CylinderArrangement
			PD_Bore = OtherPump.PD_Bore
			PD_BoreUnits = OtherPump.PD_BoreUnits
			PD_Stroke = OtherPump.PD_Stroke
			PD_StrokeUnits = OtherPump.PD_StrokeUnits
			PD_RodLength = OtherPump.PD_RodLength
			PD_RodLengthUnits = OtherPump.PD_RodLengthUnits
			PD_RodDiameter = OtherPump.PD_RodDiameter
			PD_RodDiameterUnits = OtherPump.PD_RodDiameterUnits
			PD_ClearanceVolume = OtherPump.PD_ClearanceVolume
			PD_ClearanceVolumeUnits = OtherPump.PD_ClearanceVolumeUnits
			PD_CrankEndClearanceVolume = OtherPump.PD_CrankEndClearanceVolume
			PD_CrankEndClearanceVolumeUnits = OtherPump.PD_CrankEndClearanceVolumeUnits
			SuctionValve_OpeningAngle = OtherPump.SuctionValve_OpeningAngle
			SuctionValve_ClosingAngle = OtherPump.SuctionValve_ClosingAngle
			DischargeValve_OpeningAngle = OtherPump.DischargeValve_OpeningAngle
			DischargeValve_ClosingAngle = OtherPump.DischargeValve_ClosingAngle
			PD_InitialCrankAngleOffset = OtherPump.PD_InitialCrankAngleOffset
			StartupSpeedType = OtherPump.StartupSpeedType
			SynchronousMotorSpeedRPM = OtherPump.SynchronousMotorSpeedRPM
			' Only the local reference is dropped; the source pump object itself is left as it
			' was.
			OtherPump = Nothing

			' LoadFlag is forced False while control settings and solver variables are refreshed
			' from the copied values, then the caller's value is restored.
			LoadFlag = False
			UpdateControlSettings()
			InitializeSolverVariables(True)
			LoadFlag = SavedLoadFlag
		End If
	End Sub


	''' <summary>
	''' Returns the stored element at Index; Index is used as given, with no range check here.
	''' </summary>
	Public Property FB(ByVal Index As Integer) As Double
		Get
			FB = mvarFB(Index)
		End Get
		Set(ByVal Value As Double)
		End Set
	End Property

	''' <summary>
	''' Returns the stored element at Index, the same way FB does.
	''' </summary>
	Public Property FH(ByVal Index As Integer) As Double
		Get
			FH = mvarFH(Index)
		End Get
		Set(ByVal Value As Double)
		End Set
	End Property


	''' <summary>
	''' Discards all constraint names; the array is reallocated with slots 0 and 1 and the count is
	''' zero.
	''' </summary>
	Public Sub ClearConstraints()
		mvarNumConstraints = 0
		ReDim mvarConstraintName(1)
	End Sub

	''' <summary>
	''' Walks the configurations from last to first. For each one with a raw-data file name, it
	''' removes the reference held for this pump's parent junction in the current scenario, then
	''' drops the configuration object.
	''' </summary>
	Public Sub ClearConfigs()
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim I As Integer

		For I = mvarNumConfigs To 1 Step -1
			With mvarPumpConfig(I)
				' References are released only when the pump has a parent junction, matching the
				' condition under which CopyJctTypeFrom registers them.
				If (Not EmptyString(.RawDataFileName)) And (ParentJctIndex > 0) Then
					RawDataManager.RemoveRawDataReference(.RawDataFileName, JctObj(ParentJctIndex).Number, ScenarioMgr.CurrentNumber)
				End If
			End With
			mvarPumpConfig(I) = Nothing
		Next I

		' Afterwards the count and the current configuration are both 0, and the array keeps slots
		' 0 and 1 ready for later appends.
		CurrentConfig = 0
		mvarNumConfigs = 0
		ReDim mvarPumpConfig(1)
	End Sub


	Public Sub AddConstraint(ByRef Name As String)
		If EXE_Mode Then
			On Error Resume Next
		End If

        ' Nothing or an empty name is ignored and the count is unchanged; duplicates are not
        ' checked.
        If String.IsNullOrEmpty(Name) Then
            Exit Sub
        End If

		'9/8/2004
		mvarNumConstraints = mvarNumConstraints + 1
		ReDim Preserve mvarConstraintName(mvarNumConstraints)
		mvarConstraintName(mvarNumConstraints) = Name.Trim()
	End Sub

	Public Sub DeleteConstraint(ByRef Index As Integer)
		If EXE_Mode Then
			On Error Resume Next
		End If

		' Deletes by moving the last name into the freed slot and shrinking by one, so order is
		' not kept. Example: A, B, C with Index 1 becomes C, B. Index is expected within 1 to the
		' current count.
		mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
		mvarNumConstraints = mvarNumConstraints - 1
		If mvarNumConstraints > 0 Then
			ReDim Preserve mvarConstraintName(mvarNumConstraints)
		Else
			' When the last name is removed, the array is reset to the same two-slot shape
			' ClearConstraints leaves.
			ReDim mvarConstraintName(1)
		End If
	End Sub

	''' <summary>
	''' Returns the stored element at Index, used as given.
	''' </summary>
	Public Property ConstantFullSpeed(ByVal Index As Integer) As Single
		Get
			ConstantFullSpeed = mvarConstantFullSpeed(Index)
		End Get
		Set(ByVal Value As Single)
		End Set
	End Property


	''' <summary>
	''' A submerged pump needs exactly one pipe, with a negative number in slot 1. Any other pump
	''' needs exactly two pipes whose numbers have opposite signs. Example: -5 and 7 give Sign sum
	''' -1 + 1 = 0 and pass; 3 and 8 give 2 and fail.
	''' </summary>
	Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
		Dim ret As Boolean

		'Check to see if the number of connections are correct for the pump type
		'Also check to see that they are in the correct order (inlet first)
		'There must be an inlet
		ret = True

		If SubmergedPump <> LibEnum_SubmergedPumpEnum.NotSet Then
			If Parent.NumberOfPipes <> 1 Then
				ret = False
			End If
			' A positive first pipe number fails here; a zero fails at the shared check below, so
			' only a negative number passes.
			If Parent.PipeNumber(1) > 0 Then
				ret = False
			End If
		Else
			If Parent.NumberOfPipes <> 2 Then
				ret = False
			End If
			If Sign(Parent.PipeNumber(1)) + Sign(Parent.PipeNumber(2)) <> 0 Then
				ret = False
			End If
		End If

		' Applies to both layouts: a zero in slot 1 always marks the connections bad.
		If Parent.PipeNumber(1) = 0 Then
			ret = False
		End If

		'Nocheck added 8/20/99
		'This shouldn't happen, but if it does, fix it
		If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes

		'Record the property defintion status
		mvarNumPropDefs = mvarNumPropDefs + 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
		If ret Then
			mvarPropDefStatus(mvarNumPropDefs) = LibEnum_PropertyValidityEnum.cPropDefOK
		Else
			mvarPropDefStatus(mvarNumPropDefs) = LibEnum_PropertyValidityEnum.cPropDefBad
		End If

		JctConnectionsOK = ret
	End Function

End Class

' Copies check-valve settings from another junction, checks that the valve is connected and fully
' specified, and passes a single loss value between this valve and a solver. CopyJctTypeFrom
' copies either a small curve-fit and units subset or the full valve definition, and the full copy
' calls CopyOptimizationData to rebuild constraints. JctConnectionsOK and JctPropertiesOK share
' one running list: each check adds a label to mvarPropDefString and a 1 (pass) or 0 (fail) to
' mvarPropDefStatus at the next mvarNumPropDefs slot. For the solver,
' TransferXTSAndGSCValuesToSolver stores a value, GetSolverValueInUserUnits reads it back, and
' TransferSolverValuesToUser either swaps it into LossValueUser or restores the saved user value.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class CheckValve

#Region "Variables"

	'Variables used internally for calculations

	' --- Variables for INS purposes

#End Region

#Region "Copy Data"
	''' <summary>
	''' Copies only when the other junction's JctType is 10; any other type copies nothing but still
	''' reaches CalcBaseArea. LoadFlag is held True while properties are assigned, set False for
	''' CalcBaseArea, and then restored to the caller's value.
	''' </summary>
	Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon, Optional ByRef CopyLevel As Integer = 0)
		Dim i As Integer
		Dim SaveLoadFlag As Boolean
		Dim OtherChkVlv As CodeBase.CheckValve

		' Errors are ignored only in EXE_Mode, so one failing assignment does not stop the rest of
		' the copy; outside that mode, errors propagate.
		If EXE_Mode Then On Error Resume Next

		SaveLoadFlag = LoadFlag
		LoadFlag = True
		With OtherJct
			If .JctType = 10 Then
				OtherChkVlv = .JCheckValve
				' CopyLevel 6 copies only the pressure and flow units, the curve fit and the
				' reference density. It restores LoadFlag and returns early, so CalcBaseArea is
				' skipped and LossType, ValveState and the inertia data stay as they were.
				If CopyLevel = 6 Then
					PressureType = OtherChkVlv.PressureType
					PressureUnits = OtherChkVlv.PressureUnits
					FlowType = OtherChkVlv.FlowType
					FlowUnits = OtherChkVlv.FlowUnits
					MaxGraphX = OtherChkVlv.MaxGraphX
					CurveFitType = OtherChkVlv.CurveFitType
					' The count is copied before the loop so the loop uses the source's count.
					' With a count of 0 the loop does not run, and any local constants past the
					' count keep their old values.
					NumCurveFitConsts = OtherChkVlv.NumCurveFitConsts
					For i = 0 To NumCurveFitConsts - 1
						' Writes the backing array directly, one index at a time, instead of
						' assigning the array as a whole.
						mvarCurveFitConstant(i) = OtherChkVlv.CurveFitConstant(i)
					Next i
					RefDensityType = OtherChkVlv.RefDensityType
					RefDensityUserValue = OtherChkVlv.RefDensityUserValue
					RefDensityUserUnits = OtherChkVlv.RefDensityUserUnits
					LoadFlag = SaveLoadFlag
					Exit Sub
				Else
					ValveInertiaModel = OtherChkVlv.ValveInertiaModel
					LossType = OtherChkVlv.LossType
					PressureType = OtherChkVlv.PressureType
					PressureUnits = OtherChkVlv.PressureUnits
					FlowType = OtherChkVlv.FlowType
					FlowUnits = OtherChkVlv.FlowUnits
					MaxGraphX = OtherChkVlv.MaxGraphX
					CurveFitType = OtherChkVlv.CurveFitType
					NumCurveFitConsts = OtherChkVlv.NumCurveFitConsts
					For i = 0 To NumCurveFitConsts - 1
						mvarCurveFitConstant(i) = OtherChkVlv.CurveFitConstant(i)
					Next i
					RefDensityType = OtherChkVlv.RefDensityType
					RefDensityUserValue = OtherChkVlv.RefDensityUserValue
					RefDensityUserUnits = OtherChkVlv.RefDensityUserUnits
					ValveState = OtherChkVlv.ValveState
					RestrictedArea = OtherChkVlv.RestrictedArea
					RestrictedAreaUnits = OtherChkVlv.RestrictedAreaUnits
					LossValueUser = OtherChkVlv.LossValueUser
					BaseAreaType = OtherChkVlv.BaseAreaType
					BaseAreaValue = OtherChkVlv.BaseAreaValue
					BaseAreaUnits = OtherChkVlv.BaseAreaUnits
					' The existing multipliers are cleared before the source's set is loaded
					' through CopyMeFrom.
					ClearAllLossMultipliers(False)
					mvarLossMultipliers.CopyMeFrom(OtherChkVlv.LossMultipliers)
					' Called after the multipliers arrive, so it works on the copied set rather
					' than the old one.
					SetLossMultDiamUnitFactor()
					' Passes the same source valve that OtherChkVlv refers to; this replaces the
					' constraint list with the source's list.
					CopyOptimizationData(OtherJct.JCheckValve)
					DeltaPressureType = OtherChkVlv.DeltaPressureType
					DeltaPressure = OtherChkVlv.DeltaPressure
					DeltaPressureUnits = OtherChkVlv.DeltaPressureUnits
					FD = OtherChkVlv.FD
					FL = OtherChkVlv.FL
					ID = OtherChkVlv.ID
					IDUnits = OtherChkVlv.IDUnits
					PctDependentValues = OtherChkVlv.PctDependentValues
					TransientSpecialCondition = OtherChkVlv.TransientSpecialCondition
					' Transient data sets 0 and 1 are each cleared and then refilled from the
					' matching index on the source.
					ClearAllTransientData(0, False)
					TransientData(0).CopyMeFrom(OtherChkVlv.TransientData(0))
					ClearAllTransientData(1, False)
					TransientData(1).CopyMeFrom(OtherChkVlv.TransientData(1))

					CloseVelocity = OtherChkVlv.CloseVelocity
					CloseVelocityUnits = OtherChkVlv.CloseVelocityUnits
					DiskInertiaUser = OtherChkVlv.DiskInertiaUser
					DiskInertiaUserUnits = OtherChkVlv.DiskInertiaUserUnits
					LengthToCGUser = OtherChkVlv.LengthToCGUser
					LengthToCGUserUnits = OtherChkVlv.LengthToCGUserUnits
					DiskAreaUser = OtherChkVlv.DiskAreaUser
					DiskAreaUserUnits = OtherChkVlv.DiskAreaUserUnits
					DiskWeightUser = OtherChkVlv.DiskWeightUser
					DiskWeightUserUnits = OtherChkVlv.DiskWeightUserUnits
					SpringConstantUser = OtherChkVlv.SpringConstantUser
					SpringConstantUserUnits = OtherChkVlv.SpringConstantUserUnits
					ValveClosedTorqueUser = OtherChkVlv.ValveClosedTorqueUser
					ValveClosedTorqueUserUnits = OtherChkVlv.ValveClosedTorqueUserUnits
					ThetaMin = OtherChkVlv.ThetaMin
					ThetaMax = OtherChkVlv.ThetaMax
					PerformanceDataType = OtherChkVlv.PerformanceDataType
					DynamicPerformanceDataSource = OtherChkVlv.DynamicPerformanceDataSource
					MinFullOpenVelocityUser = OtherChkVlv.MinFullOpenVelocityUser
					MinFullOpenVelocityUserUnits = OtherChkVlv.MinFullOpenVelocityUserUnits
					ValveOrientationType = OtherChkVlv.ValveOrientationType

					ValveOrientationAngle = OtherChkVlv.ValveOrientationAngle
					LeverCGLocationUser = OtherChkVlv.LeverCGLocationUser
					LeverCGLocationUserUnits = OtherChkVlv.LeverCGLocationUserUnits
					LeverTotalWeightUser = OtherChkVlv.LeverTotalWeightUser
					LeverTotalWeightUserUnits = OtherChkVlv.LeverTotalWeightUserUnits
					LeverTotalInertiaUser = OtherChkVlv.LeverTotalInertiaUser
					LeverTotalInertiaUserUnits = OtherChkVlv.LeverTotalInertiaUserUnits
					LeverAngle = OtherChkVlv.LeverAngle

					' Both Cv curves (versus angle and versus translation) are cleared together
					' before each is copied from the source.
					ClearAllValveCvData(False)
					mvarValveLossVsTheta.CopyMeFrom(OtherChkVlv.ValveLossVsTheta)
					mvarValveLossVsTranslation.CopyMeFrom(OtherChkVlv.ValveLossVsTranslation)
					DiskWeightUser_Trans = OtherChkVlv.DiskWeightUser_Trans
					DiskWeightUserUnits_Trans = OtherChkVlv.DiskWeightUserUnits_Trans
					DiskAreaUser_Trans = OtherChkVlv.DiskAreaUser_Trans
					DiskAreaUserUnits_Trans = OtherChkVlv.DiskAreaUserUnits_Trans
					MaxTravelLengthUser = OtherChkVlv.MaxTravelLengthUser
					MaxTravelLengthUserUnits = OtherChkVlv.MaxTravelLengthUserUnits
					SpringConstantUser_Trans = OtherChkVlv.SpringConstantUser_Trans
					SpringConstantUserUnits_Trans = OtherChkVlv.SpringConstantUserUnits_Trans
					ValveClosedForceUser = OtherChkVlv.ValveClosedForceUser
					ValveClosedForceUserUnits = OtherChkVlv.ValveClosedForceUserUnits
					FluidMassType = OtherChkVlv.FluidMassType
					FluidMassUser = OtherChkVlv.FluidMassUser
					FluidMassUserUnits = OtherChkVlv.FluidMassUserUnits
					AllowOpenInTransient = OtherChkVlv.AllowOpenInTransient

					DecelMaxGraphX = OtherChkVlv.DecelMaxGraphX
					DecelCurveFitType = OtherChkVlv.DecelCurveFitType
					' As with the main curve fit, the count is set first so the loop below copies
					' exactly that many deceleration constants.
					DecelNumCurveFitConsts = OtherChkVlv.DecelNumCurveFitConsts
					DecelWindowSize = OtherChkVlv.DecelWindowSize
					For i = 0 To DecelNumCurveFitConsts - 1
						mvarDecelCurveFitConstant(i) = OtherChkVlv.DecelCurveFitConstant(i)
					Next i
					mvarDecelUserRawData.CopyMeFrom(OtherChkVlv.DecelUserRawData)
				End If
			End If
		End With
		' Runs after every field is in place, so the base area is recalculated from the copied
		' values; LoadFlag is False only for this call.
		LoadFlag = False
		CalcBaseArea()
		LoadFlag = SaveLoadFlag
	End Sub
	''' <summary>
	''' Get returns the stored RawDataSet held in mvarValveLossVsTheta, and Set replaces it.
	''' JctPropertiesOK reads its NumDataPoints.
	''' </summary>
	Public Property ValveLossVsTheta() As RawDataSet
		Get
			ValveLossVsTheta = mvarValveLossVsTheta
		End Get
		Set(ByVal Value As RawDataSet)
			mvarValveLossVsTheta = Value
		End Set
	End Property
	''' <summary>
	''' Same pattern as ValveLossVsTheta, for the translating-disk Cv data that JctPropertiesOK
	''' checks.
	''' </summary>
	Public Property ValveLossVsTranslation() As RawDataSet
		Get
			ValveLossVsTranslation = mvarValveLossVsTranslation
		End Get
		Set(ByVal Value As RawDataSet)
			mvarValveLossVsTranslation = Value
		End Set
	End Property
	''' <summary>
	''' Rebuilds the optimization setup from the other valve. Constraints are cleared first, the
	''' flag is copied, and each constraint is re-added by name, so a source with zero constraints
	''' leaves this valve with none.
	''' </summary>
	Public Sub CopyOptimizationData(ByRef OtherCheckVlv As CodeBase.CheckValve)
		Dim tempName As String
		Dim NumConst As Integer
		Dim i As Integer

		If EXE_Mode Then On Error Resume Next
		With OtherCheckVlv
			ClearConstraints()
			mvarOptimizeFlag = .OptimizeFlag
			NumConst = .NumConstraints
			' Constraint names are read with 1-based indexes, from 1 to NumConstraints.
			For i = 1 To NumConst
				tempName = .ConstraintName(i)
				AddConstraint(tempName)
			Next i
		End With
	End Sub
#End Region

#Region "Check Status"
	'Checks for correct number of pipes attached to the junction
	Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
		' The result starts True and any failed rule makes it False. There must be exactly two
		' pipes, the two pipe numbers must have opposite signs, and the first must not be zero.
		JctConnectionsOK = True
		If Not Parent.NumberOfPipes = 2 Then JctConnectionsOK = False
		' Signs must cancel. For example, pipes 3 and -5 give 1 + (-1) = 0 and pass, while 3 and 5
		' give 2 and fail. A zero second pipe with a nonzero first gives ±1 and fails.
		If (Sign(Parent.PipeNumber(1)) + Sign(Parent.PipeNumber(2))) <> 0 Then JctConnectionsOK = False
		' Catches the case where both numbers are 0, which passes the sign test because 0 + 0 = 0.
		If Parent.PipeNumber(1) = 0 Then JctConnectionsOK = False

		' Also keeps NumJctTypePipes in step with the parent's pipe count, whether or not the
		' check passes.
		If Not NumJctTypePipes = Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes
		' Adds the "Pipe Connections" entry after any entries already in the shared list.
		mvarNumPropDefs = mvarNumPropDefs + 1
		mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
		If JctConnectionsOK Then
			mvarPropDefStatus(mvarNumPropDefs) = 1
		Else
			mvarPropDefStatus(mvarNumPropDefs) = 0
		End If
	End Function
	'Checks for a completely specified Check Valve
	Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
		' Checks each input that the selected loss type and inertia model need. A failure sets the
		' result to False but does not stop the checks, so every applicable entry still gets a
		' status for display.
		Dim GotValue As Boolean
		Dim coef, i As Integer

		JctPropertiesOK = True

		mvarNumPropDefs = mvarNumPropDefs + 1
		mvarPropDefString(mvarNumPropDefs) = "Loss Value"

		' Types 0 and 7 need a loss strictly above zero, so 0 fails; type 1 accepts 0 and rejects
		' only negative values.
		Select Case LossType
			Case 0, 7 '---Simple loss value
				If mvarUserLossValue <= 0 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			Case 1 '---Fixed Area Loss
				If mvarUserLossValue < 0 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			Case 2, 3 'Curve fit, RawData Curve Fit
				GotValue = False
				' A CurveFitType of 2 needs a raw data set found under the parent's
				' RawDataFileName (index above 0) with at least two points. Other fit types need
				' at least one nonzero constant, so all-zero constants fail.
				If CurveFitType = 2 Then
					coef = ComponentData.RawDataManager.GetDataSetIndex(Parent.RawDataFileName)
					' The nested single-line If makes sure Item is read only after a valid index
					' has been found.
					If coef > 0 Then If ComponentData.RawDataManager.Item(coef).NumDataPoints > 1 Then GotValue = True
				Else
					For i = 0 To NumCurveFitConsts - 1
						If Not mvarCurveFitConstant(i) = 0 Then
							GotValue = True
							Exit For
						End If
					Next i
				End If
				If Not GotValue Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
		End Select

		' A reference-density entry is added only for LossType 3. NoCorrection and WaterAtSTP
		' always pass; UserSpecified needs a positive value and known units.
		Select Case LossType
			Case 3 '---Add reference density if curve fit type
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Reference Density"
				Select Case RefDensityType
					Case GlobalDeclarations.refdensityEnum.NoCorrection
						mvarPropDefStatus(mvarNumPropDefs) = 1
					Case GlobalDeclarations.refdensityEnum.WaterAtSTP
						mvarPropDefStatus(mvarNumPropDefs) = 1
					Case GlobalDeclarations.refdensityEnum.UserSpecified
						' Or evaluates both sides, so UnitsExist is called even when the value is
						' already invalid; for example, a value of 0 fails whatever the units are.
						If RefDensityUserValue <= 0 Or Not UnitsExist(RefDensityUserUnits) Then
							JctPropertiesOK = False
							mvarPropDefStatus(mvarNumPropDefs) = 0
						Else
							mvarPropDefStatus(mvarNumPropDefs) = 1
						End If
				End Select
		End Select

		' For the Traditional model, the close-velocity entry's status reflects only whether its
		' units exist.
		If ValveInertiaModel = checkvalveInertiaType.Traditional Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Forward Velocity to Close Valve"
			If UnitsExist(CloseVelocityUnits) Then
				mvarPropDefStatus(mvarNumPropDefs) = 1
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 0
			End If
		End If

		If ValveInertiaModel = checkvalveInertiaType.Traditional Then
			' The reopen pressure is listed and required only when transient features are shown,
			' so steady-state use does not require it.
			If ComponentData.ShowTransientFeatures() Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Delta Pressure to Reopen"
				If Not UnitsExist(DeltaPressureUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			End If
		End If

		' Base area types 2 and 3 take a user area, which must be positive and have known units;
		' other types add no entry.
		If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Then
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Base Area"
			If mvarBaseAreaValue <= 0 Or Not UnitsExist(mvarBaseAreaUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		' The deceleration model needs Vo units only for non-dimensional performance data. The
		' "Valve Type" entry is always added under this model.
		If ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then
			If PerformanceDataType = GlobalDeclarations.checkvalvePerformanceDataType.NonDimensional Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Minimum Velocity Required to Fully Open Valve (Vo)"
				If Not UnitsExist(MinFullOpenVelocityUserUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Valve Type"
			' Fails when the performance data is NonDimensional or Dimensional and
			' DynamicPerformanceDataSource equals -1; any other performance type passes whatever
			' the source is.
			If (PerformanceDataType = GlobalDeclarations.checkvalvePerformanceDataType.NonDimensional Or PerformanceDataType = GlobalDeclarations.checkvalvePerformanceDataType.Dimensional) AndAlso DynamicPerformanceDataSource = -1 Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If

		' For the swing-check model, the distance to CG, area, submerged weight and inertia
		' entries each need known units to pass.
		If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then '---Include the following properties to the INS
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Distance to CG"
			If UnitsExist(LengthToCGUserUnits) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Area"
			If UnitsExist(DiskAreaUserUnits) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Submerged Weight"
			If UnitsExist(DiskWeightUserUnits) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Inertia"
			If UnitsExist(DiskInertiaUserUnits) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			' The displaced-fluid mass is checked only when FluidMassType is User, and then it
			' needs known units.
			If FluidMassType = GlobalDeclarations.checkvalveFluidMassType.User Then
				mvarNumPropDefs += 1
				mvarPropDefString(mvarNumPropDefs) = "Mass of Displaced Fluid"
				If Not UnitsExist(FluidMassUserUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs += 1
			End If

			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Fully Open Angle"
			' The fully open and fully closed angles only have to be non-negative here; how they
			' compare to each other is not checked.
			If ThetaMin < 0 Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Fully Closed Angle"
			If ThetaMax < 0 Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Valve Cv Vs. Angle"
			' The Cv-versus-angle table needs at least two data points, so an empty or
			' single-point set fails.
			If mvarValveLossVsTheta.NumDataPoints < 2 Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			' The counterweight entries are listed only when units exist for at least one of the
			' three lever quantities; then all four values are checked.
			If UnitsExist(LeverCGLocationUserUnits) Or UnitsExist(LeverTotalWeightUserUnits) Or UnitsExist(LeverTotalInertiaUserUnits) Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Counterweight Length to CG"
				If LeverCGLocationUser < 0 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Counterweight Total Weight"
				If LeverTotalWeightUser < 0 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Counterweight Total Inertia"
				If LeverTotalInertiaUser < 0 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Lever Angle"
				' Accepts angles from -180 to 180 inclusive; for example, 180 passes and 190
				' fails.
				If LeverAngle > 180 Or LeverAngle < -180 Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			End If
			' The spring is optional, but if units exist for either the spring constant or the
			' closed torque, both must have units.
			If UnitsExist(SpringConstantUserUnits) Or UnitsExist(ValveClosedTorqueUserUnits) Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Spring Constant"
				If Not UnitsExist(SpringConstantUserUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Closed Spring Torque"
				If Not UnitsExist(ValveClosedTorqueUserUnits) Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
			End If
		ElseIf ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
			' The translating-disk model needs travel length, area, weight, the Cv-versus-travel
			' table with at least two points, and both spring inputs; none of these are optional.
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Max Travel Length"
			If UnitsExist(MaxTravelLengthUserUnits) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Area"
			If UnitsExist(DiskAreaUserUnits_Trans) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Weight"
			If UnitsExist(DiskWeightUserUnits_Trans) = False Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			If FluidMassType = GlobalDeclarations.checkvalveFluidMassType.User Then
				mvarNumPropDefs = mvarNumPropDefs + 1
				mvarPropDefString(mvarNumPropDefs) = "Mass of Displaced Fluid"
				If UnitsExist(FluidMassUserUnits) = False Then
					JctPropertiesOK = False
					mvarPropDefStatus(mvarNumPropDefs) = 0
				Else
					mvarPropDefStatus(mvarNumPropDefs) = 1
				End If
				mvarNumPropDefs = mvarNumPropDefs + 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Valve Cv Vs. Travel Length"
			If mvarValveLossVsTranslation.NumDataPoints < 2 Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Spring Constant"
			If Not UnitsExist(SpringConstantUserUnits_Trans) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
			mvarNumPropDefs = mvarNumPropDefs + 1
			mvarPropDefString(mvarNumPropDefs) = "Spring Force with Valve Closed"
			If Not UnitsExist(ValveClosedForceUserUnits) Then
				JctPropertiesOK = False
				mvarPropDefStatus(mvarNumPropDefs) = 0
			Else
				mvarPropDefStatus(mvarNumPropDefs) = 1
			End If
		End If
	End Function
#End Region

#Region "Transfer Values to Solver"
	''' <summary>
	''' Acts only for GSC parameter 0 and only when the value type is All or GSC; any other
	''' combination leaves LossValueUser unchanged.
	''' </summary>
	Public Sub TransferSolverValuesToUser(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
		Select Case GSCParameter
			Case 0
				If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
					' The current user value is saved before it is replaced, so a later call with
					' ResetFlag set can restore it. Two non-reset calls in a row would save the
					' solver value as the stored value.
					If Not ResetFlag Then
						mvarStoredLossValueUser = LossValueUser
						' Always asks for the GSC value, even when the request type is All,
						' because that is the only value GetSolverValueInUserUnits returns.
						LossValueUser = GetSolverValueInUserUnits(GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
					Else
						LossValueUser = mvarStoredLossValueUser
					End If
				End If
		End Select
	End Sub
	''' <summary>
	''' Stores the given value as the solver's loss value, again only for parameter 0 with type All
	''' or GSC; other requests are ignored.
	''' </summary>
	Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
		Select Case GSCParameter
			Case 0
				If solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeAll Or solverValueType = GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC Then
					mvarSolverLossValue = ValueToSet
				End If
		End Select
	End Sub
	''' <summary>
	''' Returns the stored solver loss value unchanged with units "None", and also writes it to the
	''' ByRef SolverValue argument. Any other type or parameter returns 0, leaves SolverValue
	''' untouched and leaves ReturnUnits empty.
	''' </summary>
	Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

		' ReturnUnits is cleared first, so a request that matches no case does not pass back stale
		' units from the caller.
		ReturnUnits = ""

		Select Case solverValueType
			Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC
				Select Case GSCParameter
					Case 0
						SolverValue = mvarSolverLossValue
						GetSolverValueInUserUnits = mvarSolverLossValue
						ReturnUnits = "None"
				End Select
		End Select
	End Function
#End Region
End Class

' Computes a loss coefficient for the relief valve's junction from upstream pipe velocity, and
' manages the valve's MD parameter list and its tab-separated text export. GetEquivalentK picks a
' density and turns velocity into a flow quantity using the upstream pipe's solver-reduced area.
' It then either scales a constant loss by the base area ratio, or loads curve-fit constants or
' raw XY data and hands off to SetupJctVarLoss and FindKFactor. The MD routines share
' mvarMDParameters, mvarNumMDParameters and the snapshot mvarMDStore. TransferMDSettings loads the
' list from the shared relief valve type, MakeTempJctTypeMDSettings snapshots it, and
' ResetJctTypeMDToTempSettings restores or drops that snapshot. FillJctTypeMDGrid writes the cells
' for one parameter into a StringBuilder.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.XtraGrid.Views.BandedGrid

Partial Friend Class ReliefValve


	'    fd: Darcy friction factor to use with equivalent length fittings (-1 for use value from zone)
	'    fl: Fanning friction factor to use with equivalent length fittings (-1 for use value from zone)

	'container forms of transient data

	' For declaring multiple valves as a single component,  we may have up to N constraints. Store their names.


	' Input parameters to distinguish which input fields to display to the user on FormJctValve
	' Generic set of storage types for all required variables

	'Temporary storage for parameter settings in the dialog

	'effective flow area if FlowType = tvlvCdA
	' if 1, then rupture disk (fully open)

	'JCT index for this symmetric valve group leader

	Function GetEquivalentK(ByVal V_FPS As Single) As Single
		'the users function for communicating with Impulse
		'This function returns the K factor given velocity in the pipe at the JCT (V_FPS)
		Dim MK As Integer
		' rho ends up in lbm/ft3. varV is not a velocity but velocity times reduced area times
		' density, and it is what FindKFactor receives as its flow argument.
		Dim rho, varV As Double
		Dim Kfact As Single

		' Holds the five curve-fit constants, indexes 0 to 4, matching the second dimension of
		' SolveMod.JctConstant.
		Dim K(4) As Single
		Dim UpPI As Integer


		' The shared constant table is allocated only when missing or sized for a different
		' junction count, so values already set for other junctions are kept before this valve's
		' five constants (0 to 4) are set up.
		If SolveMod.JctConstant Is Nothing OrElse SolveMod.JctConstant.GetUpperBound(0) <> GlobalDeclarations.MaxJctIndex Then
			' ReDim without Preserve zeroes every junction's constants, so whenever this branch
			' runs, values set earlier for other junctions are lost.
			ReDim SolveMod.JctConstant(GlobalDeclarations.MaxJctIndex, 4)
		End If

		' The early exits below return before GetEquivalentK is assigned, so they yield the Single
		' default of 0. LossType 0, 5 and any unlisted type reach the end with this zero.
		Kfact = 0

		'find the upstream pipe of the JCT
		UpPI = JctObj(ParentJctIndex).PipeIndex(1)
		' A PipeIndex(1) of 0 means the junction has no upstream pipe, so no K is computed and 0
		' is returned.
		If UpPI = 0 Then Exit Function

		' A non-positive reduced area would make varV zero or negative, so the function returns 0
		' instead.
		If PipeObj(UpPI).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) <= 0 Then Exit Function

		'get density upstream of the JCT
		If SystemData.VariableProperties = 0 Then
			'use global density at start of analysis
			If UnitsExist(SystemData.DensityUnits) = False Then
				'only rho avail. use it
				rho = 62.435 ''system default density
			Else
				rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
			End If
		Else
			' With any nonzero VariableProperties, the upstream pipe's own density is used, so the
			' K follows the local fluid rather than the global one.
			rho = PipeObj(UpPI).FluidDensity * Convert_To_lbm_ft3(PipeObj(UpPI).FluidDensityUnits)
		End If

		' Example: V_FPS 10, area 0.05, rho 62.4 gives varV = 10 × 0.05 × 62.4 = 31.2.
		varV = V_FPS * PipeObj(UpPI).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * rho

		' Loss types 7, 8 and 12 have no case here, so like 0 and 5 they return 0 from this
		' function.
		Select Case LossType
			Case 0 'not sized yet, set Kfact = 0

				'do nothing
			Case 1
				' A constant K is referred to the base area by dividing by the squared area ratio.
				' For example, LossValue 2 with BaseAreaRatio 0.5 gives 2 / 0.25 = 8.
				Kfact = Me.LossValue / ((JctObj(ParentJctIndex).BaseAreaRatio) ^ 2)

			Case 2, 3, 4
				' FindKFactor is passed only indices, type codes and varV. Density is therefore
				' set on both the junction and the upstream pipe before the lookup, so anything
				' reading those fields during it sees this call's value.
				JctObj(ParentJctIndex).rho = rho
				PipeObj(UpPI).rho = rho
				' Every CurveFitType other than 2 is treated as a curve fit and copies the five
				' stored constants.
				If CurveFitType <> 2 Then
					For MK = 0 To 4
						K(MK) = CurveFitConstant(MK)
					Next

					' The constants and the flow and pressure unit settings must be loaded for
					' this junction before FindKFactor evaluates them.
					Call SetupJctVarLoss(ParentJctIndex, LossType, FlowType, FlowUnits, PressureType, PressureUnits, K)

					Kfact = FindKFactor(ParentJctIndex, LossType, FlowType, varV, UpPI)
				ElseIf CurveFitType = 2 Then
					Dim DataSetIndex As Integer
					' A non-positive index means the named raw data file was not found. Its arrays
					' are then not converted to solver units, but FindKFactor is still called.
					DataSetIndex = RawDataManager.GetDataSetIndex(JctObj(ParentJctIndex).RawDataFileName)
					If DataSetIndex > 0 Then
						RawDataManager.Item(DataSetIndex).SetupArraysInSolverUnits()
					End If
					Kfact = FindKFactor(ParentJctIndex, LossType, FlowType, varV, UpPI)
				End If


			Case 5 'not sized yet, set Kfact = 0
				'do nothing
		End Select

		GetEquivalentK = Kfact
	End Function

	''' <summary>
	''' With ClearTempOnly True, the snapshot is dropped and the live parameters are left alone.
	''' Otherwise the live list is cleared and rebuilt from the snapshot.
	''' </summary>
	Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
		Dim I As Integer
		' This function transfers the current temporary MD settings (stored in the Journal-of-Changes object)
		'    to this JctType object.

		If EXE_Mode = True Then On Error Resume Next

		If ClearTempOnly = True Then
			mvarMDStore = Nothing
			Return
		End If

		' The live list is cleared first so that parameters absent from the snapshot do not
		' survive the restore.
		ClearAllJctTypeMDParams()
		With mvarMDStore
			' Each snapshot entry is reapplied through SetJctTypeMDParam with True, in snapshot
			' order, using 1-based indexes.
			For I = 1 To .NumElements
				Call SetJctTypeMDParam(.Item(I), True)
			Next I
		End With
	End Sub

	''' <summary>
	''' Builds a fresh snapshot holding live entries 1 through mvarNumMDParameters, in order, for a
	''' later ResetJctTypeMDToTempSettings.
	''' </summary>
	Public Sub MakeTempJctTypeMDSettings()
		Dim I As Integer

		If EXE_Mode = True Then On Error Resume Next

		mvarMDStore = Nothing
		mvarMDStore = New DynamicArray
		For I = 1 To mvarNumMDParameters
			Call mvarMDStore.AddElement(mvarMDParameters(I))
		Next I
	End Sub

	''' <summary>
	''' Replaces this valve's MD list with the one held by AllJctTypeObj.JReliefValve.
	''' </summary>
	Public Sub TransferMDSettings()
		Dim I As Integer

		If EXE_Mode = True Then On Error Resume Next

		With AllJctTypeObj.JReliefValve
			mvarNumMDParameters = .NumMDParams
			' The array is sized to the count, so slot 0 exists but is unused and entries run from
			' 1 to mvarNumMDParameters.
			ReDim mvarMDParameters(mvarNumMDParameters)
			For I = 1 To mvarNumMDParameters
				mvarMDParameters(I) = .MDParam(I)
			Next I
		End With
	End Sub

	''' <summary>
	''' Appends the cells for one parameter, each cell prefixed with vbTab, so a caller can build a
	''' row by calling this once per parameter. Each parameter keeps a fixed cell count across
	''' branches so that columns line up. Cases with no body, such as jprvBleedType or
	''' jprvDarcyFrictionFactor, append nothing, because VB Select Case never falls through.
	''' </summary>
	Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As Text.StringBuilder)
		Dim I As Integer
		Dim Tstr As String

		If EXE_Mode = True Then On Error Resume Next

		Select Case ParamNum
			' Types 0 and 7 are labelled only when a positive user value exists, otherwise the
			' cell is blank.
			Case JunctionParamEnum.jprvLossType 'Loss Type
				Select Case LossType
					Case 0
						If mvarUserLossValue > 0 Then
							ClipSB.Append(vbTab & "Cv Constant")
						Else
							ClipSB.Append(vbTab)
						End If
					Case 7
						If mvarUserLossValue > 0 Then
							ClipSB.Append(vbTab & "Kv Constant")
						Else
							ClipSB.Append(vbTab)
						End If
					Case 1
						ClipSB.Append(vbTab & "K Factor")
					Case 2
						ClipSB.Append(vbTab & "K Variable")
					Case 3
						ClipSB.Append(vbTab & "Resistance Curve")
					Case 5
						ClipSB.Append(vbTab & "Cv Variable")
					Case 8
						ClipSB.Append(vbTab & "Kv Variable")
					Case 12
						ClipSB.Append(vbTab & "Cd Constant")
				End Select

			' Variable loss types show the word "Variable" in place of a number.
			Case JunctionParamEnum.jprvLossValue
				Select Case LossType
					Case 0, 7
						If mvarUserLossValue > 0 Then
							ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
						Else
							ClipSB.Append(vbTab)
						End If
					Case 1
						ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
					Case 2
						ClipSB.Append(vbTab & "Variable")
					Case 3
						ClipSB.Append(vbTab & "Variable")
					Case 5
						ClipSB.Append(vbTab & "Variable")
					Case 8
						ClipSB.Append(vbTab & "Variable")
					Case 12
						If mvarUserLossValue > 0 Then
							ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
						Else
							ClipSB.Append(vbTab)
						End If
				End Select

			Case JunctionParamEnum.jprvFlowPressUnits   'Units
				Select Case LossType
					Case 0, 1, 7, 12

						' Four empty cells, matching the four cells written below: a flow or
						' pressure label and its unit, then a loss label and its unit.
						ClipSB.Append(vbTab & vbTab & vbTab & vbTab)

					Case Else
						' Types 5 and 8 use the crack pressure setting for the first pair of cells
						' instead of the flow type.
						If LossType = 5 Or LossType = 8 Then
							If CrackPressureType = 0 Then
								ClipSB.Append(vbTab & "Head Loss")
								ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugHeadLoss, CrackPressureUnits).Trim)
							Else
								ClipSB.Append(vbTab & "Pressure Loss")
								ClipSB.Append(vbTab & GetCustomDisplayUnit(If(Balanced, tUnitGroup.tugSpecificPressure, tUnitGroup.tugPressure), CrackPressureUnits).Trim)
							End If
						ElseIf FlowType = 0 Then
							ClipSB.Append(vbTab & "Vol. Flow Rate")
							ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugVolFlowRate, FlowUnits).Trim)
						ElseIf FlowType = 1 Then
							ClipSB.Append(vbTab & "Mass Flow Rate")
							ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugMassFlowRate, FlowUnits).Trim)
						ElseIf FlowType = 2 Then
							ClipSB.Append(vbTab & "Velocity")
							ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugVelocity, FlowUnits).Trim)
						ElseIf FlowType = 3 Then
							'flowtPreDefinedRe
							ClipSB.Append(vbTab & "Reynolds No." & vbTab & "None")

						End If

						If LossType = 2 Then
							ClipSB.Append(vbTab & "K" & vbTab & "None")
						ElseIf LossType = 3 Then
							If CrackPressureType = 0 Then
								ClipSB.Append(vbTab & "Head Loss")
								ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugHeadLoss, CrackPressureUnits).Trim)
							Else
								ClipSB.Append(vbTab & "Pressure Loss")
								ClipSB.Append(vbTab & GetCustomDisplayUnit(If(Balanced, tUnitGroup.tugSpecificPressure, tUnitGroup.tugPressure), CrackPressureUnits).Trim)
							End If
						ElseIf LossType = 5 Then
							' Cv and Kv are always shown in the base unit of their unit family.
							ClipSB.Append(vbTab & "Cv" & vbTab & GetCustomDisplayUnit(tUnitGroup.tugCv, UnitFamily(tUnitGroup.tugCv).BaseUnit.Trim))
						ElseIf LossType = 8 Then
							ClipSB.Append(vbTab & "Kv" & vbTab & GetCustomDisplayUnit(tUnitGroup.tugKv, UnitFamily(tUnitGroup.tugKv).BaseUnit.Trim))
						End If
				End Select
			Case JunctionParamEnum.jprvCurveFitCoeffs    'Curve Fit Constants
				Select Case LossType
					Case 0, 1, 7, 12
						' Five empty cells, one per curve-fit constant.
						ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
					Case Else
						' Constants above NumCurveFitConsts are written as 0. For example, with
						' NumCurveFitConsts 2 the cells are C0, C1, C2, 0, 0. CurveFitType values
						' other than 1, -2 and 2 append no cells.
						If CurveFitType = 1 Or CurveFitType = -2 Then
							For I = 0 To 4
								If I <= NumCurveFitConsts Then
									ClipSB.Append(vbTab & ToSTR(mvarCurveFitConstant(I)))
								Else
									ClipSB.Append(vbTab & ToSTR(0))
								End If
							Next I
						ElseIf CurveFitType = 2 Then
							For I = 0 To 4
								ClipSB.Append(vbTab & "XY-Data")
							Next I
						End If
						Exit Select
				End Select
			Case JunctionParamEnum.jprvValveType 'Valve Type
				If ValveType = 1 Then
					ClipSB.Append(vbTab & "Relief Internal")
				ElseIf ValveType = 2 Then
					ClipSB.Append(vbTab & "Relief At Exit")
				ElseIf ValveType = 3 Then
					ClipSB.Append(vbTab & "Relief Inline")
				End If
			Case JunctionParamEnum.jprvCrackPress 'Crack Pres
				If UnitsExist(CrackPressureUnits) Then
					ClipSB.Append(vbTab & ToSTR(CrackPressure))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, CrackPressureUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvBackPress 'Back Pres
				If UnitsExist(BackPressureUnits) Then
					ClipSB.Append(vbTab & ToSTR(BackPressure))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, BackPressureUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvBleedType 'Bleeding type
			Case JunctionParamEnum.jprvBaseArea 'Base Area
				' Types 2 and 3 write a value and its units. Every other type writes a label and
				' then an empty units cell, so each case fills two cells.
				Select Case BaseAreaType
					Case 0
						ClipSB.Append(vbTab & "Upstream Pipe" & vbTab)
					Case 1
						ClipSB.Append(vbTab & "Downstream Pipe" & vbTab)
					Case 2, 3
						' Only types 2 and 3 carry a numeric area (2) or diameter (3) with units. The
						' other types write a label followed by an empty units cell.
						ClipSB.Append(vbTab & ToSTR(mvarBaseAreaValue) & vbTab & GetCustomDisplayUnit(If(BaseAreaType = 3, tUnitGroup.tugLinDimension, tUnitGroup.tugArea), BaseAreaUnits).Trim)
					Case 4
						ClipSB.Append(vbTab & "Upstream Pipe Reduced" & vbTab)
					Case 5
						ClipSB.Append(vbTab & "Downstream Pipe Reduced" & vbTab)
				End Select
			Case JunctionParamEnum.jprvCostFlag 'optimize flag
				' Only the flag values 5, 3 and 2 have labels. Any other value is shown as "None".
				If mvarOptimizeFlag = 5 Then
					ClipSB.Append(vbTab & "Sized")
				ElseIf mvarOptimizeFlag = 3 Then
					ClipSB.Append(vbTab & "Cost in Sizing")
				ElseIf mvarOptimizeFlag = 2 Then
					ClipSB.Append(vbTab & "Cost Report Only")
				Else
					ClipSB.Append(vbTab & "None")
				End If
			Case JunctionParamEnum.jprvConstraintOptions 'constraint
			Case JunctionParamEnum.jprvConstraintList 'constraint list
				If mvarNumConstraints = 0 Then
					ClipSB.Append(vbTab & "None")
				Else
					' Constraint names are joined with ", " in index order into a single cell, for
					' example "A, B".
					Tstr = ""
					For I = 1 To mvarNumConstraints
						If I > 1 Then
							Tstr = Tstr & ", "
						End If
						Tstr = Tstr & mvarConstraintName(I)
					Next I
					ClipSB.Append(vbTab & Tstr)
				End If
			Case JunctionParamEnum.jprvDarcyFrictionFactor
			Case JunctionParamEnum.jprvDarcyFrictionFactorList
				' Non-positive values, such as the zone-default setting, produce a blank cell.
				If FD > 0 Then
					ClipSB.Append(vbTab & ToSTR(FD))
				Else
					ClipSB.Append(vbTab)
				End If

			Case JunctionParamEnum.jprvFanningFrictionFactor
				If FL > 0 Then
					ClipSB.Append(vbTab & ToSTR(FL))
				Else
					ClipSB.Append(vbTab)
				End If
			Case JunctionParamEnum.jprvValveIDFlowArea
				If UnitsExist(IDUnits) Then
					ClipSB.Append(vbTab & ToSTR(ID))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugLinDimension, IDUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvPercentLossOption 'use %loss relations
				' A PctDependentValues of 0 is shown as "Yes", and any other value as "No".
				If PctDependentValues = 0 Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case JunctionParamEnum.jprvTransientParam  'transient data connector
				Select Case TransientSpecialCondition
					Case 0
						ClipSB.Append(vbTab & "None")
					Case 1
						ClipSB.Append(vbTab & "Ignore Transient")
				End Select
			Case JunctionParamEnum.jprvTransientRFBL  'RFBL connector
				' Only the first Y series of the transient data decides the Yes or No shown.
				If mvarTransientData(tRFBL).YDataVaries(1) = True Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case JunctionParamEnum.jprvTransientRTBL  'RTBL connector
				If mvarTransientData(tRTBL).YDataVaries(1) = True Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If

			Case JunctionParamEnum.jprvPipeAreaOption 'optimize filter area/volume
			Case JunctionParamEnum.jprvDensityCorrection 'M and D pump density corr
				' Only a user-specified reference density adds a units cell. The other choices
				' write a label and an empty cell.
				Select Case RefDensityType
					Case refdensityEnum.NoCorrection
						ClipSB.Append(vbTab & "No Correction" & vbTab)
					Case refdensityEnum.WaterAtSTP
						ClipSB.Append(vbTab & "Water @STP" & vbTab)
					Case refdensityEnum.UserSpecified
						ClipSB.Append(vbTab & RefDensityUserValue.ToString & vbTab & GetCustomDisplayUnit(tUnitGroup.tugDensity, RefDensityUserUnits))
				End Select

			Case JunctionParamEnum.jprvSetPressOpening 'setpoint pressure opening
				Select Case OpeningType
					Case tvlvOpenOption.tvlvOpenInstant
						ClipSB.Append(vbTab & "Instant")
					Case tvlvOpenOption.tvlvOpenTime
						ClipSB.Append(vbTab & "Time")
					Case tvlvOpenOption.tvlvOpenPressure
						ClipSB.Append(vbTab & "Pressure")
				End Select
			Case JunctionParamEnum.jprvSetPressClosing 'setpoint pressure closing
				Select Case ClosingType
					Case tvlvClosingOption.tvlvCloseInstant
						ClipSB.Append(vbTab & "Instant")
					Case tvlvClosingOption.tvlvCloseTime
						ClipSB.Append(vbTab & "Time")
					Case tvlvClosingOption.tvlvClosePressure
						ClipSB.Append(vbTab & "Pressure")
					Case tvlvClosingOption.tvlvCloseNever
						ClipSB.Append(vbTab & "Never")
				End Select
			Case JunctionParamEnum.jprvIsValveBalanced 'balanced (True) or unbalanced (False)
				If Balanced = True Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If

			Case JunctionParamEnum.jprvVariableDataType 'linear non-linear
				Select Case VariableDataType
					Case tdtLinear
						ClipSB.Append(vbTab & "Linear")
					Case tdtNonLinear
						ClipSB.Append(vbTab & "Non-linear")
				End Select
			Case JunctionParamEnum.jprvValveOverPress 'over pressure
				If UnitsExist(OverPressureUnits) Then
					ClipSB.Append(vbTab & ToSTR(OverPressure))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, OverPressureUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvValveBlowPress 'blowdown press
				If UnitsExist(BlowdownPressureUnits) Then
					ClipSB.Append(vbTab & ToSTR(BlowdownPressure))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, BlowdownPressureUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvValveGeometry 'valve geometry
			Case JunctionParamEnum.jprvRemoteSensing 'remote sensing
				' Both branches write eight cells: remote flag, high setpoint and units; surge
				' flag, low setpoint and units; remote pipe; and location.
				If UseRemoteSensing = True Then
					ClipSB.Append(vbTab & "Yes")
					ClipSB.Append(vbTab & ToSTR(RemoteSetpointHigh))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, RemoteSetpointHighUnits).Trim)

					If UseSurgeAnticipation = True Then
						ClipSB.Append(vbTab & "Yes")
						ClipSB.Append(vbTab & ToSTR(RemoteSetpointLow))
						ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPressureUnitFamily, RemoteSetpointLowUnits).Trim)
					Else
						ClipSB.Append(vbTab & "No")
						ClipSB.Append(vbTab & "N/A")
						ClipSB.Append(vbTab & "N/A")
					End If
					' RemotePipeNumber is a tag, mapped to a pipe index through PipeIndexFromTag.
					' The cell shows "P" followed by that pipe's Number, and a negative tag shows
					' "None".
					If RemotePipeNumber >= 0 Then
						ClipSB.Append(vbTab & "P" & CStr(PipeObj(PipeIndexFromTag(RemotePipeNumber)).Number))
					Else
						ClipSB.Append(vbTab & "None")
					End If

					Select Case RemoteLocationType
						Case tvlvRemotes.tvlvRemoteInlet
							ClipSB.Append(vbTab & "Inlet")
						Case tvlvRemotes.tvlvRemoteOutlet
							ClipSB.Append(vbTab & "Outlet")

					End Select
				Else
					ClipSB.Append(vbTab & "No")
					ClipSB.Append(vbTab & "N/A")
					ClipSB.Append(vbTab & "N/A")

					ClipSB.Append(vbTab & "No")
					ClipSB.Append(vbTab & "N/A")
					ClipSB.Append(vbTab & "N/A")

					ClipSB.Append(vbTab & "None")
					ClipSB.Append(vbTab & "N/A")
				End If
			Case JunctionParamEnum.jprvRate 'rate
				If ApplyClosingRate = True Or ApplyOpeningRate = True Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If

			Case JunctionParamEnum.jprvCdAFlowArea 'flow area
				' The area source is described only for LossType 12. Other types get a blank cell,
				' so the area value and its units stay in the same columns.
				If LossType = 12 Then
					If CdADataSource = effectiveorfareaSourceEnum.API526 Then
						ClipSB.Append(vbTab & "API 526, Designation " & Junction_Mod.Get_API526_DesignationText(API526Designation))
					Else
						ClipSB.Append(vbTab & "User Specified")
					End If
				Else
					ClipSB.Append(vbTab)
				End If

				If UnitsExist(mvarFlowAreaUnits) Then
					ClipSB.Append(vbTab & ToSTR(mvarFlowArea))
					ClipSB.Append(vbTab & GetCustomDisplayUnit(tUnitGroup.tugArea, mvarFlowAreaUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case JunctionParamEnum.jprvCvKvUserXtInfo
				' "Yes" means the user Cv/Kv Xt data has at least one point.
				If mvarUserCvKv_XtInfo.NumDataPoints > 0 Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case JunctionParamEnum.jprvExitTemperature 'exit temperature
				If UnitsExist(ExitTemperatureUnits) Then
					' The temperature value and its units go into two cells, or two empty cells
					' when the units are not recognised.
					ClipSB.Append(vbTab & ToSTR(ExitTemperature) & vbTab & GetCustomDisplayUnit(basUnitTemperature, ExitTemperatureUnits).Trim)
				Else
					ClipSB.Append(vbTab & vbTab)
				End If

		End Select
	End Sub



End Class

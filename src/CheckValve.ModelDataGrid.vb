' Writes the text form of one check valve parameter into a tab-separated row for a model data
' grid, appending to a StringBuilder the caller owns. The caller gives a parameter number, and the
' single method turns the matching valve state into one or more cells, each starting with a tab.
' The builder is never cleared, so text already in it stays in front of the new cells. Values are
' formatted with ToSTR or CStr and, where they carry a unit, followed by a unit cell from
' Units_Mod.GetCustomDisplayUnit. Loss type, flow type and valve inertia model decide which cells
' carry data and which get blank or placeholder text, so the number of cells per parameter mostly
' stays fixed.
Partial Friend Class CheckValve
#Region "Purpose: Differences between global and per instance data"

	'Global Data applies to all instances of a junction throughout the system:
	'  PressureDrop Type, Users Preference
	'  Volumetric Unit Used in Input, Users Preference
	'  Special Condition, Ignore Transient? (Open and Closed)
	'    The type of transient, friction, area change, irreversible loss, etc.
	'  Classical Water Hammer Data, optional

	'Instance Specific Data
	'  Units used in Input
	'  Loss Mechanism, points to a Global Data Collection
	'  Optimization Data
	'  Material
	'  Diameter
	'  Conduit UI Data
	'  Junction UI Data (defined in Global Junction Object)

#End Region

#Region "Declarations global to all check valves, both friction and area change"

#Region "Declarations used in GetParamTypes and FillParamTypes"

#End Region

#End Region

#Region "Local Declarations"

#Region "Declarations used on a per check valve basis"

	'  Variable Friction Factor , K
	'  Area Change, Upstream/Downstream area factors and Areas
	'  Enlargement/Contraction factors
	'  Fluid Transient Properties, OPT File


#Region "Declarations used in GetParamTypes and FillParamTypes"


#End Region

#Region "Declarations used in GetDefaultParameters and FillDefaults"

#End Region

#End Region

	' Look up data for dynamic variables

#End Region

#Region "Methods and Properties specific to CheckValves"

	' Swing Check Valve properties

	'  common to translating disk

	'   Common to Both Swing and translating valves

	' common to both swing and translating disk


#End Region


#Region "Methods and Properties specific to CheckValves - Properties"


#Region "Method"
	''' <summary>
	''' Appends the cells for parameter ParamNum to ClipSB and returns nothing. ParamNum is only
	''' read, and ParentObj is used only for parameter 122. A number with no matching case, or one
	''' of the empty cases such as 109, 113 or 124 to 134, adds no text.
	''' </summary>
	Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As System.Text.StringBuilder)

		' With EXE_Mode set, a runtime error in any statement below is skipped and execution goes
		' on with the next statement, so the row can still be partly filled. Without it, errors
		' reach the caller.
		If GlobalDeclarations.EXE_Mode Then
			On Error Resume Next
		End If

		' The cases are distinct numbers, so their order does not matter; 122 sits at the end and
		' is still found.
		Select Case ParamNum
			Case 102
				'Junction Type
				Select Case LossType
					' Cv (0) and Kv (7) only show their label when a positive user value exists;
					' zero or negative gives one empty cell. Loss types not listed here add no
					' cell at all.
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
				End Select
			' Mirrors the label in 102: types 0 and 7 blank out a non-positive value, type 1
			' writes the value whatever its sign, and curve types 2 and 3 write "Variable" because
			' no single number applies.
			Case 103
				If LossType = 0 Then
					If mvarUserLossValue > 0 Then
						ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
					Else
						ClipSB.Append(vbTab)
					End If
				ElseIf LossType = 7 Then
					If mvarUserLossValue > 0 Then
						ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
					Else
						ClipSB.Append(vbTab)
					End If
				ElseIf LossType = 1 Then
					ClipSB.Append(vbTab & ToSTR(mvarUserLossValue))
				ElseIf LossType = 2 Then
					ClipSB.Append(vbTab & "Variable")
				ElseIf LossType = 3 Then
					ClipSB.Append(vbTab & "Variable")
				End If
			Case 104
				' Flow Specification and Pressure Drop Type
				Select Case LossType
					' Constant loss types have no flow or pressure-drop columns, so four empty
					' cells keep the width the same as the curve branch, which writes flow label
					' and unit plus loss label and unit.
					Case 0, 1, 7
						ClipSB.Append(vbTab & vbTab & vbTab & vbTab)
					Case Else
						' Four ColDataTypes need default global unit, not parameter specific
						' Flow Specification Type, Units
						If FlowType = 0 Then
							ClipSB.Append(vbTab & "Vol. Flow Rate")
							ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(4, FlowUnits).Trim()) 'Vol_Flow
						ElseIf FlowType = 1 Then
							ClipSB.Append(vbTab & "Mass Flow Rate")
							ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(5, FlowUnits).Trim()) 'Mass_Flow
						ElseIf FlowType = 2 Then
							ClipSB.Append(vbTab & "Velocity")
							ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(3, FlowUnits).Trim()) 'Velocity- Is there a better Index to use?

						ElseIf FlowType = 3 Then
							' Reynolds number has no unit, so "None" fills the unit cell and the
							' cell count stays at two.
							ClipSB.Append(vbTab & "Reynolds No." & vbTab & "None")
						End If

						' K and Pressure Drop Type, Units
						If LossType = 2 Then
							ClipSB.Append(vbTab & "K" & vbTab & "None")
						ElseIf LossType = 3 Then
							If PressureType = 0 Then
								ClipSB.Append(vbTab & "Head Loss")
								ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(0, PressureUnits).Trim())
							Else
								ClipSB.Append(vbTab & "Pressure Loss")
								ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(6, PressureUnits).Trim()) 'DeltaP
							End If
						End If
				End Select
			Case 105
				' Variable Friction, Polynomial Coefficients or XY-Pair Data
				Select Case LossType
					' Five cells in every branch, matching the five constant slots written for
					' curve fits.
					Case 0, 1, 7
						ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
					Case Else
						' NumCurveFitConsts is compared with <=, so it acts as the highest filled
						' index. Example: NumCurveFitConsts = 2 writes constants 0, 1 and 2 and
						' then "0" twice, for five cells. A CurveFitType other than 1, -2 or 2
						' adds nothing.
						If CurveFitType = 1 Or CurveFitType = -2 Then
							Dim intI As Integer
							For intI = 0 To 4
								If intI <= NumCurveFitConsts Then
									ClipSB.Append(vbTab & ToSTR(mvarCurveFitConstant(intI)))

								Else
									ClipSB.Append(vbTab & ToSTR(0))
								End If
							Next intI
						ElseIf CurveFitType = 2 Then
							Dim intI As Integer
							For intI = 0 To 4
								' XY-pair data has no constants to show, so the same marker text
								' fills all five slots.
								ClipSB.Append(vbTab & "XY-Data")
							Next intI
						End If
				End Select
			Case 106
				' Missing units mean no area was entered, so two empty cells stand in for value
				' and unit.
				If CommonStrings.UnitsExist(RestrictedAreaUnits) Then
					ClipSB.Append(vbTab & ToSTR(RestrictedArea))
					ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(1, RestrictedAreaUnits).Trim()) 'Area
				Else
					ClipSB.Append(vbTab & vbTab)
				End If
			Case 107
				' Base Area Type, Units
				Select Case mvarBaseAreaType
					Case 0
						' Base Area Type
						' 0 - Base Area = Upstream Pipe
						ClipSB.Append(vbTab & "Upstream Pipe" & vbTab)
					Case 1
						ClipSB.Append(vbTab & "Downstream Pipe" & vbTab)
					Case 2
						' 2 - User Specified Base Area
						ClipSB.Append(vbTab & ToSTR(mvarBaseAreaValue) & vbTab & Units_Mod.GetCustomDisplayUnit(1, mvarBaseAreaUnits).Trim())
					Case 3
						' 3 - User Specified Diameter
						ClipSB.Append(vbTab & ToSTR(mvarBaseAreaValue) & vbTab & Units_Mod.GetCustomDisplayUnit(0, mvarBaseAreaUnits).Trim())
					Case 4
						ClipSB.Append(vbTab & "Upstream Pipe Reduced" & vbTab)
					Case 5
						ClipSB.Append(vbTab & "Downstream Pipe Reduced" & vbTab)
				End Select
			Case 108
				' Optimization Flag
				If mvarOptimizeFlag = 5 Then
					ClipSB.Append(vbTab & "Sized")
				ElseIf mvarOptimizeFlag = 3 Then
					ClipSB.Append(vbTab & "Cost in Sizing")
				ElseIf mvarOptimizeFlag = 2 Then
					ClipSB.Append(vbTab & "Cost Report Only")
				Else
					ClipSB.Append(vbTab & "None")
				End If
			Case 109
				'num constraints
			Case 110
				' Constraint Names
				' - Names
				If mvarNumConstraints = 0 Then
					ClipSB.Append(vbTab & "None")
				Else
					' Constraint names are 1-based. Example: two constraints "A" and "B" give the
					' single cell "A, B".
					Dim strTmp As String
					Dim intI As Integer
					strTmp = ""
					For intI = 1 To mvarNumConstraints
						If intI > 1 Then strTmp = strTmp & ", "
						strTmp = strTmp & mvarConstraintName(intI)
					Next intI
					ClipSB.Append(vbTab & strTmp)
				End If
			Case 111
				'BOMSystemID
			Case 112
				' Two cells in every branch. Swing check valves, or any valve while transient
				' features are hidden, get the special output text twice instead of a pressure
				' value and unit.
				If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
					ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
				Else
					If ComponentData.ShowTransientFeatures = False Then
						ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
						ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					Else
						If CommonStrings.UnitsExist(DeltaPressureUnits) Then
							ClipSB.Append(vbTab & ToSTR(DeltaPressure))
							ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(11, DeltaPressureUnits).Trim()) 'DeltaP
						Else
							ClipSB.Append(vbTab & vbTab)
						End If
					End If
				End If

			Case 113

			Case 114

			Case 115
				' Unlike the other value parameters, an empty ID unit adds no cell at all rather
				' than blank placeholders. The check reads mvarIDUnits while the unit text comes
				' from IDUnits, and that text is not trimmed.
				If Not CommonStrings.EmptyString(mvarIDUnits) Then
					ClipSB.Append(vbTab & ToSTR(mvarID))
					ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(10, IDUnits)) 'ID
				End If
			Case 116
				' A PctDependentValues of zero is shown as "Yes"; any other value shows "No".
				If PctDependentValues = 0 Then
					ClipSB.Append(vbTab & "Yes")
				Else
					ClipSB.Append(vbTab & "No")
				End If
			Case 117
				' Only conditions 0 and 1 are named; any other value adds no cell.
				Select Case TransientSpecialCondition
					Case 0
						ClipSB.Append(vbTab & "None")

					Case 1
						ClipSB.Append(vbTab & "Ignore Transient")

				End Select

			Case 118
				' Index 0 and index 1 of the transient data each give one Yes/No cell, from
				' YDataVaries(1).
				If mvarTransientData(0).YDataVaries(1) Then ClipSB.Append(vbTab & "Yes") Else ClipSB.Append(vbTab & "No")
			Case 119
				If mvarTransientData(1).YDataVaries(1) Then ClipSB.Append(vbTab & "Yes") Else ClipSB.Append(vbTab & "No")
			Case 120
				' Same two-cell layout as 112: swing check valves get placeholder text, and the
				' others show the closing velocity with velocity units (index 3) or two blanks.
				If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
					ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					ClipSB.Append(vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
				Else
					If CommonStrings.UnitsExist(CloseVelocityUnits) Then
						ClipSB.Append(vbTab & ToSTR(CloseVelocity))
						ClipSB.Append(vbTab & Units_Mod.GetCustomDisplayUnit(3, CloseVelocityUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If
				End If
			Case 121
				' Two cells, except that a user value is written with ToString rather than ToSTR
				' and its unit is not trimmed.
				Select Case RefDensityType
					Case GlobalDeclarations.refdensityEnum.NoCorrection
						ClipSB.Append(vbTab & "No Correction" & vbTab)
					Case GlobalDeclarations.refdensityEnum.WaterAtSTP
						ClipSB.Append(vbTab & "Water @STP" & vbTab)
					Case GlobalDeclarations.refdensityEnum.UserSpecified
						ClipSB.Append(vbTab & RefDensityUserValue.ToString() & vbTab & Units_Mod.GetCustomDisplayUnit(8, RefDensityUserUnits))
				End Select
			Case 123
				' One cell naming the inertia model; an unlisted model adds nothing.
				If ValveInertiaModel = checkvalveInertiaType.Traditional Then
					ClipSB.Append(vbTab & "Traditional")
				ElseIf ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then 'Deceleration
					ClipSB.Append(vbTab & "Fluid Deceleration")
				ElseIf ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
					ClipSB.Append(vbTab & "Swing Check")
				ElseIf ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
					ClipSB.Append(vbTab & "Translating Check")
				End If
			Case 124 To 134
			Case 135
				' Only the fluid deceleration model fills this block. Its cells are performance
				' type, minimum full-open velocity and unit (or placeholders), window size when
				' positive, and performance data source text. Other models get five blanks.
				If ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then
					Select Case PerformanceDataType
						Case GlobalDeclarations.checkvalvePerformanceDataType.NonDimensional
							ClipSB.Append(vbTab & "Non-dimensional")
							If CommonStrings.UnitsExist(MinFullOpenVelocityUserUnits) Then
								ClipSB.Append(vbTab & CStr(MinFullOpenVelocityUser) & vbTab & Units_Mod.GetCustomDisplayUnit(3, MinFullOpenVelocityUserUnits))
							Else
								ClipSB.Append(vbTab & vbTab)
							End If
						Case GlobalDeclarations.checkvalvePerformanceDataType.Dimensional
							ClipSB.Append(vbTab & "Dimensional" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)) & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
						Case GlobalDeclarations.checkvalvePerformanceDataType.UserDefined
							ClipSB.Append(vbTab & "User Defined" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)) & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					End Select
					' A window of zero or less writes no cell, so the deceleration row is one cell
					' shorter in that case.
					If DecelWindowSize > 0 Then
						ClipSB.Append(vbTab & CStr(DecelWindowSize) & " seconds")
					End If


					' The two flags passed to the text lookup are swapped between non-dimensional
					' data and the dimensional or user-defined kinds.
					Select Case PerformanceDataType
						Case GlobalDeclarations.checkvalvePerformanceDataType.NonDimensional
							ClipSB.Append(vbTab & Junction_Mod.GetCheckValveDynamicPerformanceText(DynamicPerformanceDataSource, False, True))
						Case GlobalDeclarations.checkvalvePerformanceDataType.Dimensional, GlobalDeclarations.checkvalvePerformanceDataType.UserDefined
							ClipSB.Append(vbTab & Junction_Mod.GetCheckValveDynamicPerformanceText(DynamicPerformanceDataSource, True, False))
					End Select
				Else
					ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
				End If
			Case 136, 137, 138
			Case 139
				' Swing check data: disk, fluid mass, lever, spring, torque, angle limits and
				' orientation, each in its own value and unit cells or blanks. Other models get 18
				' empty cells.
				If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then

					If CommonStrings.UnitsExist(LengthToCGUserUnits) Then
						ClipSB.Append(vbTab & CStr(LengthToCGUser) & vbTab & Units_Mod.GetCustomDisplayUnit(0, LengthToCGUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(DiskAreaUserUnits) Then
						ClipSB.Append(vbTab & CStr(DiskAreaUser) & vbTab & Units_Mod.GetCustomDisplayUnit(1, DiskAreaUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(DiskWeightUserUnits) Then
						ClipSB.Append(vbTab & CStr(DiskWeightUser) & vbTab & Units_Mod.GetCustomDisplayUnit(36, DiskWeightUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(DiskInertiaUserUnits) Then
						ClipSB.Append(vbTab & CStr(DiskInertiaUser) & vbTab & Units_Mod.GetCustomDisplayUnit(32, DiskInertiaUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					Select Case FluidMassType
						Case GlobalDeclarations.checkvalveFluidMassType.Calculated
							' Calculated or absent fluid mass has no user value, so placeholder
							' text fills the second cell and keeps two cells.
							ClipSB.Append(vbTab & "Calculated" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
						Case GlobalDeclarations.checkvalveFluidMassType.User
							If CommonStrings.UnitsExist(FluidMassUserUnits) Then
								ClipSB.Append(vbTab & CStr(FluidMassUser) & vbTab & Units_Mod.GetCustomDisplayUnit(28, FluidMassUserUnits))
							Else
								ClipSB.Append(vbTab & vbTab)
							End If
						Case GlobalDeclarations.checkvalveFluidMassType.None
							ClipSB.Append(vbTab & "None" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					End Select

					If CommonStrings.UnitsExist(LeverCGLocationUserUnits) Then
						ClipSB.Append(vbTab & CStr(LeverCGLocationUser) & vbTab & Units_Mod.GetCustomDisplayUnit(0, LeverCGLocationUserUnits))
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(LeverTotalWeightUserUnits) Then
						ClipSB.Append(vbTab & CStr(LeverTotalWeightUser) & vbTab & Units_Mod.GetCustomDisplayUnit(36, LeverTotalWeightUserUnits))
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(LeverTotalInertiaUserUnits) Then
						ClipSB.Append(vbTab & CStr(LeverTotalInertiaUser) & vbTab & Units_Mod.GetCustomDisplayUnit(32, LeverTotalInertiaUserUnits))
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					' An angle outside -180 to 180 degrees is shown as one empty cell. Its unit
					' text follows the number with no tab between, so it shares the cell.
					If (LeverAngle >= -180) And (LeverAngle <= 180) Then
						ClipSB.Append(vbTab & CStr(LeverAngle) & Units_Mod.GetCustomDisplayUnit(37, "deg"))
					Else
						ClipSB.Append(vbTab)
					End If
					If CommonStrings.UnitsExist(SpringConstantUserUnits) Then
						ClipSB.Append(vbTab & CStr(SpringConstantUser) & vbTab & Units_Mod.GetCustomDisplayUnit(42, SpringConstantUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If
					If CommonStrings.UnitsExist(ValveClosedTorqueUserUnits) Then
						ClipSB.Append(vbTab & CStr(ValveClosedTorqueUser) & vbTab & Units_Mod.GetCustomDisplayUnit(36, ValveClosedTorqueUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					' A negative limit angle is shown as empty, and "deg" is joined straight onto
					' the number in the same cell.
					If (ThetaMin >= 0) Then
						ClipSB.Append(vbTab & CStr(ThetaMin) & "deg")
					Else
						ClipSB.Append(vbTab)
					End If

					If (ThetaMax >= 0) Then
						ClipSB.Append(vbTab & CStr(ThetaMax) & "deg")
					Else
						ClipSB.Append(vbTab)
					End If

					Select Case ValveOrientationType
						Case checkvalveOrientation.Horizontal
							ClipSB.Append(vbTab & "Horizontal")
						Case checkvalveOrientation.Vertical
							ClipSB.Append(vbTab & "Vertical (Upward Flow)")
						Case checkvalveOrientation.SpecifyAngle
							ClipSB.Append(vbTab & "Specified Angle")
					End Select

					' A negative orientation angle writes one empty cell.
					If (ValveOrientationAngle >= 0) Then
						ClipSB.Append(vbTab & CStr(ValveOrientationAngle) & " deg")
					Else
						ClipSB.Append(vbTab)
					End If
				Else
					ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
				End If

			Case 140
			Case 141
				' Translating disk data uses its own _Trans fields for area, weight and spring but
				' shares FluidMassType and the orientation settings with the swing check block.
				' Non-translating models get 14 blanks, the same count as this branch writes.
				If ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then


					If CommonStrings.UnitsExist(MaxTravelLengthUserUnits) Then
						ClipSB.Append(vbTab & CStr(MaxTravelLengthUser) & vbTab & Units_Mod.GetCustomDisplayUnit(0, MaxTravelLengthUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(DiskAreaUserUnits_Trans) Then
						ClipSB.Append(vbTab & CStr(DiskAreaUser_Trans) & vbTab & Units_Mod.GetCustomDisplayUnit(1, DiskAreaUserUnits_Trans).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(DiskWeightUserUnits_Trans) Then
						ClipSB.Append(vbTab & CStr(DiskWeightUser_Trans) & vbTab & Units_Mod.GetCustomDisplayUnit(36, DiskWeightUserUnits_Trans).Trim())

					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					Select Case FluidMassType
						Case GlobalDeclarations.checkvalveFluidMassType.Calculated
							ClipSB.Append(vbTab & "Calculated" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
						Case GlobalDeclarations.checkvalveFluidMassType.User
							If CommonStrings.UnitsExist(FluidMassUserUnits) Then
								ClipSB.Append(vbTab & CStr(FluidMassUser) & vbTab & Units_Mod.GetCustomDisplayUnit(28, FluidMassUserUnits))
							Else
								ClipSB.Append(vbTab & vbTab)
							End If
						Case GlobalDeclarations.checkvalveFluidMassType.None
							ClipSB.Append(vbTab & "None" & vbTab & Common_Mod.GetSpecialOutputText(Common_Mod.GetSpecialOutputFlags(3, False)))
					End Select

					If CommonStrings.UnitsExist(SpringConstantUserUnits_Trans) Then
						ClipSB.Append(vbTab & CStr(SpringConstantUser_Trans) & vbTab & Units_Mod.GetCustomDisplayUnit(42, SpringConstantUserUnits_Trans).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If

					If CommonStrings.UnitsExist(ValveClosedForceUserUnits) Then
						ClipSB.Append(vbTab & CStr(ValveClosedForceUser) & vbTab & Units_Mod.GetCustomDisplayUnit(36, ValveClosedForceUserUnits).Trim())
					Else
						ClipSB.Append(vbTab & vbTab)
					End If
					Select Case ValveOrientationType
						Case checkvalveOrientation.Horizontal
							ClipSB.Append(vbTab & "Horizontal")
						Case checkvalveOrientation.Vertical
							ClipSB.Append(vbTab & "Vertical (Upward Flow)")
						Case checkvalveOrientation.SpecifyAngle
							ClipSB.Append(vbTab & "Specified Angle")
					End Select

					If (ValveOrientationAngle >= 0) Then
						ClipSB.Append(vbTab & CStr(ValveOrientationAngle) & " deg")
					Else
						ClipSB.Append(vbTab)
					End If
				Else
					ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
				End If

			Case 151
				' A curve counts as present only with two or more points; a single point shows
				' "Undefined".
				If mvarValveLossVsTheta.NumDataPoints > 1 Then
					ClipSB.Append(vbTab & "Exists")
				Else
					ClipSB.Append(vbTab & "Undefined")
				End If
			Case 152
				If mvarValveLossVsTranslation.NumDataPoints > 1 Then
					ClipSB.Append(vbTab & "Exists")
				Else
					ClipSB.Append(vbTab & "Undefined")
				End If
			Case 122
				' AllowOpenInTransient is shown only when the parent junction's special condition
				' is 1; any other condition gives "N/A".
				If ParentObj.SpecialCondition = 1 Then
					If AllowOpenInTransient Then
						ClipSB.Append(vbTab & "Yes")
					Else
						ClipSB.Append(vbTab & "No")
					End If
				Else
					ClipSB.Append(vbTab & "N/A")
				End If
		End Select

	End Sub

#End Region

#End Region

End Class

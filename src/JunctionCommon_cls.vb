' Junction helper routines shared by many junction kinds: they find the pipe area a junction's
' loss is based on, compare junction and pipe areas, reset output and transient state, fill the
' common rows of an edit grid, and answer display and reference-pressure questions. The area
' methods all take the same path. They pick a connected pipe from mvarPipeNumber, using the first
' entry for upstream and the second for downstream when there is more than one pipe. They map its
' tag through PipeIndexFromTag, then read an area from PipeObj, with a diaChangeEnum value
' choosing input or solver and full or reduced. UpdatePipeAreaForLoss writes PipeAreaForLossSqFt
' and the base-area fields of mvarInternalType before asking it to update its loss factor, so
' reads of those fields reflect its last run.
Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon

	''' <summary>
	''' Junction types in the first case get no pipe-based loss area. For the others, the area comes
	''' from the pipe or user value selected by BaseAreaType, and the change type passed on to
	''' UpdateLossFactor may be remapped to a reduced kind.
	''' </summary>
	Public Sub UpdatePipeAreaForLoss(
	  Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)
		Dim pipeNum As Integer
		Dim pipeIndex As Integer
		Dim dChangeType As diaChangeEnum

		' The argument is ByRef, so working on a local copy keeps the reduced-area remapping below
		' from changing the caller's variable.
		dChangeType = diaChangeType

		Select Case JctType
			Case JctTypeEnum.pipejunction, JctTypeEnum.lblankjunction, JctTypeEnum.lassignedhead,
				 JctTypeEnum.lhglassigned, JctTypeEnum.lassignedflow, JctTypeEnum.lfreesurface, JctTypeEnum.lreservoir,
				 JctTypeEnum.levelvessel, JctTypeEnum.lgasvolbc, JctTypeEnum.lgasmassbc,
				 JctTypeEnum.lpump, JctTypeEnum.lsurgetankhgl, JctTypeEnum.lgasaccumulator, JctTypeEnum.ccontrolvalve,
				 JctTypeEnum.lcriticaldepth, JctTypeEnum.ltwophaseboundary,
				 JctTypeEnum.lorifice, JctTypeEnum.liftingelev, JctTypeEnum.lookupelev, JctTypeEnum.jctVolBalance,
				 JctTypeEnum.jctTeeWye, JctTypeEnum.jctLiqAccumulator, JctTypeEnum.jctAirValve, JctTypeEnum.jctWeir, JctTypeEnum.jctTurbine
				' -1 marks these types as having no base loss area; none of the Case Else work,
				' including UpdateLossFactor, runs for them.
				PipeAreaForLossSqFt = -1

			Case Else
				With mvarInternalType 'just shortens typing
					Select Case .BaseAreaType
						Case BaseAreaTypeEnum.baseareaUpstream
							' The stored pipe number can carry a sign, so Abs gives the tag used
							' for the lookup.
							pipeNum = System.Math.Abs(mvarPipeNumber(1))
							pipeIndex = PipeIndexFromTag(pipeNum)
							' When the tag resolves to no index, PipeAreaForLossSqFt and the
							' base-area fields keep their previous values, but UpdateLossFactor
							' still runs.
							If (pipeIndex > 0) Then
								PipeAreaForLossSqFt = PipeObj(pipeIndex).Area(dChangeType)
								.BaseAreaValue = PipeAreaForLossSqFt
								.BaseAreaUnits = "feet"
							End If

						Case BaseAreaTypeEnum.baseareaUpstreamReduced
							pipeNum = System.Math.Abs(mvarPipeNumber(1))
							pipeIndex = PipeIndexFromTag(pipeNum)
							If (pipeIndex > 0) Then
								' Reduced variants map diaInput to diaInputReduced and every other
								' change type to diaSolverReduced, e.g. diaSolver becomes
								' diaSolverReduced; the remapped value is also what
								' UpdateLossFactor receives.
								If dChangeType = diaChangeEnum.diaInput Then
									dChangeType = diaChangeEnum.diaInputReduced
								Else
									dChangeType = diaChangeEnum.diaSolverReduced
								End If
								PipeAreaForLossSqFt = PipeObj(pipeIndex).Area(dChangeType)
								.BaseAreaValue = PipeAreaForLossSqFt
								.BaseAreaUnits = "feet"
							End If

						Case BaseAreaTypeEnum.baseareaDownstream
							' The downstream pipe is the second entry only when the junction has
							' more than one pipe; a single-pipe junction falls back to its first
							' pipe.
							If mvarNumberOfPipes > 1 Then
								pipeNum = System.Math.Abs(mvarPipeNumber(2))
							Else
								pipeNum = System.Math.Abs(mvarPipeNumber(1))
							End If
							pipeIndex = PipeIndexFromTag(pipeNum)
							If (pipeIndex > 0) Then
								PipeAreaForLossSqFt = PipeObj(pipeIndex).Area(dChangeType)
								.BaseAreaValue = PipeAreaForLossSqFt
								.BaseAreaUnits = "feet"
							End If

						Case BaseAreaTypeEnum.baseareaDownstreamReduced
							If mvarNumberOfPipes > 1 Then
								pipeNum = System.Math.Abs(mvarPipeNumber(2))
							Else
								pipeNum = System.Math.Abs(mvarPipeNumber(1))
							End If
							pipeIndex = PipeIndexFromTag(pipeNum)
							If (pipeIndex > 0) Then
								If dChangeType = diaChangeEnum.diaInput Then
									dChangeType = diaChangeEnum.diaInputReduced
								Else
									dChangeType = diaChangeEnum.diaSolverReduced
								End If
								PipeAreaForLossSqFt = PipeObj(pipeIndex).Area(dChangeType)
								.BaseAreaValue = PipeAreaForLossSqFt
								.BaseAreaUnits = "feet"
							End If

						Case BaseAreaTypeEnum.baseareaUserArea, BaseAreaTypeEnum.baseareaUserDiameter
							' User area or diameter takes the area straight from BaseAreaSqFt;
							' BaseAreaValue and BaseAreaUnits are left as they were.
							PipeAreaForLossSqFt = (.BaseAreaSqFt)

					End Select
					.UpdateLossFactor(dChangeType)
				End With
		End Select

	End Sub

	''' <summary>
	''' Returns the junction's base area divided by the upstream pipe's solver reduced area,
	''' defaulting to 1 while loading, for the listed types, or when a pipe is missing or has zero
	''' area. Example: user area 0.5 sq ft over a reduced pipe area of 0.25 sq ft gives 2.0.
	''' </summary>
	Public Function BaseAreaRatio() As Single
		Dim PipeArea, JctAreaToPipeArea As Single
		Dim pipeNum As Integer
		Dim pipeIndex As Integer

		JctAreaToPipeArea = 1.0#    'Initialize JctArea to PipeArea Ratio

		' While LoadFlag is set, no pipe data is read and the ratio stays 1.
		If LoadFlag Then
		Else
			Select Case JctType
				Case JctTypeEnum.pipejunction, JctTypeEnum.lblankjunction, JctTypeEnum.lassignedhead,
					 JctTypeEnum.lhglassigned, JctTypeEnum.lassignedflow, JctTypeEnum.lfreesurface, JctTypeEnum.lreservoir,
					 JctTypeEnum.levelvessel, JctTypeEnum.lgasvolbc, JctTypeEnum.lgasmassbc,
					 JctTypeEnum.lpump, JctTypeEnum.lsurgetankhgl, JctTypeEnum.lgasaccumulator, JctTypeEnum.ccontrolvalve,
					 JctTypeEnum.lcriticaldepth, JctTypeEnum.ltwophaseboundary, JctTypeEnum.lorifice 'removed .liftingelev, .lookupelev

				Case Else
					pipeNum = System.Math.Abs(mvarPipeNumber(1))
					pipeIndex = PipeIndexFromTag(pipeNum)
					' A zero index leaves PipeArea at 0, which the later PipeArea > 0 tests turn
					' into the default ratio of 1.
					If pipeIndex Then PipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced)

					With mvarInternalType 'just shortens typing
						Select Case .BaseAreaType
							Case BaseAreaTypeEnum.baseareaUpstream
								If pipeIndex > 0 And PipeArea > 0.0# Then
									' Valves and regulators keep a ratio of 1 here. Other types
									' use solver area over reduced area only when the pipe's input
									' ScalingFactor is nonzero.
									Select Case JctType
										Case JctTypeEnum.lvalve, JctTypeEnum.regulator
											Exit Select
										Case Else
											If PipeObj(pipeIndex).ScalingFactor(diaChangeEnum.diaInput) Then JctAreaToPipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolver) / PipeArea
									End Select
								End If

							Case BaseAreaTypeEnum.baseareaUpstreamReduced
								If pipeIndex > 0 And PipeArea > 0.0# Then JctAreaToPipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeArea

							Case BaseAreaTypeEnum.baseareaDownstream
								If mvarNumberOfPipes > 1 Then
									pipeNum = System.Math.Abs(mvarPipeNumber(2))
								Else
									pipeNum = System.Math.Abs(mvarPipeNumber(1))
								End If
								' pipeIndex now points at the downstream pipe, but PipeArea is
								' still the upstream pipe's reduced area, so the ratio is
								' downstream solver area over upstream reduced area. Example: 0.2
								' / 0.1 = 2.0.
								pipeIndex = PipeIndexFromTag(pipeNum)
								If pipeIndex > 0 And PipeArea > 0.0# Then
									Select Case JctType
										Case JctTypeEnum.lvalve, JctTypeEnum.regulator
											JctAreaToPipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolver) / PipeArea
										Case Else
											JctAreaToPipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolver) / PipeArea
									End Select
								End If

							Case BaseAreaTypeEnum.baseareaDownstreamReduced
								If mvarNumberOfPipes > 1 Then
									pipeNum = System.Math.Abs(mvarPipeNumber(2))
								Else
									pipeNum = System.Math.Abs(mvarPipeNumber(1))
								End If
								pipeIndex = PipeIndexFromTag(pipeNum)
								If pipeIndex > 0 And PipeArea > 0.0# Then JctAreaToPipeArea = PipeObj(pipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeArea

							Case BaseAreaTypeEnum.baseareaUserArea, BaseAreaTypeEnum.baseareaUserDiameter
								' No pipe-index check is needed here, because the numerator comes
								' from BaseAreaSqFt rather than from a pipe.
								If PipeArea > 0.0# Then JctAreaToPipeArea = .BaseAreaSqFt / PipeArea
						End Select
					End With
			End Select
		End If
		Return JctAreaToPipeArea
	End Function

	''' <summary>
	''' True when the junction connects pipes whose solver reduced areas differ. More than two pipes
	''' always gives True, and zero or one pipe gives False.
	''' </summary>
	Public Function AreaChanges() As Boolean
		Dim FirstPipe, SecondPipe As Integer
		Dim FirstPipeArea, SecondPipeArea As Object
		Dim eqCheckFac As Double

		If (EXE_Mode) Then
			' In EXE_Mode, runtime errors in the statements that follow are skipped rather than
			' raised.
			On Error Resume Next
		End If

		If NumberOfPipes > 2 Then
			'junctions with 3 or more pipes (high velocity jet pump, for example) always supply all FM.
			AreaChanges = True
		ElseIf NumberOfPipes <= 1 Then
			AreaChanges = False
		Else
			FirstPipe = PipeIndexFromTag(System.Math.Abs(PipeNumber(1)))
			SecondPipe = PipeIndexFromTag(System.Math.Abs(PipeNumber(2)))

			FirstPipeArea = PipeObj(FirstPipe).Area(diaChangeEnum.diaSolverReduced)
			SecondPipeArea = PipeObj(SecondPipe).Area(diaChangeEnum.diaSolverReduced)
			' 99999/100000 = 0.99999 is the closeness factor handed to NearRealNumbers. Areas it
			' judges near count as equal and give False.
			eqCheckFac = 99999.0# / 100000.0#
			If NearRealNumbers(FirstPipeArea, SecondPipeArea, eqCheckFac) = True Then
				AreaChanges = False
			Else
				AreaChanges = True
			End If
		End If
	End Function

	''' <summary>
	''' Zeroes the common output, pressure, temperature and accumulated flow fields. It then zeroes
	''' the totals held on the type-specific object for check valves, control valves, pumps, relief
	''' valves and gas valves; other types reset only the common fields.
	''' </summary>
	Public Sub ClearOutput()
		TransientDataExtrapolated = False
		JctEqnNumber = 0
		OutputPressureStag = 0.0#
		OutputPressureStatic = 0.0#
		OutputTemperatureStatic = 0.0#
		OutputTemperatureStag = 0.0#
		TransientJctPressure = 0.0#
		VaporPressure = 0.0!
		rho = 0.0!
		OutputMassFlowAcc = 0.0#
		OutputVolFlowAcc = 0.0#
		OutputMassFlowThruAcc = 0.0#
		OutputVolFlowThruAcc = 0.0#

		Select Case JctType
			Case JctTypeEnum.lcheckvalve
				With JCheckValve
					.OutputVolFlowAcc = 0.0!
					.OutputMassFlowAcc = 0.0!
				End With
			Case JctTypeEnum.ccontrolvalve
				With JControlValve
					.OutputVolFlowAcc = 0.0!
					.OutputMassFlowAcc = 0.0!
				End With
			Case JctTypeEnum.lpump
				With JPump
					.OutputVolFlowAcc = 0.0!
					.OutputMassFlowAcc = 0.0!
					.OutputOverallPowerAcc = 0.0!
					.OutputIdealPowerAcc = 0.0!
					.OutputShaftPowerAcc = 0.0!
					.OutputMotorPowerAcc = 0.0!
				End With
			Case JctTypeEnum.lreliefvalve
				With JReliefValve
					.OutputVolFlowAcc = 0.0!
					.OutputMassFlowAcc = 0.0!
				End With
			Case JctTypeEnum.gvalve
				With JValve
					.OutputVolFlowAcc = 0.0!
					.OutputMassFlowAcc = 0.0!
				End With
		End Select
	End Sub

	''' <summary>
	''' Only the pressure type has a unit family here; the other initial-pressure type returns 0,
	''' which is passed to GetCustomDisplayUnit when the Initial Pressure/HGL row is built.
	''' </summary>
	Private Function getInitialPressureUnitFam() As Integer
		If InitialPressureType = InitialPressTypeEnum.pressuretype Then
			getInitialPressureUnitFam = UnitFamEnum.ff_PRESSURE
		Else
			getInitialPressureUnitFam = 0
		End If
	End Function

	''' <summary>
	''' With CommonJctData the grid is cleared and gets Common Data, Design Alerts and Notes
	''' sections plus column sizing. Without it, Design Factor, initial pressure and temperature,
	''' and Junction Icon rows are appended after whatever rows the grid already holds.
	''' </summary>
	Public Function FillEditGridJctCommon(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As JunctionCommon, Optional ByRef CommonJctData As Boolean = False) As Boolean
		Dim SpaceName As String = "Unspecified"
		Dim RowAdded As Boolean
		Dim RowText As String

		If (EXE_Mode) Then
			On Error Resume Next
		End If

		'Common fields.
		If CommonJctData Then
			' Starting from zero rows makes the common set a fresh grid; the non-common call
			' relies on rows not being cleared.
			GEGrid.Rows = 0
			RowAdded = AddCheckBoxGridHeaderSection(GEGrid, "Common Data", 0, 0, False, False)

			If UnitsExist(ElevationUnits) Then
				'family not exactly known for displayUnit
				RowAdded = AddCheckBoxGridRow(GEGrid, "Elevation", CStr(Elevation) & " " & GetCustomDisplayUnit(UnitFamEnum.FF_Length, ElevationUnits), 0, 5, "", False, "")

			Else
				RowAdded = AddCheckBoxGridRow(GEGrid, "Elevation", SpaceName, 0, 5, "", False, "")
			End If
		End If

		RowAdded = AddCheckBoxGridRow(GEGrid, "Design Factor", ToSTR((DesignFactor)), 0, 14, "", False, "")

		'initial H/P changes
		If (JctType <> JctTypeEnum.levelvessel And JctType <> JctTypeEnum.lreservoir) Or CommonJctData Then
			geJctInitialPressureComboText = GetGEJctGridComboListText(geJctListEnum.InitialPressure_list)
			If UnitsExist(InitialPressureUnits) Then
				RowAdded = AddCheckBoxGridRow(GEGrid, "Initial Pressure/HGL", ToSTR(InitialPressure) & " " & GetCustomDisplayUnit(getInitialPressureUnitFam, InitialPressureUnits), 5, 6, geJctInitialPressureComboText, False, "")
			Else
				RowAdded = AddCheckBoxGridRow(GEGrid, "Initial Pressure/HGL", SpaceName, 5, 6, geJctInitialPressureComboText, False, "")
			End If
			'Initial temperature
			If IsHeatTransferModeled() Then
				geJctInitialTemperatureComboText = GetGEJctGridComboListText(geJctListEnum.InitialPressure_list)
				If UnitsExist(InitialTemperatureUnits) Then
					RowAdded = AddCheckBoxGridRow(GEGrid, "Initial Temperature", ToSTR(InitialTemperature) & " " & GetCustomDisplayUnit(UnitFamEnum.ff_TEMPERATURE, InitialTemperatureUnits), 8, 7, geJctInitialTemperatureComboText, False, "")
				Else
					RowAdded = AddCheckBoxGridRow(GEGrid, "Initial Temperature", SpaceName, 8, 7, geJctInitialTemperatureComboText, False, "")
				End If
			End If
		End If

		'Icon.
		'Icon has special handling since it depends on other properties.  If multiple junctions selected, all need
		'the same icon style to set icon for all selected lines.  The CheckBox value used used to control
		'whether the JctGridView_Mod routint will set the icon.
		If Not CommonJctData Then
			RowAdded = AddCheckBoxGridRow(GEGrid, "Junction Icon", "Apply Selected Junction Icon", 0, 15, "", False, "")
		End If

		'Other common fields.
		'Design Alerts
		If CommonJctData Then
			RowAdded = AddCheckBoxGridHeaderSection(GEGrid, "Design Alerts", 0, 0, False, False)
			geJctDesignLimitsComboText = GetGEJctGridComboListText(geJctListEnum.InitialPressure_list)
			If NumDesignAlerts = 0 Then
				RowAdded = AddCheckBoxGridRow(GEGrid, "Design Alerts", "(none)", 3, 30, geJctDesignLimitsComboText, False, "")
			Else
				RowAdded = AddCheckBoxGridRow(GEGrid, "Design Alerts", "( " & ToSTR(NumDesignAlerts) & " defined )", 3, 30, geJctDesignLimitsComboText, False, "")
			End If
		End If

		'Identifier, Name & Notes
		If CommonJctData Then
			RowAdded = AddCheckBoxGridHeaderSection(GEGrid, "Notes", 0, 0, False, False)
			geJctNotesComboText = GetGEJctGridComboListText(geJctListEnum.InitialPressure_list)
			' The Notes row reads JctObj(0) rather than this instance and shows only whether notes
			' exist, not their text.
			If EmptyString(JctObj(0).Notes) Then
				RowText = "No Notes"
			Else
				RowText = "New Notes"
			End If
			RowAdded = AddCheckBoxGridRow(GEGrid, "Notes", RowText, 2, 8, geJctNotesComboText, False, "")
		End If

		'Format column widths for each column & page.
		If CommonJctData Then
			With GEGrid
				' Column 0 gets a fixed width, and the remaining columns auto-size with different
				' padding values.
				.ColWidth(0) = 20
				.AutoSizeCols(1, 1, 10)
				.AutoSizeCols(2, 2, 20)
				.AutoSizeCols(3, .Cols - 1, 5)
			End With
		End If

	End Function

	''' <summary>
	''' ShowNameNum is read as bits: bit 1 shows the name and bit 2 the number. The identifier is
	''' shown only when ShowNameNum is 0, and any other textType returns False.
	''' </summary>
	Public Function IsTextShownOnWksp(ByRef textType As Integer) As Boolean
		'  Checks the JctShowNameNumDlg.ShowNameNum value to see if the JctNameSelect or
		'  JctPlumEqNumSelect bits are set.
		Select Case textType
			Case textTypeEnum.textIsJctIdentifier

				If ShowNameNum = 0 Then 'special case; if both are 0 then show IDENTIFIER in draw
					IsTextShownOnWksp = True
				Else
					IsTextShownOnWksp = False
				End If
			Case textTypeEnum.textIsJctShowName
				IsTextShownOnWksp = (GetBit(1, ShowNameNum) <> 0)
			Case textTypeEnum.textIsJctShowNumber
				IsTextShownOnWksp = (GetBit(2, ShowNameNum) <> 0)
		End Select
	End Function

	Public Function IsReferencePressure() As Boolean
		'This function needs to return True if the TestPres (sent to
		'DOF array function should be the reference pressure and not JctReportPressure (otherwise)
		'it should return False.
		IsReferencePressure = False
		' Reservoirs defer to JTank, and level vessels always use the reference pressure. Gas
		' valves use it unless they exit to atmosphere. Accumulators and surge tanks need
		' SpecialCondition 0, and a one-way surge tank whose initial check valve state is 1 is
		' excluded. Every type not listed returns False.
		Select Case JctType
			Case JctTypeEnum.lreservoir
				If JTank.IsReferencePressure Then
					IsReferencePressure = True
				End If
			Case JctTypeEnum.levelvessel
				IsReferencePressure = True
			Case JctTypeEnum.gvalve
				If JValve.ExitType <> ValveExitEnum.openAtmos Then
					IsReferencePressure = True
				End If

			Case JctTypeEnum.lgasaccumulator
				If (JGasAccumulator.UseReferencePressure And (SpecialCondition = 0)) Then
					IsReferencePressure = True
				End If
			Case JctTypeEnum.lsurgetankhgl
				If ((JSurgeTank.UseReferencePressure > 0) And (SpecialCondition = 0)) And ((Not (JSurgeTank.OneWaySurgeTank And (JSurgeTank.InitialCheckValveState = 1)))) Then
					IsReferencePressure = True
				End If

			Case JctTypeEnum.lassignedflow
				If (JFlowKnown.UseReferencePressure) Then
					IsReferencePressure = True
				End If

			Case JctTypeEnum.lvalve, JctTypeEnum.regulator, JctTypeEnum.lorifice 'valve cases where reference pressure is constant and actual calculated junction pressure is used for loss option
				'IsReferencePressure is false for these cases

			Case Else


		End Select

	End Function

	''' <summary>
	''' The message count and both parallel lists are cleared together so they stay in step.
	''' </summary>
	Public Sub ClearTransientMessages()
		NumTransientMessages = 0
		mvarTransientMessagesList.Clear()
		mvarTransientMessageTimeList.Clear()

	End Sub

	''' <summary>
	''' Only reservoirs whose KnownParametersInitially is not 1 take their elevation from the
	''' initial liquid elevation in feet, and both the inlet and outlet elevation fields get the
	''' same value.
	''' </summary>
	Public Sub SetReservoirElevation()
		Dim currentElevationInFtUnits As Double
		If (JctType <> JctTypeEnum.lreservoir) Then Return

		With JTank
			If .KnownParametersInitially = 1 Then Return

			currentElevationInFtUnits = (.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial))
			mvarJctElevation = currentElevationInFtUnits
			mvarJctElevationOut = mvarJctElevation
		End With
	End Sub

End Class

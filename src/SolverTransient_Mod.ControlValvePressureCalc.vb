Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

#Region " Control Valve "
	
	''' <summary>
	''' Runs one time step for a control valve junction. It finds the setpoint, imposes pressure or
	''' flow according to the valve state, moves the state machine and logs each change, then stores
	''' the state, LastPressure and LastCv.
	''' </summary>
	Private Sub ControlValvePressureCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
		'======================================================================
		'This subroutine sets the flow to the control value specified cv
		'if the state of the control valve is controlling.  Otherwise, tt calculates
		'the cv needed to adjust the flow to the current flow in the pipe
		'======================================================================
		Dim cv, CvFromCoef As Single
		Dim Kv As Single
		Dim CMinus As Double
		Dim CPlus As Double
		Dim BPlus, BMinus As Double
		Dim FromNodeNum As Integer
		Dim FromSecNum As Long
		Dim ToNodeNum As Integer
		Dim ToSecNum As Long
		Dim p0 As Double
		Dim PressureDrop As Single
		Dim ElapsedTime As Single
		Dim ExtrapolationWarningIssued As Boolean
		Dim VerySmallValue As Double = 0.00000001
		Dim cvNow As Single
		Dim TempQ As Double
		Dim i As Integer
		Dim ControlVariableValue As Double
		Dim ValveType, Stagnation As Integer
		Dim OverrideControlVariableValue As Double
		Dim OverrideValveType, OverrideStagnation As Integer
		' TransientState is a working copy. It is written back to the valve at the end, so the
		' branches below act on the state held at entry unless they change this copy.
		Dim TransientState, vpOld As GlobalDeclarations.cvStateEnum
		Dim ControlStateString As String
		
		Dim cv_control As ControlValve = JctObj(jct).JControlValve
		
		' With the override active, the override solver value, type and stagnation setting drive
		' this step. The mapping to ValveType matches the one used for OverrideValveType further
		' down.
		If cv_control.OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
			TransientState = cv_control.TransientState
			ControlVariableValue = GetControlParameterValue(jct, CurrentTime, cv_control.OverrideControlSolver, -1, cv_control.OverrideType, False, False, False, 2, 0)
			Select Case cv_control.OverrideFunction
				Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
					ValveType = 0
				Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
					ValveType = 1
			End Select
			Stagnation = cv_control.OverrideStagnation
		Else
			TransientState = cv_control.TransientState
			ControlVariableValue = GetControlParameterValue(jct, CurrentTime, cv_control.PressureControlSolver, -1, cv_control.ControlType, False, False, False, 1, 0)
			' A valve that is off is handed to ValveCalc and nothing else here runs, so its state,
			' LastPressure and LastCv stay as they were.
			If cv_control.TransientState = cvStateEnum.cvStateOff Then
				'Transient not modeling this valve
				Call ValveCalc(jct, CurrentTime, True)
				Exit Sub
			End If
			ValveType = cv_control.ValveType
			Stagnation = cv_control.Stagnation
		End If
		
		' With variable gravity and control type 0, the setpoint is an elevation. It is turned
		' into a pressure using the height above the junction outlet (index 2) or inlet (index 1),
		' plus the ambient pressure at that elevation.
		If ComponentData.SystemData.VariableGExists And cv_control.ControlType = 0 Then
			If cv_control.OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
				If cv_control.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
					'control variable is elevation. Calculate the new pressure.
					ControlVariableValue = (cv_control.OverrideControlSolver - JctObj(jct).JctElevation(2)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(2), 0)
				ElseIf cv_control.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Then
					'control variable is elevation. Calculate the new pressure.
					ControlVariableValue = (cv_control.OverrideControlSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
				End If
			Else
				If ValveType = 0 Then
					'control variable is elevation
					ControlVariableValue = (cv_control.PressureControlSolver - JctObj(jct).JctElevation(2)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(2), 0)
				ElseIf ValveType = 1 Then
					'control variable is elevation
					ControlVariableValue = (cv_control.PressureControlSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
				End If
			End If
		End If
		
		' The setpoint never stays below vapor pressure. DVCM clamps it to vapor pressure, and
		' DGCM clamps it to 0.001 above.
		If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And ControlVariableValue < JctObj(jct).VaporPressure Then
			ControlVariableValue = JctObj(jct).VaporPressure
		ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM And ControlVariableValue < JctObj(jct).VaporPressure Then
			ControlVariableValue = JctObj(jct).VaporPressure + 0.001
		End If
		
		' Every state below, the vapor check and the LastCv step all use these sections and
		' constants, so they are fetched up front.
		Call GetConnectingPipeSectionNums(jct, FromNodeNum, FromSecNum, ToNodeNum, ToSecNum)
		Call GetCharacteristicConstants(FromNodeNum, FromSecNum, ToNodeNum, ToSecNum, CPlus, CMinus, BPlus, BMinus)
		
		Select Case TransientState
			Case cvStateEnum.cvStateControlling, cvStateEnum.cvStateOverrideControl
				With JctObj(jct).JControlValve
					' An empty connected pipe takes precedence over the setpoint, and the flow
					' comes from JctCalcEmptyPipe.
					If EmptyPipeConnectedToJct(jct, False, True) Then
						Call JctCalcEmptyPipe(jct, True, TempQ)
					Else
						Select Case ValveType
							' FromTo holds the setpoint on the downstream pipe and imposes the
							' resulting flow on the upstream pipe. The pressure must be set before
							' the flow is read.
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
								Call UpdateData_KnownPressure(jct, ControlVariableValue, False, ToNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
								If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
									Call CalcLocalLosses(jct, ControlVariableValue, ToNodeNum)
								End If
								If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
									Call ValveCalcKnownPressureDGCM(jct, 0, ControlVariableValue, 0, TempQ, 0, 0, Stagnation)
								Else
									TempQ = PipeObj(ToNodeNum).FlowUpSecNew((ToSecNum))
								End If
								Call UpdateData_KnownFlow(jct, TempQ, False, FromNodeNum, 0, False, False)
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
								Call UpdateData_KnownPressure(jct, ControlVariableValue, False, FromNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
								If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
									Call CalcLocalLosses(jct, ControlVariableValue, FromNodeNum)
								End If
								If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
									Call ValveCalcKnownPressureDGCM(jct, ControlVariableValue, 0, 0, TempQ, 0, 0, Stagnation)
								Else
									TempQ = PipeObj(FromNodeNum).FlowDnSecNew((FromSecNum))
								End If
								Call UpdateData_KnownFlow(jct, TempQ, False, ToNodeNum, 0, False, False)
						End Select
					End If
					
					Call CheckControlValveFailure(jct, CurrentTime, ValveType, ControlVariableValue, Stagnation, CPlus, CMinus, BPlus, BMinus, TempQ, FromNodeNum, FromSecNum, ToNodeNum, ToSecNum, TransientState, True)
					
					PressureDrop = PipeObj(FromNodeNum).PStagSecNew((FromSecNum)) - PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) + DP_JctHydro(jct)
					' Example: rho 62.375 and a drop of 100 give a root of 10, and TempQ 1.3897
					' divided by 0.13897 gives 10, so cv is 1. A drop of zero or less has no real
					' root, so the valve is taken as fully open.
					If PressureDrop > 0 Then
						cv = TempQ / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
					Else
						cv = .FullyOpenCV
					End If
					
					' A negative FullyOpenCV disables the upper clamp. When cv is clamped, the
					' flow is recomputed for the clamped cv so that flow and opening agree.
					If cv > .FullyOpenCV And .FullyOpenCV >= 0 Then
						cv = .FullyOpenCV
						TempQ = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, cv, JctObj(jct).rho, DP_JctHydro(jct))
					ElseIf cv < 0 Then
						cv = 0
						TempQ = InteriorPipeFlow(CPlus, CMinus, BPlus, BMinus, DP_JctHydro(jct))
					ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And ValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom And TransientState = cvStateEnum.cvStateControlling Then
						
						'' this code was added to avoid problems when the flow calculated choked flow caused a pressure in
						'' in the pipe upstream from the valve that is less than the vapor pressure of the liquid. When this
						'' situation occurs, a check is made to see if a massive cavity would exist in the pipe. According
						'' to the DVCM model, if thetp2 is greater than 0.95 and the DP across the valve is less than zero,
						'' then massive cavitation occurs in the pipe. In this calculation, the pressure in the pipe is assumed
						'' to be equal to the vapor pressure of the liquid and there is no velocity in the pipe at the beginning
						'' of the time step. Thus, the DP across the valve is equal to the P to which the pipe is being held
						'' constant. The velocity of the flow in the pipe upstream from the vapor pocket is equal to that calculated
						'' by the interior pipe solver. This velocity is used with the area of the pipe to calculate the
						'' flow upstream from the vapor pocket. The new "choked flow" is then calculated given the new DP across
						'' the valve based on the new flowrate. A new cv is then calculated and the cavitation calculation
						'' is performed again. This check continues until a choked flow occurs in the pipe.

						Call UpdateData_KnownPressure(jct, ControlVariableValue, False, FromNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
						If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
							Call CalcLocalLosses(jct, ControlVariableValue, FromNodeNum)
						End If
						' p0 is the inlet pressure just after the setpoint is imposed. It is the
						' reference for the retry test below, so it must be read before
						' ValveVaporCalculations runs.
						p0 = PipeObj(FromNodeNum).PStagSecNew((FromSecNum))
						TempQ = PipeObj(FromNodeNum).FlowDnSecNew((FromSecNum))
						Call UpdateData_KnownFlow(jct, TempQ, False, ToNodeNum, 0, False, False)
						' The old-step vapor volume also counts, so a cavity that already exists
						' keeps the downstream side at vapor pressure even if its new pressure has
						' recovered.
						If PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) < PipeObj(ToNodeNum).vp(1) Or PipeObj(ToNodeNum).VVSecOld((ToSecNum), True) > 0 Then
							'This is the condition for massive cavity in the pipe (large vapor pocket)
							PressureDrop = p0 - PipeObj(ToNodeNum).vp(1) + DP_JctHydro(jct)
						Else
							PressureDrop = p0 - PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) + DP_JctHydro(jct)
						End If
						' A drop of zero or less has no real root, so the valve is taken as fully
						' open.
						If PressureDrop > 0 Then
							cv = TempQ / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
						Else
							'Pressure drop across the valve has reached 0
							cv = .FullyOpenCV
						End If
						Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
						' NearRealNumbers with 0.999 tests whether the vapor calculations left the
						' inlet pressure close to p0. The loop below runs at most 15 passes and
						' stops as soon as that test holds. After 15 passes the last values stand
						' with no further check.
						If Not NearRealNumbers(PipeObj(FromNodeNum).PStagSecNew((FromSecNum)), p0, 0.999) Or PipeObj(ToNodeNum).VVSecNew((ToSecNum)) > 0 Then
							'IM SDK Bug # 1380
							'Updating the data is not working correctly resulting in a massive cavitation situation not being corrected.
							'Just loop through 15 times to update the data and recalc.
							For i = 1 To 15
								Call UpdateData_KnownPressure(jct, ControlVariableValue, False, FromNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
								If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
									Call CalcLocalLosses(jct, ControlVariableValue, FromNodeNum)
								End If
								PressureDrop = PipeObj(FromNodeNum).PStagSecNew((FromSecNum)) - PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) + DP_JctHydro(jct)
								If PressureDrop > 0 Then
									cv = PipeObj(FromNodeNum).FlowDnSecNew((FromSecNum)) / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
								Else
									cv = .FullyOpenCV
								End If
								Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
								If NearRealNumbers(PipeObj(FromNodeNum).PStagSecNew((FromSecNum)), p0, 0.999) Then Exit For
							Next 
						End If
					End If
				End With
			Case cvStateEnum.cvStateFailedOpen, cvStateEnum.cvStateFailedOpenPermanent
				With JctObj(jct).JControlValve
					If JctObj(jct).JControlValve.ApplyOpeningRate = True Then
						'Calc Cv at failure
						cv = .LastCv + (.GetMaxControlValveRate(jct, 1, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
						If cv > .FullyOpenCV Then
							cv = .FullyOpenCV
						End If
					Else
						cv = .FullyOpenCV
					End If
				End With
				If EmptyPipeConnectedToJct(jct, False, True) Then
					Call JctCalcEmptyPipe(jct, True, TempQ)
				Else
					If cv > 0 Then
						TempQ = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, cv, JctObj(jct).rho, DP_JctHydro(jct))
					Else
						TempQ = InteriorPipeFlow(CPlus, CMinus, BPlus, BMinus, DP_JctHydro(jct))
					End If
					If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
						Call ValveCalcDGCM(jct, cv, TempQ, 0, DP_JctHydro(jct), False)
					End If
					Call UpdateData_KnownFlow(jct, TempQ, False, 0, 0, False, False)
					If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
						Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
					End If
				End If
				' Only the non-permanent failed state can regain control. This routine never moves
				' a valve out of a permanent failure.
				If TransientState = cvStateEnum.cvStateFailedOpen Then
					Select Case ValveType
						Case cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
							If ControlValveCanControl(jct, ControlVariableValue, cv, ValveType, Stagnation) Then
								With JctObj(jct).JControlValve
									' With a closing transient defined, the valve first follows
									' the closing table. Its clock and StartIndexClosing are reset
									' so that the table is read from its start.
									If .TransientExistsClosing Then
										'Must Close first before starting tt to control state
										TransientState = cvStateEnum.cvStateClosingTowardsControl
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to regain control"), CurrentTime)
										.TransientStartTime = CurrentTime
										.StartIndexClosing = Nothing
									Else
										TransientState = cvStateEnum.cvStateControlling
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
									End If
								End With
							End If
						Case cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
							If ControlValveCanControl(jct, ControlVariableValue, cv, ValveType, Stagnation) Then
								With JctObj(jct).JControlValve
									If .TransientExistsClosing Then
										'Must Close first before starting tt to control state
										TransientState = cvStateEnum.cvStateClosingTowardsControl
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to regain control"), CurrentTime)
										.TransientStartTime = CurrentTime
										.StartIndexClosing = Nothing
									Else
										TransientState = cvStateEnum.cvStateControlling
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
									End If
								End With
							End If
					End Select
				End If
				
			Case cvStateEnum.cvStateFailedClosed, cvStateEnum.cvStateFailedClosedPermanent
				With JctObj(jct).JControlValve
					' Without a closing rate, the valve shuts at once and passes no flow.
					If (JctObj(jct).JControlValve.ApplyClosingRate = True) Then
						'Calculate CV at failure
						cv = .LastCv - (.GetMaxControlValveRate(jct, 0, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
						If cv < 0 Then
							cv = 0
						End If
						If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
							Call ValveCalcDGCM(jct, cv, TempQ, 0, DP_JctHydro(jct), False)
						Else
							TempQ = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, cv, JctObj(jct).rho, DP_JctHydro(jct))
						End If
					Else
						cv = 0
						TempQ = 0
					End If
				End With
				Call UpdateData_KnownFlow(jct, TempQ, False, 0, 0, False, False)
				If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
					Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
				End If
				If TransientState = cvStateEnum.cvStateFailedClosed Then
					With JctObj(jct).JControlValve
						Select Case ValveType
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
								' A failed-closed FromTo valve regains control once the downstream
								' pressure falls below the setpoint. The ToFrom case regains once
								' the upstream pressure rises above it.
								If PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) < ControlVariableValue Then
									vpOld = TransientState
									' With an opening transient defined, the valve ramps open
									' first, and its clock and StartIndexOpening are reset.
									If .TransientExistsOpening Then
										TransientState = cvStateEnum.cvStateOpeningTowardsControl
										ControlStateString = "started to regain control"
										.TransientStartTime = CurrentTime
										.StartIndexOpening = Nothing
									Else
										ControlStateString = "regained control"
										TransientState = cvStateEnum.cvStateControlling
										' Without an opening transient, this step's cv follows the
										' same ramp from LastCv as a failed-open valve, capped at
										' fully open.
										If JctObj(jct).JControlValve.ApplyOpeningRate = True Then
											'Calculate CV at failure
											cv = .LastCv + (.GetMaxControlValveRate(jct, 1, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
											If cv > JctObj(jct).JControlValve.FullyOpenCV Then
												cv = JctObj(jct).JControlValve.FullyOpenCV
											End If
										Else
											cv = .FullyOpenCV
										End If
									End If
									' Only valves with an override function take this path. The
									' local state is stored on the valve first, because
									' CheckCVOverrideStateChange is given only the junction, the
									' time and the message.
									If JctObj(jct).JControlValve.OverrideFunction <> cvoverrideFunctionEnum.cvoverrideFunctionNone Then
										'Checking if transient crosses over back to override state
										.TransientState = TransientState
										Call CheckCVOverrideStateChange(jct, CurrentTime, False, ControlStateString)
										' When the override is active, its setpoint is re-read and
										' tested in its own direction: HighOutletPressure as
										' FromTo and LowInletPressure as ToFrom. If the valve
										' cannot control there, the state from before this step is
										' restored and the override returns to normal.
										If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
											' this bit of code "updates" the new flowrate and the control variable value before sending
											' these parameters to the valve control routine.
											OverrideControlVariableValue = GetControlParameterValue(jct, CurrentTime, .OverrideControlSolver, -1, .OverrideType, False, False, False, 2, 0)
											Select Case .OverrideFunction
												Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
													OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
												Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
													OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
											End Select
											OverrideStagnation = cv_control.OverrideStagnation
											cv = 0
											If ControlValveCanControl(jct, OverrideControlVariableValue, cv, OverrideValveType, OverrideStagnation) Then
												'Was in override control in original controlled state before failure.
												'Need to continue in override control
												JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
												TransientState = .TransientState
											Else
												'Was NOT in override control in original controlled state before failure.
												'Need to continue in normal controlled state.
												TransientState = vpOld
												.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
											End If
										Else
											'Already went back to normal controlled state
											JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
											TransientState = .TransientState
										End If
									Else
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
									End If
								' The downstream pressure is not below the setpoint, but a low
								' inlet pressure override may still be able to control. It is
								' tested as a ToFrom valve against the override setpoint. On
								' success the state is taken from the valve as it stands.
								ElseIf .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Then
									'Need to check if override condition reach regaining control
									OverrideControlVariableValue = GetControlParameterValue(jct, CurrentTime, .OverrideControlSolver, -1, .OverrideType, False, False, False, 2, 0)
									OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
									OverrideStagnation = cv_control.OverrideStagnation
									cv = 0
									If ControlValveCanControl(jct, OverrideControlVariableValue, cv, OverrideValveType, OverrideStagnation) Then
										'Back in control under low inlet pressure override function
										ControlStateString = "override regained control"
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
										TransientState = .TransientState
									End If
								End If
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
								If PipeObj(FromNodeNum).PStagSecNew((FromSecNum)) > ControlVariableValue Then
									vpOld = TransientState
									If .TransientExistsOpening Then
										TransientState = cvStateEnum.cvStateOpeningTowardsControl
										ControlStateString = "started to regain control"
										.TransientStartTime = CurrentTime
										.StartIndexOpening = Nothing
									Else
										TransientState = cvStateEnum.cvStateControlling
										ControlStateString = "regained control"
										If JctObj(jct).JControlValve.ApplyOpeningRate = True Then
											'Calculate CV at failure
											cv = .LastCv + (.GetMaxControlValveRate(jct, 1, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
											If cv > JctObj(jct).JControlValve.FullyOpenCV Then
												cv = JctObj(jct).JControlValve.FullyOpenCV
											End If
										Else
											cv = .FullyOpenCV
										End If
									End If
									If JctObj(jct).JControlValve.OverrideFunction <> cvoverrideFunctionEnum.cvoverrideFunctionNone Then
										'Checking if transient crosses over back to override state
										.TransientState = TransientState
										Call CheckCVOverrideStateChange(jct, CurrentTime, False, ControlStateString)
										If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
											' this bit of code "updates" the new flowrate and the control variable value before sending
											' these parameters to the valve control routine.
											OverrideControlVariableValue = GetControlParameterValue(jct, CurrentTime, .OverrideControlSolver, -1, .OverrideType, False, False, False, 2, 0)
											Select Case .OverrideFunction
												Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
													OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
												Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
													OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
											End Select
											OverrideStagnation = cv_control.OverrideStagnation
											cv = 0
											If ControlValveCanControl(jct, OverrideControlVariableValue, cv, OverrideValveType, OverrideStagnation) Then
												'Was in override control in original controlled state before failure.
												'Need to continue in override control
												JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
												TransientState = .TransientState
											Else
												'Was NOT in override control in original controlled state before failure.
												'Need to continue in normal controlled state.
												TransientState = vpOld
												.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal
											End If
										Else
											'Already went back to normal controlled state
											JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
											TransientState = .TransientState
										End If
									Else
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
									End If
								' This mirrors the FromTo case: a high outlet pressure override is
								' tested as a FromTo valve against its own setpoint.
								ElseIf .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
									'Need to check if override condition reach regaining control
									OverrideControlVariableValue = GetControlParameterValue(jct, CurrentTime, .OverrideControlSolver, -1, .OverrideType, False, False, False, 2, 0)
									OverrideValveType = cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
									OverrideStagnation = cv_control.OverrideStagnation
									cv = 0
									If ControlValveCanControl(jct, OverrideControlVariableValue, cv, OverrideValveType, OverrideStagnation) Then
										'Back in control under high outlet pressure override
										ControlStateString = "override regained control"
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, ControlStateString), CurrentTime)
										TransientState = .TransientState
									End If
								End If
						End Select
					End With
				End If
			Case cvStateEnum.cvStateClosingTowardsFailure
				With JctObj(jct).JControlValve
					ElapsedTime = CurrentTime - .TransientStartTime
					
					Select Case .LossType
						Case cvLossTypeEnum.cvLossTypeCv
							' With PctDependentValuesFailure = 1, the table holds a fraction of
							' the fully open cv, so 0.4 with FullyOpenCV 200 gives cv 80.
							' Otherwise the table holds cv directly.
							If .PctDependentValuesFailure = 1 Then
								cv = .FullyOpenCV * JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
							Else
								cv = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
							End If
						Case cvLossTypeEnum.cvLossTypeKv
							If .PctDependentValuesFailure = 1 Then
								' Kv tables are scaled in Kv terms and then converted back to cv.
								Kv = Cv_To_Kv(.FullyOpenCV) * JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
								cv = Kv_To_Cv(Kv)
							Else
								Kv = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
								cv = Kv_To_Cv(Kv)
							End If
						Case cvLossTypeEnum.cvLossTypeKCoef
							If .PctDependentValuesFailure = 1 Then
								' Both branches read the table the same way, and CvFromParameter
								' turns the value into cv by loss type.
								CvFromCoef = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, True, False)
							Else
								'Added percentDependentValues = True
								CvFromCoef = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, True, False)
							End If
							cv = CvFromParameter(CvFromCoef, .LossType, jct)
					End Select
					' Once the closing table reaches zero, the transient ends: the valve fails
					' closed, its start time is cleared and no flow passes.
					If cv <= 0 Then
						TransientState = cvStateEnum.cvStateFailedClosed
						JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed closed"), CurrentTime)
						cv = 0
						.TransientStartTime = Nothing
						TempQ = 0
					ElseIf cv > 0 Then
						TempQ = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, cv, JctObj(jct).rho, DP_JctHydro(jct))
					End If
					If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
						Call ValveCalcDGCM(jct, cv, TempQ, 0, DP_JctHydro(jct), False)
					End If
					If EmptyPipeConnectedToJct(jct, False, True) Then
						Call JctCalcEmptyPipe(jct, True, TempQ)
					Else
						Call UpdateData_KnownFlow(jct, TempQ, False, 0, 0, False, False)
						If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
							Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
						End If
					End If
				End With
				' Only a valve that is still closing can regain control here. One that has just
				' failed closed is checked again next step.
				If TransientState = cvStateEnum.cvStateClosingTowardsFailure Then
					With JctObj(jct).JControlValve
						Select Case ValveType
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
								'Calculate the new cv
								If ControlValveCanControl(jct, ControlVariableValue, cv, ValveType, Stagnation) Then
									If .TransientExistsOpening Then
										'regained control but also must open back up
										TransientState = cvStateEnum.cvStateOpeningTowardsControl
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to regain control"), CurrentTime)
										.TransientStartTime = CurrentTime
										.StartIndexOpening = Nothing
									Else
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
										TransientState = cvStateEnum.cvStateControlling
									End If
								End If
							Case cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
								'Calculate the new cv
								If ControlValveCanControl(jct, ControlVariableValue, cv, ValveType, Stagnation) Then
									If .TransientExistsOpening Then
										'regained control but also must open back up
										TransientState = cvStateEnum.cvStateOpeningTowardsControl
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to regain control"), CurrentTime)
										.TransientStartTime = CurrentTime
										.StartIndexOpening = Nothing
									Else
										JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
										TransientState = cvStateEnum.cvStateControlling
									End If
								End If
						End Select
					End With
				End If
			Case cvStateEnum.cvStateOpeningTowardsFailure, cvStateEnum.cvStateOpeningTowardsControl, cvStateEnum.cvStateClosingTowardsControl
				With JctObj(jct).JControlValve
					ElapsedTime = CurrentTime - .TransientStartTime
					
					' Opening reads TransientData2 with StartIndexOpening, and closing reads
					' TransientData1 with StartIndexClosing. Each direction keeps its own start
					' index.
					If TransientState = cvStateEnum.cvStateOpeningTowardsControl Or TransientState = cvStateEnum.cvStateOpeningTowardsFailure Then
						'Opening so use trans 2
						Select Case .LossType
							Case cvLossTypeEnum.cvLossTypeCv
								If .PctDependentValuesFailure = 1 Then
									cv = .FullyOpenCV * JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, False, False)
								Else
									cv = JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, False, False)
								End If
							Case cvLossTypeEnum.cvLossTypeKv
								If .PctDependentValuesFailure = 1 Then
									Kv = Cv_To_Kv(.FullyOpenCV) * JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, False, False)
									cv = Kv_To_Cv(Kv)
								Else
									Kv = JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, False, False)
									cv = Kv_To_Cv(Kv)
								End If
							Case cvLossTypeEnum.cvLossTypeKCoef
								If .PctDependentValuesFailure = 1 Then
									CvFromCoef = JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, True, False)
								Else
									CvFromCoef = JctObj(jct).TransientData2.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexOpening, ExtrapolationWarningIssued, True, False)
								End If
								cv = CvFromParameter(CvFromCoef, .LossType, jct)
						End Select
					ElseIf TransientState = cvStateEnum.cvStateClosingTowardsControl Then
						'Closing so use trans 1
						Select Case .LossType
							Case cvLossTypeEnum.cvLossTypeCv
								If .PctDependentValuesFailure = 1 Then
									cv = .FullyOpenCV * JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
								Else
									cv = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
								End If
							Case cvLossTypeEnum.cvLossTypeKv
								If .PctDependentValuesFailure = 1 Then
									Kv = Cv_To_Kv(.FullyOpenCV) * JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
									cv = Kv_To_Cv(Kv)
								Else
									Kv = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, False, False)
									cv = Kv_To_Cv(Kv)
								End If
							Case cvLossTypeEnum.cvLossTypeKCoef
								If .PctDependentValuesFailure = 1 Then
									CvFromCoef = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, True, False)
								Else
									CvFromCoef = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(ElapsedTime, 1, AllowExtrapolation, .StartIndexClosing, ExtrapolationWarningIssued, True, False)
								End If
								cv = CvFromParameter(CvFromCoef, .LossType, jct)
						End Select
					End If
				End With
				
				' The setpoint is imposed first, as in the controlling state, so that cvNow below
				' is the cv the setpoint would need.
				If EmptyPipeConnectedToJct(jct, False, True) Then
					Call JctCalcEmptyPipe(jct, True, TempQ)
				Else
					Select Case ValveType
						Case cvFromToTypeEnum.cvFromToTypeKnownPressureFromTo
							Call UpdateData_KnownPressure(jct, ControlVariableValue, False, ToNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
							If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
								Call CalcLocalLosses(jct, ControlVariableValue, ToNodeNum)
							End If
							If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
								Call ValveCalcKnownPressureDGCM(jct, 0, ControlVariableValue, 0, TempQ, 0, 0, Stagnation)
							Else
								TempQ = PipeObj(ToNodeNum).FlowUpSecNew((ToSecNum))
							End If
							Call UpdateData_KnownFlow(jct, TempQ, False, FromNodeNum, 0, False, False)
						Case cvFromToTypeEnum.cvFromToTypeKnownPressureToFrom
							Call UpdateData_KnownPressure(jct, ControlVariableValue, False, FromNodeNum, False, False, (Stagnation = cvStagStaticType.cvStagStaticTypeStagnation), 0, 0, 0, 0)
							If (Stagnation = cvStagStaticType.cvStagStaticTypeStatic) Then
								Call CalcLocalLosses(jct, ControlVariableValue, FromNodeNum)
							End If
							If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
								Call ValveCalcKnownPressureDGCM(jct, ControlVariableValue, 0, 0, TempQ, 0, 0, Stagnation)
							Else
								TempQ = PipeObj(FromNodeNum).FlowDnSecNew((FromSecNum))
							End If
							Call UpdateData_KnownFlow(jct, TempQ, False, ToNodeNum, 0, False, False)
					End Select
				End If
				
				PressureDrop = PipeObj(FromNodeNum).PStagSecNew((FromSecNum)) - PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) + DP_JctHydro(jct)
				' A drop at or below 1e-8 would give a zero or NaN root, so cvNow is set to -1
				' instead. Because -1 is below any table cv of zero or more, an opening transient
				' then counts as having regained control.
				If PressureDrop > VerySmallValue Then
					cvNow = TempQ / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
				Else
					cvNow = -1
				End If
				
				' cvNow is the cv the setpoint needs, while cv is where the table ramp has got to.
				' When opening, control is regained once the needed cv falls below the ramp. When
				' closing, it is regained once the needed cv rises above it. In both cases the
				' setpoint flow already imposed is kept. OpeningTowardsFailure never regains
				' control at this point.
				If (cvNow < cv And TransientState = cvStateEnum.cvStateOpeningTowardsControl) Or (cvNow > cv And TransientState = cvStateEnum.cvStateClosingTowardsControl) Then
					'Control has been regained while completing tt. Now go back to normal control
					JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
					TransientState = cvStateEnum.cvStateControlling
				Else
					' Control is not yet regained, so the setpoint flow is replaced by the flow
					' through the table cv. A cv of zero or less passes no flow.
					If cv > 0 Then
						If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
							Call ValveCalcDGCM(jct, cv, TempQ, 0, DP_JctHydro(jct), False)
						Else
							TempQ = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, cv, JctObj(jct).rho, DP_JctHydro(jct))
						End If
					Else
						TempQ = 0
					End If
					If EmptyPipeConnectedToJct(jct, False, True) Then
						Call JctCalcEmptyPipe(jct, True, TempQ)
					Else
						Call UpdateData_KnownFlow(jct, TempQ, False, 0, 0, False, False)
						If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
							Call ValveVaporCalculations(jct, cv, FromNodeNum, ToNodeNum, CPlus, CMinus, BPlus, BMinus)
						End If
					End If
				End If
		End Select
		
		'The vp checks are done at the end of the calc. Should be done after vp calcs
		'plus solver requires this at least until junctions can report vp to solver.
		If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
			' Each side is held at vapor pressure: a static pressure below it resets the section's
			' stagnation pressure to the value that matches vapor pressure.
			With PipeObj(FromNodeNum)
				If GetStaticPressure(FromNodeNum, FromSecNum, .vp(1), False) < .vp(1) Then
					.PStagSecNew(FromSecNum) = GetStagnationPressure(.vp(1), FromNodeNum, FromSecNum)
				End If
			End With
			With PipeObj(ToNodeNum)
				If GetStaticPressure(ToNodeNum, ToSecNum, .vp(1), False) < .vp(1) Then
					.PStagSecNew(ToSecNum) = GetStagnationPressure(.vp(1), ToNodeNum, ToSecNum)
				End If
			End With
		End If
		
		' The flag is only set here and not cleared, so it keeps any extrapolation reported for
		' this junction.
		If ExtrapolationWarningIssued Then
			JctObj(jct).TransientDataExtrapolated = True
		End If
		
		With JctObj(jct).JControlValve
			.TransientState = TransientState
			' LastPressure stores the setpoint after elevation conversion and vapor clamping.
			.LastPressure = ControlVariableValue
			
			' LastCv is the starting point for the next step's ramps, so each state stores the cv
			' it used.
			Select Case TransientState
				Case cvStateEnum.cvStateFailedClosed, cvStateEnum.cvStateFailedClosedPermanent
					If .ApplyClosingRate = True Then
						'Calculate the rate then the cv
						cvNow = .LastCv - (.GetMaxControlValveRate(jct, 0, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
						If cvNow < 0 Then
							cvNow = 0
						End If
						.LastCv = cvNow
					Else
						.LastCv = 0
					End If
					
				Case cvStateEnum.cvStateFailedOpen, cvStateEnum.cvStateFailedOpenPermanent
					If .ApplyOpeningRate = True Then
						'Calculate the rate then the cv
						cvNow = .LastCv + (.GetMaxControlValveRate(jct, 1, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
						If cvNow > .FullyOpenCV Then
							cvNow = .FullyOpenCV
						End If
						.LastCv = cvNow
					Else
						.LastCv = .FullyOpenCV
					End If
					
				Case cvStateEnum.cvStateClosingTowardsFailure, cvStateEnum.cvStateClosingTowardsControl, cvStateEnum.cvStateOpeningTowardsControl, cvStateEnum.cvStateOpeningTowardsFailure
					.LastCv = cv
					
				Case Else
					PressureDrop = PipeObj(FromNodeNum).PStagSecNew((FromSecNum)) - PipeObj(ToNodeNum).PStagSecNew((ToSecNum)) + DP_JctHydro(jct)
					If PressureDrop > VerySmallValue Then
						'uses state space solver calcs for check
						If .ApplyOpeningRate = False And .ApplyClosingRate = False Then
							.LastCv = TempQ / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
							If cv <= .LastCv And cv > 0 Then
								.LastCv = cv
							End If
						Else
							' With rate limits, the derived cv may move away from LastCv by at
							' most rate times time step. Example: LastCv 50, derived cv 70,
							' opening rate 8 and time step 0.5 give a stored cv of 54. Only the
							' stored cv is limited; the flow already imposed this step is left as
							' it is.
							cv = TempQ / (JctObj(jct).rho * 0.0022280100000000003) / (PressureDrop * 62.375 / JctObj(jct).rho) ^ 0.5
							If .ApplyOpeningRate And cv > .LastCv Then
								cvNow = .LastCv + (.GetMaxControlValveRate(jct, 1, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
								If (cv > cvNow) Then
									cv = cvNow
								End If
							ElseIf .ApplyClosingRate And cv < .LastCv Then
								cvNow = .LastCv - (.GetMaxControlValveRate(jct, 0, (.LastCv / .FullyOpenCV) * 100)) * ComponentData.SectioningData.TimeStep
								If cv < cvNow Then
									cv = cvNow
								End If
							End If
							.LastCv = cv
						End If
					Else
						.LastCv = -1
						' With no usable drop, the cv of this step is kept when both sides are at
						' or below vapor pressure, or when flow is nonzero. Zero flow stores 0.
						If GetStaticPressure(FromNodeNum, FromSecNum, 0, False) <= PipeObj(FromNodeNum).vp(1) And GetStaticPressure(ToNodeNum, ToSecNum, 0, False) <= PipeObj(ToNodeNum).vp(1) Then
							.LastCv = cv
						ElseIf TempQ = 0 Then
							'Pressure drop converged to 0 for one end of the valve but did not converge on
							'the low side. Once pressure was reached for the high side, the pressure drop
							'stopped updating but needs to still be looking for convergence on low pressure end.
							.LastCv = 0
						Else
							.LastCv = cv
						End If
					End If
					
			End Select
		End With
	End Sub
	
#End Region
End Module

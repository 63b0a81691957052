' Prepares a pump junction's solver state before a run. SetupInitialSolverData resolves the curve
' reference density, loads solver variables and curve and best-efficiency data, and converts the
' integral check valve settings into solver units. SetupTransientData reads the steady-state pipe
' results around the parent junction, such as flow, pressures and density. From them it derives
' per-pump flow, pressure rise, speed, power, control targets and the starting values for the
' selected transient model. Both methods reach the junction and its pipes through ParentJctIndex,
' and SetupTransientData needs the steady-state pipe outputs to be filled already.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Class Pump
	''' <summary>
	''' When ClearMessagesFlag is True, the four-quadrant range flags and the transient warning
	''' flags are reset. Pass False to keep the warnings raised by an earlier pass.
	''' </summary>
	Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
		
		Dim i As Integer
		Dim InletPressureElev As Single
		Dim PipeIndexes(1) As Integer
		Dim FlowAreas(1) As Double
		Dim CurrentPump As PumpConfig
		Dim JctDeltaP As Double
		Dim SteadyFlow As Double
		Dim SteadyPressureOutfall As Double
		Dim PipeIndex As Integer
		Dim DataFileName As String
		Dim ConstantMultiplier As Single
		
		' PipeIndex(1) supplies the upstream side and PipeIndex(2) the downstream side. A
		' submerged pump uses only PipeIndex(1).
		PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
		
		With PipeObj(PipeIndex)
			SteadyFlowCombinedPump = .OutputFlowPipe
		End With
		' The combined flow is split evenly across the parallel pumps. For example, 30 lbm/s
		' through 3 parallel pumps gives 10 lbm/s per pump.
		SteadyFlowOnePump = SteadyFlowCombinedPump / NumberParallelPumps
		
		
		' ControlPressureStagnation 0 takes stagnation pressures and any other value takes static
		' pressures. A submerged pump has no upstream pipe, so its upstream pressure comes from
		' SubmergedPressureSolver and its downstream pressure from the inlet end of its only pipe.
		If ControlPressureStagnation = 0 Then
			If Not SubmergedPump Then 
				SteadyPressureUpstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStag(2)
				SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(2)).OutputPressureStag(1)
			Else
				SteadyPressureUpstream = SubmergedPressureSolver
				SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStag(1)
			End If 
		Else
			If Not SubmergedPump Then 
				SteadyPressureUpstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStatic(2)
				SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(2)).OutputPressureStatic(1)
			Else
				SteadyPressureUpstream = SubmergedPressureSolver
				SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(1)).OutputPressureStatic(1)
			End If 
		End If 
		' Cleared after it is read so the block below can rebuild it. For a non-submerged pump it
		' stays zero.
		SubmergedPressureSolver = 0
		
		'Add submerged pump pressure to steady state pressures
		If SubmergedPump <> 0 Then 
			
			' For surface conditions, the surface pressure is converted to solver units. The
			' per-foot head factor times the depth in feet is added to it. The sum is converted
			' back to the user's units and then passed to ConvertExitValueToPressure like any
			' other exit value.
			If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then 
				Dim SurfacePressure As Single
				
				'Use the Surface Pressure and add the head over the pump ending at the pressure of the pump
				Dim HeadOverPump As Single
				Dim SubmergedPumpPressureTotal As Single
				SurfacePressure = Units_Mod.ConvertPressure(SubmergedPumpPressure, SubmergedPumpPressureUnits, "", - 1)
				HeadOverPump = SolveMod.HToP(JctObj(ParentJctIndex).PipeIndex(1), SolveMod.G, True, False)

				' For example, a surface pressure of 14.7 with a factor of 0.433 per foot and a
				' depth of 10 ft gives 14.7 + 4.33 = 19.03 before the conversion back.
				SubmergedPumpPressureTotal = Units_Mod.ConvertPressure(SurfacePressure + HeadOverPump * (Units_Mod.Convert_To_Feet(SubmergedPumpDepthUnits) * SubmergedPumpDepth), "", SubmergedPumpPressureUnits, - 1)
				SubmergedPressureSolver = Junction_Mod.ConvertExitValueToPressure(ParentJctIndex, SubmergedPumpSurfaceType, SubmergedPumpPressureTotal, SubmergedPumpPressureUnits, 1)
			Else
				SubmergedPressureSolver = Junction_Mod.ConvertExitValueToPressure(ParentJctIndex, SubmergedPumpSurfaceType, SubmergedPumpPressure, SubmergedPumpPressureUnits, 1)
			End If
			
			' The temperature is stored in deg. R. The pump's own temperature is used when heat
			' transfer is modeled, and otherwise the system temperature if it has units. If
			' neither applies, SubmergedTemperatureSolver keeps its previous value.
			If Output_Mod.IsHeatTransferModeled Then
				SubmergedTemperatureSolver = Units_Mod.ConvertTemperature(SubmergedPumpTemperature, SubmergedPumpTemperatureUnits, "deg. R")
			ElseIf CommonStrings.UnitsExist(ComponentData.SystemData.TemperatureUnits) Then 
				SubmergedTemperatureSolver = Units_Mod.ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. R")
			End If 
		End If
		
		rho = PipeObj(PipeIndex).rho
		
		' The integral check valve starts closed whenever the junction is in any state other than
		' open.
		If JctObj(ParentJctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then
			IntegralCheckValveClosed = False
		Else
			IntegralCheckValveClosed = True
		End If

		' PumpCategory 4 follows the turbine path. It records the steady flow and sets MaxPumpFlow
		' to -1 instead of computing it.
		If PumpCategory = 4 Then
			LastTurbineFlow = PipeObj(PipeIndex).OutputFlowPipe
			MaxPumpFlow = -1
		Else
			' The maximum flow is referred to full speed. For example, 100 at Speed 0.5 becomes
			' 200.
			MaxPumpFlow = SolveMod.MaxPumpMDot(ParentJctIndex)
			If Speed <> 1 Then
				MaxPumpFlow = MaxPumpFlow / Speed
			End If
		End If

		PumpOperation = PumpOperationEnum.PumpOperationNormal
		
		LastPumpFlow = PipeObj(PipeIndex).OutputFlowPipe
		
		' The transient multipliers start equal to the steady-state curve multipliers.
		TransientPumpCQ = PumpCQ
		TransientPumpCH = PumpCH
		TransientPumpCH_Flow = PumpCH_Flow

		If CurrentConfig > 0 Then
			CurrentPump = Me.PumpConfig(CurrentConfig)
			With CurrentPump
				Select Case .CurveFitType
					' Type 2 curves come from a raw data set looked up by its file name. Type 1
					' polynomial constants are rebuilt below in solver units.
					Case 2
						DataFileName = .RawDataFileName
						PumpCurveSetIndex = ComponentData.RawDataManager.GetDataSetIndex(DataFileName)
					Case 1
						ReDim mvarConstantFullSpeed(Me.PumpConfig(CurrentConfig).NumCurveFitConsts - 1)
						Dim Index As Integer
						PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
						' ConstantMultiplier combines density, gravity at 32.17404 ft/s² and a
						' fixed factor. It is used only for head curves (PressureType 0).
						ConstantMultiplier = rho * 32.17404 * 0.0002158399718807119
						' Term k is divided by (flow conversion × NumberParallelPumps)^k, so the
						' polynomial can be evaluated on the combined solver flow. For example,
						' with 2 parallel pumps the quadratic term is divided by 4 times the
						' squared conversion. Volumetric curves (FlowType 0) also fold in the pipe
						' density to reach mass flow.
						For Index = 0 To Me.PumpConfig(CurrentConfig).NumCurveFitConsts - 1
							'Convert variable Head Curve

							Select Case PressureType
								Case 0
									'Go to feet based head then return curve values consistent with
									'the density at the pump location (as entered by the user
									Select Case FlowType
										Case 0
											mvarConstantFullSpeed(Index) = ConstantMultiplier * Units_Mod.Convert_To_Feet(PressureUnits) * .CurveFitConstant(Index) / Pow(PipeObj(PipeIndex).Rho * Units_Mod.Convert_To_CFS(FlowUnits) * NumberParallelPumps, Index)
										Case 1
											mvarConstantFullSpeed(Index) = ConstantMultiplier * Units_Mod.Convert_To_Feet(PressureUnits) * .CurveFitConstant(Index) / Pow(JctObj(ParentJctIndex).RefDensityRatio(rho) * Units_Mod.Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps, Index)
									End Select
								Case 1
									Select Case FlowType
										Case 0
											' For pressure curves (PressureType 1), each constant
											' is converted to solver pressure and scaled by the
											' junction's reference density ratio instead of by
											' ConstantMultiplier.
											mvarConstantFullSpeed(Index) = JctObj(ParentJctIndex).RefDensityRatio(rho) * Units_Mod.ConvertPressure(.CurveFitConstant(Index), PressureUnits, "", -1) / Pow(PipeObj(PipeIndex).Rho * Units_Mod.Convert_To_CFS(FlowUnits) * NumberParallelPumps, Index)
										Case 1
											mvarConstantFullSpeed(Index) = JctObj(ParentJctIndex).RefDensityRatio(rho) * Units_Mod.ConvertPressure(.CurveFitConstant(Index), PressureUnits, "", -1) / Pow(JctObj(ParentJctIndex).RefDensityRatio(rho) * Units_Mod.Convert_To_lbm_s(FlowUnits, -1, -1) * NumberParallelPumps, Index)
									End Select
							End Select
							' Term k is multiplied by the impeller ratio^(2-k) and by the series
							' count. For example, a ratio of 0.9 multiplies the constant term by
							' 0.81, the linear term by 0.9, the quadratic term by 1 and the cubic
							' term by about 1.11.
							mvarConstantFullSpeed(Index) = mvarConstantFullSpeed(Index) * NumberSeriesPumps * Pow(Me.GetImpellerRatio(CurrentConfig), 2 - Index)
						Next Index
				End Select
			End With
			CurrentPump = Nothing
		End If

		' A special condition, or model 0 or 7, means no transient. Model 1 depends on whether the
		' first transient data set's Y values vary, and models 2 and above always have one.
		If TransientSpecialCondition >= 1 Or TransientModel = 0 Or TransientModel = 7 Then
			TransientExists = False
		ElseIf TransientModel = 1 Then
			TransientExists = (mvarTransientData(0).YDataVaries(1))
		ElseIf TransientModel >= 2 Then 
			TransientExists = True
		End If 
		
		'Main Body of SteadyState Analysis
		
		SteadyPressureRise = SteadyPressureDownstream - SteadyPressureUpstream + SolveMod.DP_JctHydro(ParentJctIndex)
		'sec all the other routines divide this variable by NumberSeriesPumps so that needs to be done here to initialize the variable
		SteadyPressureRise = SteadyPressureRise / NumberSeriesPumps
		
		' SpecialCondition 1 or 2 stops the pump, and 0 sets the running speed. Any other value
		' leaves SteadySpeed and SteadyTurbineSpeed as they were.
		Select Case JctObj(ParentJctIndex).SpecialCondition
			Case 1, 2
				'clearly if the pump is closed or closed and controlling then the flow is zero
				'Shutdown Cases
				SteadySpeed = 0
				If PumpCategory = 4 Then
					SteadyTurbineSpeed = 0
				End If

			Case 0
				If PumpCategory = 4 Then
					SteadyTurbineSpeed = 1
				End If
				'Determine the speed for this junction
				SteadySpeed = 1
				' A fixed Speed is used only when there is no control and Speed is positive. A
				' controlled pump gets its speed from Solver3, and every other case stays at 1.
				If Speed > 0 And mvarControlType = 0 Then 'must have a constant speed and absence of controls
					SteadySpeed = Speed
				ElseIf mvarControlType > 0 Then 
					SteadySpeed = Solver3.CalcCtrlPumpSpeed(ParentJctIndex, 0)
				End If 
		End Select 

		'Initialize the LastSpeed to the steadyState Speed
		SpeedSolver = SteadySpeed
		' For a turbine, SpeedSolver is then overwritten with the turbine speed.
		LastSpeed = SteadySpeed
		If PumpCategory = 4 Then
			SpeedSolver = SteadyTurbineSpeed
			LastTurbineSpeed = SteadyTurbineSpeed
		End If

		' Power is computed per pump at the steady per-pump flow, and only while that speed is
		' positive. With no configurations, the last power values are left untouched.
		If NumConfigs >= 1 Then
			If SteadyTurbineSpeed > 0 Then
				LastTurbinePower = CalcPowerSolverUnits(CurrentConfig, SteadyFlowOnePump, False, Double.NaN, True)
			Else
				LastTurbinePower = 0
			End If
		End If

		If NumConfigs >= 1 Then
			If SteadySpeed > 0 Then
				' Only an instantaneous start (FourQuadRatedConditions 2) passes False as the
				' final argument.
				If FourQuadRatedConditions = 2 Then
					LastPower = CalcPowerSolverUnits(CurrentConfig, SteadyFlowOnePump, False, Double.NaN, False)
				Else
					LastPower = CalcPowerSolverUnits(CurrentConfig, SteadyFlowOnePump, False, Double.NaN, True)
				End If
			Else
				LastPower = 0
			End If
		End If

		' The per-pump rise is returned to the full series rise, and the design factor and PumpCH
		' are removed. For example, 50 per pump with 2 series pumps, DesignFactor 1.1 and PumpCH
		' 0.8 gives 100 / 1.1 / 0.8 ≈ 113.6. A PumpCH of zero or less is not divided out.
		If ParentJctIndex > 0 Then 'PressureRise = (|Pav-Pdown|+|Pav-Pup| + pv flow conditions )/ 2 / curves
			If PumpCH > 0 Then
				PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps / JctObj(ParentJctIndex).DesignFactor / PumpCH
			Else
				PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps / JctObj(ParentJctIndex).DesignFactor
			End If
		Else
			'pv flow conditions
			PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps
		End If

		PumpFlowSolver = SteadyFlowOnePump * NumberParallelPumps '  Move internal flow to external scale
		
		'save value for liquid-solid command
		SlurryFlowMultiplier = 1
		' PumpType 1 asks for the multiplier with selector 0 and PumpType 2 with selector 1. All
		' other types keep the multiplier at 1.
		If PumpType = 1 Then 
			SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
		ElseIf PumpType = 2 Then 
			SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
		End If 
		PumpFlowSolver = PumpFlowSolver * SlurryFlowMultiplier
		
		'****************************************************************************************
		'SET pump control
		'StaticMultiplier is used to convert to static level
		'****************************************************************************************
		StaticMultiplier = 0
		' When the junction uses GSC variable type 4, every unit conversion below is skipped and
		' ControlValueSolver keeps its prior value. Only the controlling flag is set in that case.
		Select Case ControlType
			Case 0
				ControlValueSolver = 0
				PumpIsControllingTransient = False

			Case 3, 4
				'Upstream Control
				If Not JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) Then
					If ControlType = 3 Then
						PipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
						' A hydraulic grade target in feet has the outlet elevation subtracted and
						' is then converted with the pipe's HToP plus the ambient pressure at that
						' elevation. For example, a 150 ft target at 100 ft elevation gives 50 ×
						' HToP + ambient. With variable gravity the value stays in feet.
						ControlValueSolver = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
						InletPressureElev = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
						If Not ComponentData.SystemData.VariableGExists Then
							ControlValueSolver = (ControlValueSolver - JctObj(ParentJctIndex).JctElevation(2)) * (PipeObj(PipeIndex).HToP) + InletPressureElev
						End If
					ElseIf ControlType = 4 Then
						InletPressureElev = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
						ControlValueSolver = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", InletPressureElev)
					End If
					If ControlPressureStagnation = 0 Then
						StaticMultiplier = 0
					Else
						PipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
						' The multiplier is 1/(2·rho·A²) times a fixed factor, using the reduced
						' solver area. Multiplied by the mass flow squared, it gives the
						' velocity-pressure term that separates the stagnation and static levels.
						StaticMultiplier = 1 / (2 * PipeObj(PipeIndex).rho * Pow(PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 2)) * 0.0002158399718807119
					End If
				End If
				Select Case JctObj(ParentJctIndex).SpecialCondition
					Case 0
						' For pressure targets the pump controls only if IsPumpControlling says
						' so, while flow targets (ControlType 1 and 2) always control during
						' normal operation.
						PumpIsControllingTransient = IsPumpControlling
					Case 1, 2
						PumpIsControllingTransient = False
				End Select

			Case 1, 2
				'Downstream Control
				If Not JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) Then
					If ControlType = 2 Then
						' The flow target is scaled to the combined flow of all parallel pumps.
						' This overwrites the SlurryFlowMultiplier computed earlier with the
						' selector that matches the control's flow basis: 1 for mass and 0 for
						' volume.
						ControlValueSolver = ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1, -1) * NumberParallelPumps
						SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 1)
					ElseIf ControlType = 1 Then
						' A volumetric target becomes mass flow through the junction density. For
						' example, 2 cfs at density 62.4 with 2 parallel pumps gives 249.6 before
						' the slurry multiplier.
						ControlValueSolver = ControlValue * Units_Mod.Convert_To_CFS(ControlUnits) * JctObj(ParentJctIndex).Rho * NumberParallelPumps
						SlurryFlowMultiplier = Pipe_Mod.GetSlurryFlowMultiplier(ParentJctIndex, JctObj(ParentJctIndex).PipeIndex(1), SlurryFlowType, 0)
					End If
					ControlValueSolver = ControlValueSolver * SlurryFlowMultiplier
				End If
				Select Case JctObj(ParentJctIndex).SpecialCondition
					Case 0
						PumpIsControllingTransient = True
					Case 1, 2
						PumpIsControllingTransient = False
				End Select

			Case 5, 6
				'Downstream Control
				If Not JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) Then
					' Types 5 and 6 mirror types 3 and 4 but use PipeIndex(1) and JctElevation(1).
					If ControlType = 5 Then
						PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
						ControlValueSolver = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
						InletPressureElev = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
						If Not ComponentData.SystemData.VariableGExists Then
							ControlValueSolver = (ControlValueSolver - JctObj(ParentJctIndex).JctElevation(1)) * (PipeObj(PipeIndex).HToP) + InletPressureElev
						End If
					ElseIf ControlType = 6 Then
						InletPressureElev = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
						ControlValueSolver = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", InletPressureElev)
					End If
					If ControlPressureStagnation = 0 Then
						StaticMultiplier = 0
					Else
						PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
						StaticMultiplier = 1 / (2 * PipeObj(PipeIndex).rho * Pow(PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 2)) * 0.0002158399718807119
					End If
				End If
				Select Case JctObj(ParentJctIndex).SpecialCondition
					Case 0
						PumpIsControllingTransient = IsPumpControlling
					Case 1, 2
						PumpIsControllingTransient = False
				End Select
		End Select
		
		
		'****************************************************************************************
		' Set up transient portion of code
		'****************************************************************************************
		
		StartIndex = 0
		
		If ClearMessagesFlag Then
			FourQuadOutsideRangeFlag = False
			FourQuadOutsideRangeTime = 0
			TransWarnFlag_StandPumpCurveReverseFlow = False
			TransWarnFlag_FourQuadForcedToBEP = False
			TransWarnFlag_PDPumpAddedNegativeDP = False
			TransWarnFlag_EffOver100Percent = False 
			TransWarnFlag_NegativePower = False
			TransWarnFlag_SPCEndOfCurveExceeded = False
			TransWarnFlag_SPCNegativeHeadRegion = False
			TransWarnFlag_SPCEndofCurveExceededValue = 0
			TransWarnFlag_SPCEndofCurveExceededTime = 0
			TransWarnFlag_SPCEndofCurveExceededSpeed = 0
		End If
		
		' For PD_FlowrateType 1, DesignFlowHead is temporarily set to 100 for the angle search and
		' then restored, so the user's value survives. Type 2 first converts the bore, stroke and
		' rod length to feet, then matches the volumetric per-pump flow, which is mass flow
		' divided by rho.
		If PD_FlowrateType = 1 Then 
			Dim DesiredFlowHead As Single
			
			DesiredFlowHead = DesignFlowHead
			DesignFlowHead = 100
			Pump_Mod.GetPDPumpAngleToMatchFlow(ParentJctIndex, DesignFlowHead)
			DesignFlowHead = DesiredFlowHead
		ElseIf PD_FlowrateType = 2 Then 
			PD_BoreFeet = PD_Bore * Units_Mod.Convert_To_Feet(PD_BoreUnits)
			PD_StrokeFeet = PD_Stroke * Units_Mod.Convert_To_Feet(PD_StrokeUnits)
			PD_RodLengthFeet = (PD_RodLength * Units_Mod.Convert_To_Feet(PD_RodLengthUnits))
			Dim QdesiredLM3_S As Single
			QdesiredLM3_S = SteadyFlowOnePump / rho
			Pump_Mod.GetPDPumpAngleToMatchFlow(ParentJctIndex, CSng(QdesiredLM3_S))
		End If
		
		' Inertia is converted to the base unit of unit family 32, and only for models 2, 3, 5 and
		' 6 or for turbines. All other cases keep zero.
		InertiaSolver = 0
		
		'For Classical and Energy Based Pumps
		Select Case TransientModel
			Case 2, 3, 5, 6
				InertiaSolver = Inertia * Units_Mod.GetConversionFactor(32, InertiaUnits, Units_Mod.UnitFamily(32).BaseUnit)
			Case Else
				If PumpCategory = 4 Then
					InertiaSolver = Inertia * Units_Mod.GetConversionFactor(32, InertiaUnits, Units_Mod.UnitFamily(32).BaseUnit)
				End If
		End Select

		Select Case TransientModel
			Case 2 'Fixed and Constant Speed
				If PumpCategory = 4 Then
					' The rated-data flow is the per-pump flow referred to full speed in gal/min.
					' For example, 10 lbm/s at speed 0.5 with rho 62.4 gives 0.3205 ft³/s, or
					' about 143.9 gal/min. The lines that follow rescale the returned values by
					' the squared speed.
					SetupPATRatedData(SteadyFlowOnePump / SteadyTurbineSpeed / Rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min"))
					'Convert mathematical model data to physical units
					HR = HR * Pow(SteadyTurbineSpeed, 2)
					LastDP = PR
					LastOmega = WR * SteadyTurbineSpeed
					LastTorqueMotor = 0
				Else
					Call Me.SetupPumpRatedData(False, False, SteadyFlowOnePump / SteadySpeed / Rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min"))
					'Convert mathematical model data to physical units
					HR = HR * PumpCH * Pow(SteadySpeed, 2)
					LastDP = PR
					ER = ER * PumpCE
					LastOmega = WR * SteadySpeed
					LastTorqueMotor = 0
				End If

			Case 5
				'The StiffColumn Model
				Call Me.SetupPumpRatedData(False, True, 0)
				' The stiff column model starts with zero for the previous pressure change, speed,
				' motor torque and power.
				LastDP = 0
				LastOmega = 0
				LastTorqueMotor = 0
				LastPower = 0

			Case 3, 4, 6, 7
				'This uses the Suter Transformations
				'Determine the correct way to set up the Pump Input Parameters.  Note if Instantaneous the code has already been setup
				Select Case FourQuadRatedConditions
					' Only rated-condition options 2 and 0 call the setup here. Any other option
					' leaves the rated data as it already stands.
					Case 2
						'Instantaneous Start
						Call Me.SetupPumpRatedData(True, True, 0)
					Case 0
						'Calculate Rated Conditions to be at the BEP, but us the user entered BEP H & Q if given
						If SteadyFlowOnePump <> 0 And SteadySpeed <> 0 Then
							Call Me.SetupPumpRatedData(True, False, SteadyFlowOnePump / SteadySpeed / rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min"))
						Else
							'It is very likely this is an emergency pump, so the rtaed values are assumed to be at the BEP
							Call Me.SetupPumpRatedData(True, True, 0)
							' This is reached when the steady flow or speed is zero, and it
							' records that the rated point was forced to the BEP.
							TransWarnFlag_FourQuadForcedToBEP = True
						End If
				End Select

				'Set the AlphaOld and VOld To being the same as Alpha Vo
				alpha = SolveMod.GetPumpSpeed(ParentJctIndex, False)
				' AlphaOld and VOld start equal to the current values, so the first transient step
				' begins with no change from steady state.
				AlphaOld = alpha
				V = SteadyFlowOnePump / MR
				VOld = V

				' The angle convention must match the order of the four-quadrant table's data set.
				' When both alpha and V are zero the angle is set to 0, because the arctangent has
				' no defined direction. Negative results are shifted up by 2π.
				If Me.FourQuadDataAngleType = 0 Then
					'Data Set Uses Alpha then V
					ThetaRad = 3.1415927 + CommonNumbers.ATAN2(V, alpha)
				Else
					'Data Set Uses V Then Alpha
					If alpha = 0 And V = 0 Then
						ThetaRad = 0
					Else
						ThetaRad = CommonNumbers.ATAN2(alpha, V)
						If ThetaRad < 0 Then ThetaRad = ThetaRad + 6.2831854 'Only positive angles
					End If
				End If
				'Tables in Degrees
				ThetaDegrees = ThetaRad * 57.29577866666166

				'Set the current Accumulated Torque equal to the steady state value
				CTorque = 2 * InertiaSolver * WR / TR / ComponentData.SectioningData.TimeStep / 32.17404  'Simpsons rule
				'Now Set Initial Conditions
				H = SolverTransient_Mod.PumpQuadValue(ParentJctIndex, ThetaDegrees, AngleIncr, 1, 0) * (alpha ^ 2 + V ^ 2)
				' Both lookups use the same angle and the same scale factor alpha² + V²: table 1
				' feeds H and table 2 feeds BETA. For example, alpha 1 and V 0.5 give a factor of
				' 1.25.
				BETA = SolverTransient_Mod.PumpQuadValue(ParentJctIndex, ThetaDegrees, AngleIncr, 2, 0) * (alpha ^ 2 + V ^ 2)

			' Models 0 and 1 set up rated data only for turbines, and pumps get nothing here.
			Case 0, 1
				If PumpCategory = 4 Then
					SetupPATRatedData(SteadyFlowOnePump / SteadyTurbineSpeed / Rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min"))
					'Convert mathematical model data to physical units
					HR = HR * Pow(SteadyTurbineSpeed, 2)
					LastDP = PR
					LastOmega = WR * SteadyTurbineSpeed
					LastTorqueMotor = 0
				End If
		End Select
	End Sub
	
	''' <summary>
	''' This resets most transient warning flags. The four-quadrant range flags and the end-of-curve
	''' value, time and speed are cleared only by SetupTransientData.
	''' </summary>
	Sub SetupInitialSolverData(ByVal SolverType As analysisTypeEnum)

		TransWarnFlag_StandPumpCurveReverseFlow = False
		TransWarnFlag_FourQuadForcedToBEP = False
		TransWarnFlag_PDPumpAddedNegativeDP = False
		TransWarnFlag_EffOver100Percent = False
		TransWarnFlag_NegativePower = False
		TransWarnFlag_SPCEndOfCurveExceeded = False
		TransWarnFlag_SPCNegativeHeadRegion = False
		
		If PumpType <> 0 Then
			' With a non-zero PumpType, a ViscosityCorrection of -1 forces MaxEfficiencyType to 0.
			If ViscosityCorrection = - 1 Then 
				MaxEfficiencyType = 0 ' None
			End If 
		End If 
		
		Dim PipeIndex As Integer
		Dim i As Integer
		
		If ParentJctIndex > 0 Then
			With JctObj(ParentJctIndex)
				Select Case RefDensityType
					Case refdensityEnum.NoCorrection
						.CurveRefDensitySolver = - 1
					Case refdensityEnum.WaterAtSTP
						' The fixed water-at-STP density is 62.375 in the solver's lbm/ft³ basis.
						.CurveRefDensitySolver = 62.375
					Case refdensityEnum.UserSpecified
						'All Curves have been transformed to english units and density units
						If CommonStrings.UnitsExist(RefDensityUserUnits) Then
							'This puts the reference density into the correct solver units for the solution
							.CurveRefDensitySolver = RefDensityUserValue * Units_Mod.Convert_To_lbm_ft3(RefDensityUserUnits)
						Else
							'Just assume the curve reference density is the current fluid density
							.CurveRefDensitySolver = - 1
						End If
				End Select
			End With
		End If
		
		'load current pump data into the solver variables
		UpdateControlSettings() 'will make sure that the speed is set correctly for the selected central control

		Call Me.InitializeSolverVariables(True)
		
		' Curve data is rebuilt only for pump types 0, 3 and 4, after the solver variables have
		' been loaded.
		Select Case PumpType
			
			Case 0, 3, 4
				SetupPumpCurveData()
		End Select
		
		' For XTS transients the model-1 rule is applied whatever TransientModel is set to.
		If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
			If TransientSpecialCondition >= 1 Then
				TransientExists = False
			Else
				TransientExists = (mvarTransientData(0).YDataVaries(1))
			End If
		End If
		
		If JctObj(ParentJctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then
			IntegralCheckValveClosed = False
		Else
			IntegralCheckValveClosed = True
		End If

		If PumpType = 0 Then
			' With ImpellerVariationType 1 or below, only the current configuration's BEP is
			' updated. Otherwise every configuration is updated in turn, so MaxEfficiencyFlow ends
			' up holding the last configuration's BEPCalc.
			If ImpellerVariationType <= 1 Then 'the current or minimum pump diameter
				UpdateBEP(CurrentConfig, 0, -1, 0)
				PumpConfig(CurrentConfig).LastBEPDensity = CSng(GetCurveRefDensity())
				
				If MaxEfficiencyType = 2 Then 
					MaxEfficiencyFlow = mvarBEP_Flow
					MaxEfficiencyFlowUnits = FlowUnits
				End If 
			Else 'all of the other impellers
				For i = 1 To NumConfigs
					UpdateBEP(i, 0, -1, 0)
					PumpConfig(i).LastBEPDensity = CSng(GetCurveRefDensity())
					
					If MaxEfficiencyType = 2 Then 
						MaxEfficiencyFlow = PumpConfig(i).BEPCalc
						MaxEfficiencyFlowUnits = FlowUnits
					End If 
				Next i
			End If 
		End If 
		
		' The cracking pressure is nonzero only for an integral check valve whose units exist.
		' Type 0 is a head converted through the junction density and a fixed factor, and type 1
		' is a direct pressure conversion.
		DeltaPressureSolver = 0
		If CommonStrings.UnitsExist(DeltaPressureUnits) And Me.IntegralCheckValve Then 
			
			Select Case DeltaPressureType
				Case 0
					'(psf)
					DeltaPressureSolver = DeltaPressure * Units_Mod.Convert_To_Feet(DeltaPressureUnits) * JctObj(ParentJctIndex).Rho * 0.0069444438888889
				Case 1
					'(psi)
					DeltaPressureSolver = Units_Mod.ConvertPressure(DeltaPressure, DeltaPressureUnits, "", -1)
			End Select
		End If

		CloseFlowrateSolver = 0
		If CommonStrings.UnitsExist(CloseVelocityUnits) And Me.IntegralCheckValve Then 

			' A submerged pump has only PipeIndex(1), so its area is used. Otherwise the
			' PipeIndex(2) pipe is used.
			If SubmergedPump <> 0 Then
				PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
			Else
				PipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
			End If
			' The closing velocity becomes mass flow as velocity × density × reduced area. For
			' example, 2 ft/s × 62.4 × 0.5 ft² gives 62.4 lbm/s.
			CloseFlowrateSolver = CloseVelocity * Units_Mod.Convert_to_FPS(CloseVelocityUnits) * JctObj(ParentJctIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
		End If
	End Sub
End Class

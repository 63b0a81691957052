' Works out the transient state of pipe ends that meet at a junction. It covers the flow through a
' valve-like link between two characteristic lines, the sums a junction pressure solve needs from
' its connected pipe ends, and, once the junction pressure is known, the new flow, stagnation
' pressure and cavity volume at every connected pipe end. SumJct and UpdateData_KnownPressure both
' walk the junction's signed pipe list. A positive index is a pipe ending at the junction, read at
' section NSections through BP/cp and MP. A negative index is a pipe starting there, read at
' section 0 through BM/CM and MM. Both skip pipe ends whose partial-pipe status marks them as
' cavitated at that junction.
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

	''' <summary>
	''' Returns the flow Q through a resistance of coefficient a between two characteristics. For c
	''' &gt;= 0 it takes the root of Q^2/(2a) + bQ = c, and for c &lt; 0 the root of -Q^2/(2a) + bQ
	''' = c, so Q carries the sign of c. A negative Cv hands the link to InteriorPipeFlow and a zero
	''' Cv gives no flow. For example, a = 2, b = 1, c = 4 gives eps = 4, so Q = -2 + Sqrt(4 + 16) =
	''' 2.472; then 2.472^2/4 + 2.472 = 4.
	''' </summary>
	Private Function ValveFlowCalc(ByRef cp1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double, ByRef Cv As Single, ByRef rho As Single, Optional ByRef DPHydro As Double = 0#) As Double
		
		' Threshold on eps below which the square-root form loses precision, because it subtracts
		' two nearly equal numbers, and a first-order expansion is used instead.
		Const velOpenMin As Single = 0.0001
		
		Dim eps As Single
		Dim a As Single
		Dim b As Single
		Dim c As Single

		If Cv < 0 Then
			ValveFlowCalc = InteriorPipeFlow(cp1, CM2, BP1, BM2, DPHydro)
		ElseIf Cv = 0 Then 
			ValveFlowCalc = 0
		Else
			' b is the combined characteristic impedance of the two sides and c is the head
			' difference that drives the flow, less any hydro pressure change.
			a = Ct_From_Cv(Cv, rho)
			b = BP1 + BM2
			c = cp1 - CM2 - DPHydro

			' When b is zero the c/b expansions would divide by zero, so eps is set just above the
			' threshold to force the square-root branch.
			If b <> 0 Then
				eps = Math.Abs((2 * c) / (a * b ^ 2))
			Else
				eps = (velOpenMin * 1.01)
			End If

			If c >= 0 Then
				' Square-root form for eps above the threshold; otherwise the expansion of the
				' same root is used. With a positive a, b > 0 reduces to c/b and b < 0 to -2ab -
				' c/b. For example, a = 1, b = 100, c = 0.1 gives eps = 2E-05 and Q = 0.001.
				If eps > velOpenMin Then
					ValveFlowCalc = (-a * b) + CommonNumbers.Sqrt((a * b) ^ 2 + 2 * a * c)
				ElseIf b < 0 Then
					ValveFlowCalc = (-2 * a * b) - (c / b)
				ElseIf b > 0 Then 
					ValveFlowCalc = c / b
				End If
			Else
				' Reverse-flow root; its small-eps expansions are c/b for b > 0 and 2ab - c/b for
				' b < 0.
				If eps > velOpenMin Then
					ValveFlowCalc = (a * b) - CommonNumbers.Sqrt((a * b) ^ 2 - 2 * a * c)
				ElseIf b < 0 Then 
					ValveFlowCalc = (2 * a * b) - (c / b)
				ElseIf b > 0 Then
					ValveFlowCalc = c / b
				End If
			End If
		End If
		
	End Function
	
	''' <summary>
	''' Builds SumB = sum of 1/B and SumC = sum of C/B over the junction's pipe ends. Each pipe's
	''' characteristic is made linear by folding the junction loss Kj times the old flow magnitude
	''' into B, and by taking the elevation head Zj off C. If the flows into the junction balance,
	''' the common pressure P satisfies P * SumB = SumC. Both sums are reset to zero on entry.
	''' </summary>
	Private Sub SumJct(ByRef jct As Integer, ByRef SumB As Double, ByRef SumC As Double)
		Dim Pipe As Integer
		Dim Kj As Single
		Dim Zj As Single
		Dim i1 As Long
		Dim RHS_B As Double
		Dim RHS_C As Double
		Dim leftConnectCount As Integer
		Dim j As Integer
		With GlobalDeclarations.JctObj(jct)
			
			SumC = 0
			SumB = 0
			
			For leftConnectCount = 1 To .NumberOfPipes
				
				Pipe = .PipeIndexSigned(leftConnectCount)
				
				' Kj is the junction loss coefficient for this connection and Zj the elevation
				' head converted with the pipe's HToP. Branch, surge tank and tank pick the
				' resistance column by flow direction: 2 for a pipe ending at the junction, 1 for
				' one starting there.
				Select Case .JctType
					Case JunctionCommon.Transient_Junction_Type.eBook_TeeOrY
						Kj = .JTeeWye.Resistance(leftConnectCount)
						Zj = 0
					Case JunctionCommon.Transient_Junction_Type.eBook_Branch
						If Pipe > 0 Then
							j = 2
						Else
							j = 1
						End If
						Kj = .JBranch.Resistance(leftConnectCount, j)
						Zj = -.JBranch.PipeElevDeltaFt(leftConnectCount) * GlobalDeclarations.PipeObj(Math.Abs(Pipe)).HToP
					Case JunctionCommon.Transient_Junction_Type.eBook_SurgeTank
						If Pipe > 0 Then
							j = 2
						Else
							j = 1
						End If
						Kj = .JSurgeTank.Resistance(leftConnectCount, j)
						Zj = -.JSurgeTank.PipeElevDeltaFt(leftConnectCount) * GlobalDeclarations.PipeObj(Math.Abs(Pipe)).HToP
					Case JunctionCommon.Transient_Junction_Type.eBook_Tank
						' For an open finite reservoir, a pipe below the hydro liquid level is
						' offset by its own height above the tank bottom. Otherwise the liquid
						' height above the bottom is used.
						If .JTank.TankType = GlobalDeclarations.tankType.FiniteOpenReservoir Then
							If Pipe > 0 Then
								j = 2
							Else
								j = 1
							End If
							Kj = .JTank.Resistance(leftConnectCount, j)
							If .JTank.PipeElevFt(leftConnectCount) < .JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelHydro) Then
								Zj = -(.JTank.PipeElevFt(leftConnectCount) - .JTank.BottomTankElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(Pipe)).HToP
							Else
								Zj = -(.JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelHydro) - .JTank.BottomTankElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(Pipe)).HToP
							End If
						End If
					Case Else
						Kj = 0
						Zj = 0
				End Select
				
				With GlobalDeclarations.PipeObj(Math.Abs(Pipe))
					' A partial pipe whose cavitated end lies at this junction adds nothing to
					' either sum.
					If .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButLastAdded_CavitationInMiddle And jct = .JctIndexHighElevation Then
						'nothing
					ElseIf .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButFirstRemoved_CavitationNowAtStart And jct = .JctIndexLowElevation Then 
						'nothing
					Else
						If Pipe > 0 Then
							i1 = .NSections
							' The incoming end uses the flow one section upstream from the
							' previous step, so a quadratic loss K*Q*|Q| becomes linear in the new
							' Q.
							RHS_B = .BP(i1) + Kj * Math.Abs(.FlowDnSecOld(i1 - 1))
							RHS_C = .cp(i1) - Zj
							
							SumC = SumC + (RHS_C / RHS_B)
							SumB = SumB + (1 / RHS_B)
						Else
							Pipe = Math.Abs(Pipe)
							i1 = 0
							
							' The outgoing end uses section 0 and the old flow at section 1.
							RHS_B = .BM(i1) + Kj * Math.Abs(.FlowUpSecOld(i1 + 1))
							RHS_C = .CM(i1) - Zj
							
							SumC = SumC + RHS_C / RHS_B
							SumB = SumB + 1 / RHS_B
						End If
					End If
				End With
			Next leftConnectCount
		End With
	End Sub
	
	''' <summary>
	''' Given the solved junction pressure, sets the new flows and stagnation pressures at the
	''' connected pipe ends. With Pipe = 0 every connection is updated; otherwise only that pipe's
	''' connection is. Each end pressure Zj is the junction pressure shifted for elevation, hydro
	''' pressure change and minor loss, and then clamped to vapour pressure where that applies.
	''' Flows come from MP or MM on that pressure. Under the DGCM cavitation model it also keeps the
	''' net junction outflow and updates cavity volumes. Optional ByRef flags are read but not
	''' written back.
	''' </summary>
	Friend Sub UpdateData_KnownPressure(ByRef jct As Integer, ByVal JctPressureSolution As Double, Optional ByRef SetPressure As Boolean = False, Optional ByRef Pipe As Integer = 0, Optional ByRef IsVaporPressure As Boolean = False, Optional ByRef EmptyPipeExists As Boolean = False, Optional ByRef IsPressureBoundary As Boolean = False, Optional ByVal PInterior As Double = 0, Optional ByVal FlowOldSum As Double = 0, Optional ByVal RTMLocal As Double = 0, Optional ByRef FlowIn As Double = 0)
		Const Ginch As Double = 32.17404
		
		Dim Zj As Double
		Dim PjctInterior As Double
		Dim kp As Long
		Dim RTM1 As Double
		Dim PipeCount As Integer
		Dim PStart As Integer
		Dim PEnd As Long
		Dim SumMPNew As Double
		Dim SumMPPartial As Double
		Dim LeftConnectCount As Integer
		Dim rightConnectCount As Integer
		Dim PipeIdx As Integer = Pipe
		
		' The loop runs either across all connections or across the single connection of the given
		' pipe.
		If PipeIdx = 0 Then
			LeftConnectCount = 1
			rightConnectCount = GlobalDeclarations.JctObj(jct).NumberOfPipes
		Else
			LeftConnectCount = GlobalDeclarations.JctObj(jct).GetPipeConnectIndexFromPipeIndex(PipeIdx)
			rightConnectCount = LeftConnectCount
		End If
		
		Dim SetVaporPressure As Boolean
		Dim VHead As Single
		With GlobalDeclarations.JctObj(jct)
			SetVaporPressure = IsVaporPressure
			
			' A zero PInterior means no separate interior pressure was supplied, so the junction
			' solution stands in for it.
			If PInterior = 0 Then PInterior = JctPressureSolution
			PipeCount = 0
			' SumMPNew accumulates the net flow leaving the junction, starting from the negated
			' external inflow FlowIn.
			SumMPNew = -FlowIn
			For PStart = LeftConnectCount To rightConnectCount
				
				PipeIdx = .PipeIndexSigned(PStart)

				' First pass: shift the junction pressure to this pipe's connection. For a tank or
				' weir whose connection sits at or above the liquid surface, the surface pressure
				' is used directly.
				Select Case .JctType
					Case JunctionCommon.Transient_Junction_Type.eBook_Branch
						Zj = JctPressureSolution - .JBranch.PipeElevDeltaFt(PStart) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
						PjctInterior = PInterior - .JBranch.PipeElevDeltaFt(PStart) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
					Case JunctionCommon.Transient_Junction_Type.eBook_SurgeTank
						Zj = JctPressureSolution - .JSurgeTank.PipeElevDeltaFt(PStart) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
						PjctInterior = PInterior - .JSurgeTank.PipeElevDeltaFt(PStart) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
					Case JunctionCommon.Transient_Junction_Type.eBook_Tank
						If .JTank.TankType = GlobalDeclarations.tankType.FiniteOpenReservoir Then
							If .JTank.PipeElevFt(PStart, -1, False) > .JTank.LiquidElevationFt(GlobalDeclarations.LiqLevelEnum.LiqLevelHydro) Then 
								Zj = .JTank.SurfacePressureSolver
								PjctInterior = Zj
							Else
								Zj = JctPressureSolution - (.JTank.PipeElevFt(PStart, -1, False) - .JTank.BottomTankElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
								PjctInterior = PInterior - (.JTank.PipeElevFt(PStart, -1, False) - .JTank.BottomTankElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
							End If
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_Weir
						' A weir uses its upstream liquid level and bottom for pipes ending at it,
						' and its downstream ones for pipes starting at it.
						If PipeIdx > 0 Then
							If .JWeir.PipeElevFt(PStart, False) >= .JWeir.LiquidUpElevationFt Then 
								Zj = .JWeir.SurfacePressureSolver
								PjctInterior = Zj
							Else
								Zj = JctPressureSolution - (.JWeir.PipeElevFt(PStart, False) - .JWeir.UpAreaBottomElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
								PjctInterior = PInterior - (.JWeir.PipeElevFt(PStart, False) - .JWeir.UpAreaBottomElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
							End If
						Else
							If .JWeir.PipeElevFt(PStart, False) >= .JWeir.LiquidDownElevationFt Then 
								Zj = .JWeir.SurfacePressureSolver
								PjctInterior = Zj
							Else
								Zj = JctPressureSolution - (.JWeir.PipeElevFt(PStart, False) - .JWeir.DownAreaBottomElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
								PjctInterior = PInterior - (.JWeir.PipeElevFt(PStart, False) - .JWeir.DownAreaBottomElevationFt) * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).HToP
							End If
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_HydroTurbine
						Zj = JctPressureSolution - SolveMod.DP_JctHydro(jct)
						PjctInterior = PInterior - SolveMod.DP_JctHydro(jct)
					' For pumped storage only pipes starting at the junction see the hydro
					' pressure change.
					Case JunctionCommon.Transient_Junction_Type.eBook_PumpedStorage
						If PipeIdx < 0 Then
							Zj = JctPressureSolution - SolveMod.DP_JctHydro(jct)
							PjctInterior = PInterior - SolveMod.DP_JctHydro(jct)
						Else
							Zj = JctPressureSolution
							PjctInterior = PInterior
						End If
					Case Else
						Zj = JctPressureSolution
						PjctInterior = PInterior
				End Select

				' Second pass: add the minor loss VHead*Qnew*|Qold| at the connection, using the
				' adjacent interior section's flows. It is added for incoming pipes and subtracted
				' for outgoing ones. Tank, surge-tank and branch losses build on PInterior, not
				' PjctInterior.
				Select Case .JctType
					Case JunctionCommon.Transient_Junction_Type.eBook_Branch
						If .JBranch.ResistanceDataExists Then
							If PipeIdx > 0 Then
								kp = GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).NSections
								VHead = .JBranch.Resistance(PStart, minorLossTypeEnum.eBranchTypes)
								Zj = Zj + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
								PjctInterior = PInterior + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
							Else
								kp = 0
								VHead = .JBranch.Resistance(PStart, minorLossTypeEnum.eUpstreamPipeEnd)
								Zj = Zj - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
								PjctInterior = PInterior - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
							End If
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_SurgeTank
						If .JSurgeTank.ResistanceDataExists Then
							 If PipeIdx > 0 Then
								kp = GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).NSections
								VHead = .JSurgeTank.Resistance(PStart, minorLossTypeEnum.eBranchTypes)
								Zj = Zj + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
								PjctInterior = PInterior + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
							Else
								kp = 0
								VHead = .JSurgeTank.Resistance(PStart, minorLossTypeEnum.eUpstreamPipeEnd)
								Zj = Zj - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
								PjctInterior = PInterior - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
							End If
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_Tank
						If .JTank.TankType = GlobalDeclarations.tankType.FiniteOpenReservoir Then
							If .JTank.ResistanceDataExists Then
								 If PipeIdx > 0 Then
									kp = GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).NSections
									VHead = .JTank.Resistance(PStart, minorLossTypeEnum.eBranchTypes)
									Zj = Zj + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
									PjctInterior = PInterior + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
								Else
									kp = 0
									VHead = .JTank.Resistance(PStart, minorLossTypeEnum.eUpstreamPipeEnd)
									Zj = Zj - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
									PjctInterior = PInterior - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
								End If

							End If
						Else
							' A tank that is not an open finite reservoir takes the junction
							' pressure unchanged, dropping any first-pass shift.
							Zj = JctPressureSolution
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_Weir
						'nothing
					Case JunctionCommon.Transient_Junction_Type.eBook_TeeOrY
						If .JTeeWye.ResistanceDataExists Then
							 If PipeIdx > 0 Then
								kp = GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).NSections
								VHead = .JTeeWye.Resistance(PStart)
								Zj = Zj + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
								PjctInterior = PInterior + (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1)))
							Else
								kp = 0
								VHead = .JTeeWye.Resistance(PStart)
								Zj = Zj - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
								PjctInterior = PInterior - (VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1)))
							End If
						End If
					Case JunctionCommon.Transient_Junction_Type.eBook_HydroTurbine
						' The hydro turbine loss coefficient comes from the area-change data. Half
						' of the resulting loss is applied to each side.
						VHead = .JAreaChange(GlobalDeclarations.diaChangeEnum.diaInput) * 0.5 * 0.0069444438888889 / (Ginch * .rho * .JAreaChange.BaseAreaSqFt ^ 2)
						If PipeIdx > 0 Then
							kp = GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).NSections
							Zj = Zj + ((VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1))) / 2)
							PjctInterior = PjctInterior + ((VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecNew(kp - 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowDnSecOld(kp - 1))) / 2)
						Else
							kp = 0
							Zj = Zj - ((VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1))) / 2)
							PjctInterior = PjctInterior - ((VHead * GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecNew(kp + 1) * Math.Abs(GlobalDeclarations.PipeObj(Math.Abs(PipeIdx)).FlowUpSecOld(kp + 1))) / 2)
						End If

					Case JunctionCommon.Transient_Junction_Type.eBook_PumpedStorage
						'nothing
					Case Else
						Zj = JctPressureSolution
				End Select
				
				' Without cavitation modelling no end is held at vapour pressure. Outside DGCM, a
				' pressure below vapour is raised to it and flagged. Otherwise the caller's flag
				' is kept.
				If Not ModelCavitation Then
					SetVaporPressure = False
				ElseIf (Zj < .VaporPressure) And (ActiveCavitationModel <> GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM) Then 
					Zj = .VaporPressure
					SetVaporPressure = True
				Else
					SetVaporPressure = IsVaporPressure
				End If
				
				
				With GlobalDeclarations.PipeObj(Math.Abs(PipeIdx))
					' The partial pipe's high-elevation end at this junction gets zero flow and
					' the bare junction pressure.
					If .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButLastAdded_CavitationInMiddle And jct = .JctIndexHighElevation Then
						If PipeIdx > 0 Then
							kp = .NSections
						Else
							kp = 0
						End If
						
						.FlowDnSecNew(kp) = 0
						.FlowUpSecNew(kp) = 0
						.PStagSecNew(kp) = JctPressureSolution
					' Low-elevation partial pipe ends are only counted here; their flows are set
					' after the loop from the balance of the other pipes.
					ElseIf .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButFirstRemoved_CavitationNowAtStart And jct = .JctIndexLowElevation Then 
						PipeCount = PipeCount + 1
					Else
						If PipeIdx > 0 Then
							kp = .NSections
							
							' Under DGCM, branch and tee connections with a positive loss K keep
							' the flow from the junction solution. All other connections get their
							' flow from MP at Zj, with stagnation and interior pressures stored.
							If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
								If (GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_Branch Or GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_TeeOrY) AndAlso GetKFromBranchOrTee(PStart, jct) > 0 Then
									'do not adjust known pressure in DGCM just use junction solution flow because the addition of downstream pipes to junction is unknown
								Else
									Call SubVpCheck(Zj, .PStagSecOld(kp), .vp(1), DeltaTime, jct, False)
									.FlowUpSecNew(kp) = MP(Zj, PipeIdx, kp, False, 0#)
									.FlowDnSecNew(kp) = .FlowUpSecNew(kp)
									.PStagSecNew(kp) = Zj
									.PInteriorNew(kp) = PjctInterior
									
									
								End If
								' Net outflow is only kept for a whole-junction update; a
								' single-pipe call zeroes it. RTMLocal defaults to the first
								' updated pipe end's RTM.
								If Pipe <> 0 Then
									SumMPNew = 0
								Else
									SumMPNew = SumMPNew - .FlowUpSecNew(kp)
								End If
								If RTMLocal = 0 Then RTMLocal = .RTM(kp)
							Else
								
								' Outside DGCM the flow comes from the characteristic, with the
								' vapour flag telling MP that Zj is a vapour-clamped pressure.
								If Not SetVaporPressure Then
									.FlowDnSecNew(kp) = MP(Zj, PipeIdx, kp, False, 0#)
								Else
									.FlowDnSecNew(kp) = MP(Zj, PipeIdx, kp, True, 0#)
								End If
								
								.FlowUpSecNew(kp) = .FlowDnSecNew(kp)
								
							End If
						Else
							' A pipe starting at the junction is handled the same way at section 0
							' through MM, and its flow adds to the net outflow.
							PipeIdx = Math.Abs(PipeIdx)
							kp = 0
							If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
								If (GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_Branch Or GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_TeeOrY) AndAlso GetKFromBranchOrTee(PStart, jct) > 0 Then
									'do not adjust known pressure in DGCM just use junction solution flow because the addition of downstream pipes to junction is unknown
								Else
									Call SubVpCheck(Zj, .PStagSecOld(kp), .vp(1), DeltaTime, jct, False)
									.FlowDnSecNew(kp) = MM(Zj, PipeIdx, kp, False, 0#)
									.FlowUpSecNew(kp) = .FlowDnSecNew(kp)
									.PStagSecNew(kp) = Zj
									.PInteriorNew(kp) = PjctInterior
								End If
								If Pipe <> 0 Then
									SumMPNew = 0
								Else
									SumMPNew = SumMPNew + .FlowDnSecNew(kp)
								End If
								If RTMLocal = 0 Then RTMLocal = .RTM(kp)
							Else
								If Not SetVaporPressure Then
									.FlowDnSecNew(kp) = MM(Zj, PipeIdx, kp, False, 0#)
								Else
									.FlowDnSecNew(kp) = MM(Zj, PipeIdx, kp, True, 0#)
								End If
								
								.FlowUpSecNew(kp) = .FlowDnSecNew(kp)
							End If

						End If
						
						
						
						' Outside DGCM, a vapour-clamped end converts vapour static pressure to
						' stagnation. Otherwise, if the static pressure implied by stagnation Zj
						' would fall below vapour, the stagnation value is recomputed from vapour
						' pressure.
						If ActiveCavitationModel <> GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
							If SetVaporPressure Then
								.PStagSecNew(kp) = GetStagnationPressure(Zj, PipeIdx, kp)
							Else
								.PStagSecNew(kp) = Zj
								If ModelCavitation Then
									If GetStaticPressure(PipeIdx, kp, .vp(1), False) < .vp(1) Then
										.PStagSecNew(kp) = GetStagnationPressure(.vp(1), PipeIdx, kp)
										
										'Note: missing code if pressure boundary condition is forced to a vapor pressure then give error message
										If IsPressureBoundary And (Not GlobalDeclarations.JctObj(jct).SavedErrorMessageExists) Then
											' On a fixed-pressure boundary this is reported once
											' per junction, through both the saved-error list and
											' the message manager. The junction flag suppresses
											' repeats.
											GlobalDeclarations.JctObj(jct).SavedErrorMessageExists = True
											AddSavedErrorMessage(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & GlobalDeclarations.JctObj(jct).NumberAndName(False, 1, True) & " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "fixed stagnation pressure cannot be maintained because it causes cavitation. Predictions after cavitation occurs at this junction are not valid.", "", "", "", "", "", ""))
											Dim VBCollections As Collections.Generic.List(Of String)
											VBCollections = New Collections.Generic.List(Of String)
											VBCollections.Add(GlobalDeclarations.JctObj(jct).NumberAndName(False, 1, True))
											GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpJctFixedStagPressureNotMaintained, VBCollections, GlobalDeclarations.JctObj(jct).Number, False)
											
										End If

										
									End If
								End If
							End If
						End If
					End If
				End With
				
				
				' Runs inside the loop, so it repeats for each connection with the same value.
				If SetPressure Then .TransientJctPressure = JctPressureSolution
			Next PStart
			
			' SumMPPartial is the net inflow from the regular pipe ends. It is then split equally
			' among the low-end partial pipes so the junction balances. For example, inflow 3 and
			' outflow 1 give 2; a single partial outgoing pipe then gets a flow of 2.
			If PipeCount > 0 Then
				SumMPPartial = 0
				For PStart = LeftConnectCount To rightConnectCount
					
					PipeIdx = .PipeIndexSigned(PStart)
					
					With GlobalDeclarations.PipeObj(Math.Abs(PipeIdx))
						If .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButLastAdded_CavitationInMiddle And jct = .JctIndexHighElevation Then
							'nothing
						ElseIf .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButFirstRemoved_CavitationNowAtStart And jct = .JctIndexLowElevation Then 
							'nothing
						Else
							If PipeIdx > 0 Then
								kp = .NSections
								SumMPPartial = SumMPPartial + .FlowDnSecNew(kp)
							Else
								PipeIdx = Math.Abs(PipeIdx)
								kp = 0
								SumMPPartial = SumMPPartial - .FlowUpSecNew(kp)
							End If
						End If
					End With
				Next PStart
				
				For PStart = LeftConnectCount To rightConnectCount
					PipeIdx = .PipeIndexSigned(PStart)
					With GlobalDeclarations.PipeObj(Math.Abs(PipeIdx))
						If .PartialPipeStatus >= GlobalDeclarations.PartialPipeStatusEnum.AllButFirstRemoved_CavitationNowAtStart And jct = .JctIndexLowElevation Then 
							If PipeIdx > 0 Then
								kp = .NSections
								.FlowUpSecNew(kp) = -SumMPPartial / PipeCount
								.FlowDnSecNew(kp) = .FlowUpSecNew(kp)
								
							Else
								PipeIdx = Math.Abs(PipeIdx)
								kp = 0
								.FlowUpSecNew(kp) = SumMPPartial / PipeCount
								.FlowDnSecNew(kp) = .FlowUpSecNew(kp)
							End If
						End If
					End With
				Next PStart
			End If
			
			' DGCM cavity volume update at the pipe section facing the junction, applied only to
			' pipes whose partial status is at most AllButLastRemoved_CavitationNowAtEnd.
			If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
				
				Dim MassFlowOld As Double
				For PStart = LeftConnectCount To rightConnectCount
					
					PipeIdx = .PipeIndex(PStart)
					
					PEnd = GetPipeSectionAtEnd(jct, PipeIdx, -1)
					
					With GlobalDeclarations.PipeObj(Math.Abs(PipeIdx))
						If .PartialPipeStatus <= GlobalDeclarations.PartialPipeStatusEnum.AllButLastRemoved_CavitationNowAtEnd Then 'means increasing elevation of pipe... in other cases VCT is not calculated
							
							' If the interior pressure dropped through vapour pressure during this
							' step, RTM1 is the part of the step spent below it. For example, vp =
							' 1, PInteriorNew = 0 and PStagSecOld = 5 give 0.2 * DeltaTime. That
							' time and the weight PSI scale the new net outflow.
							If (.PInteriorNew(PEnd) < .vp(1)) And (.PInteriorOld(PEnd) > .vp(1)) Then
								
								RTM1 = (.vp(1) - .PInteriorNew(PEnd)) / (.PStagSecOld(PEnd) - .PInteriorNew(PEnd))
								RTM1 = RTM1 * DeltaTime
								' A branch grows its own cavity. Other junctions grow the
								' junction-wide old volume and give each pipe a share of
								' RTM(PEnd)/RTMLocal.
								If GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_Branch Then
									MassFlowOld = .VVSecOld(PEnd, True) + (RTM1 * PSI / .rho * SumMPNew)
								Else
									MassFlowOld = SumVVSecOld(jct) + (RTM1 * PSI / .rho * SumMPNew)
									MassFlowOld = MassFlowOld * .RTM(PEnd) / RTMLocal
								End If
								
							ElseIf (.PStagSecNew(PEnd) > .vp(1)) Then 
								' Above vapour pressure, a non-branch junction takes RTM over the
								' pressure excess instead of integrating.
								If GlobalDeclarations.JctObj(jct).JctType = JunctionCommon.Transient_Junction_Type.eBook_Branch Then
									MassFlowOld = .VVSecOld(PEnd, True) + (DeltaTime / .rho * (PSI * SumMPNew + (1 - PSI) * FlowOldSum))
								Else
									MassFlowOld = .RTM(PEnd) / (.PStagSecNew(PEnd) - .vp(1))
								End If
							Else
								' Integrates net outflow over the step, weighting new and old by
								' PSI. For example, PSI = 0.5, SumMPNew = 2 and FlowOldSum = 4 add
								' 3 * DeltaTime / rho.
								MassFlowOld = .VVSecOld(PEnd, True) + (DeltaTime / .rho * (PSI * SumMPNew + (1 - PSI) * FlowOldSum))
							End If
							
							' A cavity volume cannot be negative, so a non-positive result is
							' replaced by RTM over the excess of stagnation pressure above vapour
							' pressure, or by zero when there is no such excess.
							If MassFlowOld <= 0 Then
								If .PStagSecNew(PEnd) > .vp(1) Then
									MassFlowOld = .RTM(PEnd) / (.PStagSecNew(PEnd) - .vp(1))
								Else
									MassFlowOld = 0
								End If
							End If
							' Stored for the section at this junction end, after the non-negative
							' guard above.
							.VVSecNew(PEnd) = MassFlowOld
						End If
					End With
				Next PStart
				
			End If
		End With
	End Sub
End Module

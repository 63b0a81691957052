' Converts a junction's loss coefficient K into a flow resistance for one attached pipe. RJct
' first picks a reference pipe whose area and density set the scale. It then chooses K by junction
' type, by the sign of the mass flow and by whether the junction is the pipe's upstream or
' downstream end, handing off to the K finders, per-pipe loss tables and non-Newtonian correction.
' The K is clamped at zero for every type except the branching tee and copied out through KFactor.
' It is then scaled by the design factor, the junction density and the squared area to give the
' returned resistance.
Option Strict Off
Option Explicit On

Imports System.Math
Imports EGIS.ShapeFileLib
Imports MatLibImpulse10V

Partial Module SolveMod
    
	''' <summary>
	''' Returns DesignFactor * K * 0.5 * INCHTOFEET^2 / (32.17404 * rho * A^2) for junction jct as
	''' seen from Pipe, or 0 for the types tested first. Here mdot picks a branch by its sign and is
	''' passed on to the K finders. DP reaches only the relief-valve finder and IsTransientFlow only
	''' the tee loss. ForceNewtonian reaches only the control valve, valve and default branches.
	''' </summary>
	Friend Function RJct(ByRef jct As Integer, ByRef Pipe As Integer, ByVal mdot As Double, Optional ByRef DP As Double = 0, Optional ByRef TimeStep As Integer = - 1, Optional ByRef KFactor As Single = 0, Optional ByRef IsTransientFlow As Boolean = False, Optional ByVal ForceNewtonian As Boolean = False) As Double
		
		' Index of the pipe whose area and density scale K. For types 1, 2, 4, 7, 16, 24 and 27 it
		' is Pipe itself; for the others it comes from the junction's own pipe list, so it can
		' differ from Pipe.
		Dim PipeCounter As Integer
		Dim Asq As Double
		Dim KFact As Single
		Dim DesFact As Single
        Dim RhoVar As Double

        ' Only with ErrorTrap set does a run-time error here jump to RJctErr; otherwise the error
        ' propagates to the caller.
        If ErrorTrap Then
            On Error GoTo RJctErr
        End If

		' Starts at zero, so a branch whose type has no case, or whose inner test fails, adds no
		' loss. Examples are a known-flow junction at the other position or a valve with an exit
		' type set.
		KFact = 0
		' These types have no resistance. They exit before PipeCounter, density or area are
		' evaluated. A pump (17) has its losses in its curve: its JctConstant holds the curve's
		' constants (the shutoff pressure in 0), not a K.
		Select Case GlobalDeclarations.JctObj(jct).JctType
			' Returning here also leaves KFactor untouched, since it is assigned only after the
			' selection below.
			Case 17, 22, 23, 25
				RJct = 0
				Exit Function
		End Select
		
		' With no flow no K is chosen. The reference pipe is still picked so the density and area
		' lookups at the end get an index, and the result is zero.
		If mdot = 0 Then
			Select Case GlobalDeclarations.JctObj(jct).JctType
				Case 1, 2, 4, 7, 16, 24, 27
					PipeCounter = Pipe
				Case Else
					' A positive signed second entry selects PipeIndex(2). If PipeIndexSigned(2)
					' is -5 or 0, the pipe at PipeIndex(UNITY) is used instead.
					If GlobalDeclarations.JctObj(jct).PipeIndexSigned(2) > 0 Then
						PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(2)
					Else
						PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(UNITY)
					End If
			End Select
			
			KFact = 0
		ElseIf mdot > 0 Then 
			' Positive flow runs from a pipe's upstream junction to its downstream one. When this
			' junction is Pipe's upstream end the fluid leaves the junction into Pipe, and most
			' components charge their full loss on this side.
			If GlobalDeclarations.PipeObj(Pipe).UpstreamJctIndex = jct Then
				Select Case GlobalDeclarations.JctObj(jct).JctType
					Case 1, 2, 4, 7, 16, 24, 27
						PipeCounter = Pipe
					Case Else
						If GlobalDeclarations.JctObj(jct).PipeIndexSigned(2) > 0 Then
							PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(2)
						Else
							PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(UNITY)
						End If
				End Select

                Select Case GlobalDeclarations.JctObj(jct).JctType
                    Case 1, 2, 4, 24
                        ' These types read a per-pipe K table for positive flow at the upstream
                        ' junction, scaled by the correction. The other three branches use the
                        ' matching up/down, positive/negative tables.
                        KFact = KLJ_UpJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)

                    Case JUNCTION_CAPPED
                        KFact = 0

                    Case JUNCTION_SPRAY
                        KFact = KLJ_UpJctFlowPositive(Pipe)

                        ' The spray term is added only when JctEqnNumber is 0 and the spray is
                        ' open; And does not short-circuit, so both tests are evaluated. The
                        ' multiplier is the exact inverse of the final return conversion, so
                        ' RSpray becomes a K that the end turns back into resistance, apart from
                        ' DesFact and the density source.
                        If (JctObj(jct).JctEqnNumber = 0) And (SprayJctIsOpen(jct) = True) Then
                            KFact = KFact + JctObj(jct).JSpray.RSpray * 2.0# * 32.17404 * PipeObj(PipeCounter).rho * (PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (INCHTOFEET ^ 2)
                        End If
                        ' The correction is keyed by the spray's own loss type rather than UPJCT.
                        ' It scales the table K and the converted spray term together.
                        KFact = KFact * GetKCorrectForNonnewtonian(jct, PipeCounter, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)

                    Case JUNCTION_CHECKVALVE
                        ' Swing and translating-disk check valves use their own K finders, unless
                        ' SpecialConditionSolver is 2, which falls back to FindKFactor. Any other
                        ' inertia model always uses FindKFactor.
                        If GlobalDeclarations.JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                            If JctObj(jct).SpecialConditionSolver = 2 Then
                                KFact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                            Else
                                KFact = FindKFactorSwingCheckValve(jct, JctObj(jct).JCheckValve.LossType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                            End If
                        Else
                            If GlobalDeclarations.JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                                If JctObj(jct).SpecialConditionSolver = 2 Then
                                    KFact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                Else
                                    KFact = FindKFactorTranslatingCheckValve(jct, JctObj(jct).JCheckValve.LossType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                End If
                            Else
                                KFact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                            End If
                        End If

                    Case JUNCTION_CONTROLVALVE
                        If GlobalDeclarations.JctObj(jct).JControlValve.ValveType = CONTROLVALVE_ONOFF Then
                            ' An on/off control valve has no loss when SpecialConditionSolver is 2
                            ' or SpecialCondition is 6. Otherwise its K comes from the
                            ' control-valve loss model, called with an area argument of -1.
                            If JctObj(jct).SpecialConditionSolver = 2 OrElse GlobalDeclarations.JctObj(jct).SpecialCondition = 6 Then
                                KFact = 0
                            Else
                                KFact = FindKFactor(jct, CONTROLVALVELOSSMODEL, OTHERFLOW, mdot, PipeCounter, -1, False)
                            End If
                        Else
                            ' Other control valves carry K in JctConstant(jct, 0), used when the
                            ' valve is specified or its state is inadequate. In any other state
                            ' KFact stays 0.
                            If (JctObj(jct).SpecialCondition = SpecialCondition_controlValveSpecified) Then
                                KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)
                            Else
                                If JctObj(jct).GetJctState() = jctstatusEnum.jctstatusInadequate Then
                                    KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)
                                End If
                            End If
                        End If

                    Case JUNCTION_ELBOW
                        ' Miter elbows use the 3-K finder. Equivalent-length elbows have their K
                        ' divided by BaseAreaRatio squared, so a ratio of 2 quarters it. Multiple
                        ' elbows with R_D from 0.5 up to but not including 1 use the smooth-bend
                        ' correlation, and the rest, such as R_D = 1, use JctConstant(jct, 0).
                        If GlobalDeclarations.JctObj(jct).JElbow.ElbowType = MITER_ELBOW Then
                            KFact = FindJct3KFactor(jct, Pipe, mdot)
                        Else
                            If GlobalDeclarations.JctObj(jct).JElbow.ElbowType = ELBOW_EQUIV Then
                                KFact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                KFact = KFact / JctObj(jct).BaseAreaRatio() ^ 2
                            Else
                                If GlobalDeclarations.JctObj(jct).JElbow.ElbowType = ELBOW_MULTIPLE And GlobalDeclarations.JctObj(jct).JElbow.R_D < 1 And GlobalDeclarations.JctObj(jct).JElbow.R_D >= 0.5 Then
                                    KFact = K_Bend_Miller_Smooth(jct, Pipe, mdot)
                                Else
                                    KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                                End If
                            End If
                        End If

                    Case JUNCTION_GENCOMPONENT
                        KFact = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case JUNCTION_ORIFICE
                        KFact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case JUNCTION_RELIEFVALVE
                        ' With breaking specified there is no loss. Otherwise valve types 1 and 2
                        ' take a loss on this side and type 3 none. The on/off loss models go to
                        ' FindKFactorReliefValve, which also receives DP; other models go to
                        ' FindKFactor.
                        If JctObj(jct).SpecialCondition = SpecialCondition_reliefValveBreaksSpecified Then
                            KFact = 0
                        Else
                            Select Case GlobalDeclarations.JctObj(jct).JReliefValve.ValveType
                                Case 1, 2
                                    Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                        Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                            KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select
                                Case 3
                                    KFact = 0
                            End Select
                        End If

                    Case JUNCTION_SCREEN
                        KFact = FindKFactor(jct, JctObj(jct).JScreen.LossType, JctObj(jct).JScreen.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case JUNCTION_VENTURI
                        KFact = FindKFactor(jct, JctObj(jct).JVenturi.LossType, JctObj(jct).JVenturi.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case JUNCTION_VALVE
                        ' This is the same three-way split as the elbow: catalog 3-K, equivalent
                        ' length rescaled by BaseAreaRatio squared, or the general finder with
                        ' ForceNewtonian passed through.
                        If JctObj(jct).JValve.LossType = ELBOW_CATALOG Then
                            KFact = FindJct3KFactor(jct, Pipe, mdot)
                        Else
                            If JctObj(jct).JValve.LossType = VALVE_EQUIV Then
                                KFact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                KFact = KFact / JctObj(jct).BaseAreaRatio() ^ 2
                            Else
                                KFact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                            End If
                        End If
                    Case JUNCTION_TURBINE
                        ' Turbine K depends on mdot and the reduced area of the reference pipe.
                        ' Against the flow on the leaving side the turbine adds nothing.
                        KFact = JctObj(jct).JTurbine.SteadyStateK(mdot, PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced))
                    Case JUNCTION_TEE_BRANCHUP
                        ' The tee K may be negative. It is the one K the clamp below lets stay
                        ' negative, so a branching tee can lower the total resistance.
                        KFact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                    Case JUNCTION_PLENUM
                        KFact = 0.0#
                    Case Else
                        ' Junction types without their own case take the stored K in
                        ' JctConstant(jct, 0), times the correction.
                        KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)

                End Select

            Else
                ' Here the junction is Pipe's downstream end, so the fluid arrives at the junction
                ' from Pipe. Only the types below add a loss on this side, and any other type
                ' keeps K = 0.
                Select Case GlobalDeclarations.JctObj(jct).JctType
                    Case 1, 2, 4, 7, 16, 24, 27
                        PipeCounter = Pipe
                    Case Else
                        If GlobalDeclarations.JctObj(jct).PipeIndexSigned(2) > 0 Then
                            PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(2)
                        Else
                            PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(UNITY)
                        End If
                End Select

                Select Case GlobalDeclarations.JctObj(jct).JctType
                    Case 1, 2, 4, 24
                        ' Arriving-side table for positive flow; the correction is still keyed by
                        ' UPJCT.
                        KFact = KLJ_DownJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)

                    Case JUNCTION_CAPPED
                        KFact = 0

                    Case JUNCTION_SPRAY
                        KFact = KLJ_DownJctFlowPositive(Pipe)

                        If (JctObj(jct).JctEqnNumber = 0) And (SprayJctIsOpen(jct) = True) Then
                            KFact = KFact + JctObj(jct).JSpray.RSpray * 2.0# * 32.17404 * PipeObj(PipeCounter).rho * (PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (INCHTOFEET ^ 2)
                        End If
                        KFact = KFact * GetKCorrectForNonnewtonian(jct, PipeCounter, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)

                    Case JUNCTION_FLOWKNOWN
                        ' A known-flow junction charges its stored K on the arriving side only
                        ' when it is an entrance. The negative-flow branch mirrors this with
                        ' FLOWKNOWN_EXIT.
                        If JctObj(jct).JFlowKnown.Position = FLOWKNOWN_ENTRANCE Then
                            KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                        End If

                    Case JUNCTION_RELIEFVALVE
                        If JctObj(jct).SpecialCondition = SpecialCondition_reliefValveBreaksSpecified Then
                            KFact = 0
                        Else
                            ' On the arriving side the relief-valve types are treated differently
                            ' from the leaving side. Type 2 always takes a loss, type 1 none, and
                            ' type 3 only when JctEqnNumber is 0 and the valve state is open.
                            Select Case GlobalDeclarations.JctObj(jct).JReliefValve.ValveType
                                Case 2
                                    Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                        Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                            KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select


                                Case 1
                                    KFact = 0

                                Case 3
                                    If JctObj(jct).JctEqnNumber = 0 And JctObj(jct).GetJctState() = jctstatusEnum.jctstatusOpen Then
                                        Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                            Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                                KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                            Case Else
                                                KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                        End Select
                                    End If
                            End Select

                        End If

                    Case JUNCTION_VALVE
                        ' Valves and orifices at this end add a loss only when they are the
                        ' model's exit: between two pipes it is taken at the pipe leaving them.
                        If JctObj(jct).JValve.ExitType = UNSPECIFIED Then
                            If JctObj(jct).JValve.LossType = ELBOW_CATALOG Then
                                KFact = FindJct3KFactor(jct, Pipe, mdot)
                            Else
                                If JctObj(jct).JValve.LossType = VALVE_EQUIV Then
                                    KFact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                    KFact = KFact / JctObj(jct).BaseAreaRatio() ^ 2
                                Else
                                    KFact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                                End If
                            End If
                        End If

                    Case JUNCTION_ORIFICE
                        If JctObj(jct).JOrifice.ExitType = UNSPECIFIED Then
                            KFact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                        End If
                    Case JUNCTION_TEE_BRANCHUP
                        KFact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                End Select
            End If
        Else
            ' Negative flow runs from a pipe's downstream junction toward its upstream one, so the
            ' sides swap. At Pipe's upstream end the fluid now arrives at the junction, and the
            ' cases mirror the positive-flow downstream branch.
            If mdot < 0 Then 'negative flow
                If GlobalDeclarations.PipeObj(Pipe).UpstreamJctIndex = jct Then
                    Select Case GlobalDeclarations.JctObj(jct).JctType
                        Case 1, 2, 4, 7, 16, 24, 27
                            PipeCounter = Pipe
                        Case Else
                            If GlobalDeclarations.JctObj(jct).PipeIndexSigned(2) > 0 Then
                                PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(2)
                            Else
                                PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(UNITY)
                            End If
                    End Select

                    Select Case GlobalDeclarations.JctObj(jct).JctType
                        Case 1, 2, 4, 24
                            KFact = KLJ_UpJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)

                        Case JUNCTION_CAPPED
                            KFact = 0

                        Case JUNCTION_SPRAY
                            KFact = KLJ_UpJctFlowNegative(Pipe)

                            If (JctObj(jct).JctEqnNumber = 0) And (SprayJctIsOpen(jct) = True) Then
                                KFact = KFact + JctObj(jct).JSpray.RSpray * 2.0# * 32.17404 * PipeObj(PipeCounter).rho * (PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (INCHTOFEET ^ 2)
                            End If
                            KFact = KFact * GetKCorrectForNonnewtonian(jct, PipeCounter, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)


                        Case JUNCTION_FLOWKNOWN
                            If JctObj(jct).JFlowKnown.Position = FLOWKNOWN_EXIT Then
                                KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                            End If

                        Case JUNCTION_RELIEFVALVE
                            If JctObj(jct).SpecialCondition = SpecialCondition_reliefValveBreaksSpecified Then
                                KFact = 0
                            Else
                                ' These mirror the positive-flow arriving side: type 2 always,
                                ' type 1 never, and type 3 only when open with JctEqnNumber 0.
                                Select Case GlobalDeclarations.JctObj(jct).JReliefValve.ValveType
                                    Case 2
                                        Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                            Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                                KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                            Case Else
                                                KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                        End Select


                                    Case 1
                                        KFact = 0

                                    Case 3
                                        If JctObj(jct).JctEqnNumber = 0 And JctObj(jct).GetJctState() = jctstatusEnum.jctstatusOpen Then
                                            Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                                Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                                    KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                                Case Else
                                                    KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                            End Select
                                        End If
                                End Select

                            End If
                        Case JUNCTION_TEE_BRANCHUP
                            KFact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                    End Select

                Else
                    ' Junction is Pipe's downstream end with negative flow, so the fluid leaves
                    ' the junction into Pipe and this branch mirrors the positive-flow leaving
                    ' side. Check valves, elbows, screens, venturis and plenums have no case here,
                    ' so they take JctConstant(jct, 0) through Case Else.
                    Select Case GlobalDeclarations.JctObj(jct).JctType
                        Case 1, 2, 4, 7, 16, 24, 27
                            PipeCounter = Pipe
                        Case Else
                            If GlobalDeclarations.JctObj(jct).PipeIndexSigned(2) > 0 Then
                                PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(2)
                            Else
                                PipeCounter = GlobalDeclarations.JctObj(jct).PipeIndex(UNITY)
                            End If
                    End Select

                    Select Case GlobalDeclarations.JctObj(jct).JctType
                        Case 1, 2, 4, 24
                            KFact = KLJ_DownJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)

                        Case JUNCTION_CAPPED
                            KFact = 0

                        Case JUNCTION_SPRAY
                            KFact = KLJ_DownJctFlowNegative(Pipe)

                            If (JctObj(jct).JctEqnNumber = 0) And (SprayJctIsOpen(jct) = True) Then
                                KFact = KFact + JctObj(jct).JSpray.RSpray * 2.0# * 32.17404 * PipeObj(PipeCounter).rho * (PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (INCHTOFEET ^ 2)
                            End If
                            KFact = KFact * GetKCorrectForNonnewtonian(jct, PipeCounter, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)

                        Case JUNCTION_GENCOMPONENT
                            KFact = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                        Case JUNCTION_CONTROLVALVE
                            ' Here the specified condition is tested before the valve type. A
                            ' specified on/off valve therefore gets JctConstant(jct, 0), while an
                            ' unspecified on/off valve gets zero.
                            If JctObj(jct).SpecialCondition = SpecialCondition_controlValveSpecified Then
                                KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)
                            Else
                                If GlobalDeclarations.JctObj(jct).JControlValve.ValveType = CONTROLVALVE_ONOFF Then
                                    KFact = 0
                                Else
                                    If JctObj(jct).GetJctState() = jctstatusEnum.jctstatusInadequate Then
                                        KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)
                                    End If
                                End If
                            End If

                        Case JUNCTION_RELIEFVALVE
                            If JctObj(jct).SpecialCondition = SpecialCondition_reliefValveBreaksSpecified Then
                                KFact = 0
                            Else
                                Select Case GlobalDeclarations.JctObj(jct).JReliefValve.ValveType
                                    Case 1, 2
                                        Select Case GlobalDeclarations.JctObj(jct).JReliefValve.LossType
                                            Case ONOFFVALVELOSSMODEL, CAZONOFFVALVELOSSMODEL
                                                KFact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, PipeCounter, JctObj(jct).PipeAreaForLossSqFt)
                                            Case Else
                                                KFact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)
                                        End Select


                                    Case 3
                                        KFact = 0
                                End Select
                            End If

                        Case JUNCTION_ORIFICE
                            KFact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, False)

                        Case JUNCTION_VALVE
                            If JctObj(jct).JValve.LossType = ELBOW_CATALOG Then
                                KFact = FindJct3KFactor(jct, Pipe, mdot)
                            Else
                                If JctObj(jct).JValve.LossType = VALVE_EQUIV Then
                                    KFact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                    KFact = KFact / JctObj(jct).BaseAreaRatio() ^ 2
                                Else
                                    KFact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, PipeCounter, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                                End If
                            End If
                        ' JUNCTION_GENERALNOROE and turbines add no loss in this direction.
                        Case JUNCTION_GENERALNOROE
                            KFact = 0.0#
                        Case JUNCTION_TURBINE
                            KFact = 0.0#
                        Case JUNCTION_TEE_BRANCHUP
                            KFact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, False)
                        Case Else
                            KFact = JctConstant(jct, 0) * GetKCorrectForNonnewtonian(jct, PipeCounter, UPJCT, TimeStep, -1.2201901E+20F, ForceNewtonian)
                    End Select
                End If
            End If
        End If


		' Negative K from any source is clamped to zero except at the branching tee. For example,
		' K = -0.3 at an orifice becomes 0, while at the tee it yields a negative resistance.
		If KFact < 0 And GlobalDeclarations.JctObj(jct).JctType <> JUNCTION_TEE_BRANCHUP Then
			KFact = 0
		End If
		
		'Calculate the value to return 
		KFactor=KFact
		' KFactor receives the clamped K before the design factor is applied. Callers therefore
		' see the raw coefficient, while the returned value includes DesFact.
		DesFact = GlobalDeclarations.JctObj(jct).DesignFactor
		' Density comes from GetRhoAtJct for the reference pipe, not from the pipe's rho used in
		' the spray conversion above, so the two need not match.
		RhoVar = GetRhoAtJct(jct, PipeCounter)
		' Uses the solver-reduced area of the reference pipe, squared. Halving the area multiplies
		' the resistance by four.
		Asq = (GlobalDeclarations.PipeObj(PipeCounter).Area(diaChangeEnum.diaSolverReduced)) ^ 2
		' Resistance is linear in K and DesFact and inverse in density and A squared. With DesFact
		' 1.2 and K 0.5 the product is 0.6, the same as K 0.6 at DesFact 1, and doubling the
		' density halves the result.
		RJct = DesFact * KFact * 0.5# * INCHTOFEET ^ 2 / ((32.17404# * RhoVar * Asq))
        ' Leaving here stops the normal result from falling through into the error handler, which
        ' would overwrite it.
        Exit Function
RJctErr:
		' After a trapped error the method returns this tiny positive resistance instead of a
		' computed one. KFactor keeps whatever it held when the error occurred.
		RJct = 1.0E-10
	End Function
	
End Module

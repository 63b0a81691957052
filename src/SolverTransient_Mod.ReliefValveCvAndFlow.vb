' Finds the flow through a relief valve junction and the Cv that goes with it, from the upstream
' characteristic (cp1, BP1) and the downstream one (CM2, BM2). Balanced valves of ValveType 1
' build a cubic in flow from a straight-line Cv-versus-pressure fit. Its real roots are screened
' against pipe pressures read back after UpdateData_KnownFlow, and for table data the pressure
' estimate is relaxed until the line Cv matches the table Cv. Every other valve runs a relaxed
' fixed-point iteration on flow with a local two-point Cv line, then inverts the orifice relation
' for ValveCv. Results return through ValveFlow and ValveCv; failures set
' RELIEF_VALVE_ITERATION_ERROR, some in the ByRef error and some in the shared
' SolveMod.TransientSolverError, and jump to Test.
Imports System.Math

Partial Module SolverTransient_Mod

#Region "Relief Valve Types"

	'Get Cv and predicted flow if current valve is an internal or exit valve.  
	Private Sub CalcCvAndFlowForInternalOrExitRV(ByVal jct As Integer, ByVal cp1 As Double, ByVal CM2 As Double, _
																							 ByVal BP1 As Double, ByVal BM2 As Double, _
																							 ByVal OverPressure As Double, _
																							 ByVal BlowdownPressure As Double, _
																							 ByRef LocalTransientSolverError As SolveMod.SolverErrorEnum, _
																							 ByRef ValveFlow As Double, _
																							 ByRef ValveCv As Single)

		' Never assigned before the fixed-point branch first reads it, so that branch starts from
		' zero flow.
		Dim ValveFlowGuess As Double
		Dim ReliefDP As Double
		Dim b1 As Double
		Dim m1 As Double
		Dim Root1 As Double
		Dim Root2 As Double
		Dim Root3 As Double
		Dim ReliefCt As Integer
		Dim ReliefCtNext As Integer
		Dim cp As Integer
		Dim ct As Integer
		Dim cx As Long
		Dim cy As Long
		Dim NumRoots As Double
		Dim idelta_p As Double
		Dim DeltaPNew As Double
		Dim TargetReliefDP As Double
		Dim DownstreamPressure As Double
		Dim ReliefPP1 As Double
		Dim ReliefPP2 As Double
		Dim deltap As Double
		Dim Cv As Double
		Dim DPIncrement As Double
		Dim OldReliefDPUpper As Double
		Dim CurrentReliefDP As Double
		Dim DeltaPOld As Double
		Dim OldReliefDP As Double
		Dim Oldv As Double
		Dim ReliefValveRelax As Single
		Dim PercentError As Double
		Dim AbsoluteError As Double
		Dim Iteration As Long
		Dim MaxIterations As Long
		Dim CurrentCv As Double
		Dim TargetCv As Double
		Dim CVAct As Double
		Dim aexp As Double
		Dim bexp As Double
		Dim cexp As Double
		Dim dCv As Double
		Dim iFuncResult As Boolean
		Dim StableRoots As Integer
		Dim NumRootsFound As Integer
		' Sized to index 3 so up to three cubic roots sit at indexes 1 to 3; index 0 is not used.
		Dim DPReliefTest(3) As Double
		Dim DPReliefOpen(3) As Double
		Dim RealRoots(3) As Double
		Dim Pressure(3) As Double

    Try
      Dim IndexLower As Integer
      Dim idelta_pnew As Double
      Dim OrificeFlow As Double
      Dim dx1 As Double
      Dim ds1 As Double
      Dim BisectFlow As Double
      Dim IndexUpper As Integer
      Dim ifuncresultnew As Boolean
      Dim RootIdx As Integer
      Dim SuccessfulCalculation As Boolean

      '=======================================================
      With JctObj(jct).JReliefValve

        ' The cubic model is chosen only for balanced valves of ValveType 1; unbalanced type 1 and
        ' every other type go to the fixed-point branch.
        Dim UseCubicModel As Boolean = True
        If Not (.ValveType = 1 And .Balanced) Then
          UseCubicModel = False
        End If

        If UseCubicModel Then

          ' The configured relaxation is used only when it lies in (0, 1]; zero, negative or
          ' larger values fall back to 0.5.
          If ComponentData.TransientControl.ReliefValveRelax > 0 And ComponentData.TransientControl.ReliefValveRelax <= 1 Then
            ReliefValveRelax = ComponentData.TransientControl.ReliefValveRelax
          Else
            ReliefValveRelax = 0.5
          End If

          'Current connecting pipe number and section number.
          GetConnectingPipeSectionNums(jct, cp, cx, ct, cy)

          ' Used as a relative tolerance: the loop ends once line Cv and table Cv differ by under
          ' 1%.
          AbsoluteError = 0.01

          MaxIterations = 100
          Iteration = 0

          'Calculation is assumed to have failed until it succeeds
          SuccessfulCalculation = False

          ' Each pass fits a Cv line around the current pressure estimate, solves for flow, and
          ' for table data relaxes the estimate; constant-data valves finish in one pass.
          Do Until SuccessfulCalculation = True
            'Increment the iteration counter
            Iteration = Iteration + 1

            ' The first pass looks up the table at cp1; later passes use the relaxed estimate set
            ' at the loop's end.
            If Iteration = 1 Then
              idelta_p = cp1
            End If

            ' Constant data gives a line from zero Cv at blowdown to MaxCv at overpressure;
            ' blowdown 100, overpressure 110, MaxCv 50 and DesignFactor 1 give slope 5 and
            ' intercept -500.
            If .VariableDataType = 0 Then
              deltap = 0.0#
              Cv = .MaxCv
              ReliefPP1 = BlowdownPressure
              ReliefPP2 = OverPressure

            Else

              ' Keeps this pass's starting estimate as the base for the relaxation step at the end
              ' of the pass.
              ReliefDP = idelta_p

              ' At or below the first valid table pressure, the first two rows give the line, so
              ' it extends below the table.
              If idelta_p <= ComponentData.RawDataManager(.RDSetIndexCV).FirstValidSolverXValue(1) Then
                ReliefPP1 = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(1)
                deltap = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(1, 1)
                ReliefPP2 = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(2)
                Cv = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(2, 1)
              Else
                ' Above the table, the estimate is clamped to the last valid pressure before the
                ' bracketing rows are found.
                If idelta_p > ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1) Then
                  idelta_p = ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1)
                End If
                iFuncResult = ComponentData.RawDataManager(.RDSetIndexCV).GetDataPointsForInterpolation(idelta_p, _
                              ReliefCt, ReliefCtNext, 1, False, False)
                If iFuncResult Then
                  ReliefPP1 = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(ReliefCt)
                  deltap = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(ReliefCt, 1)
                  ReliefPP2 = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(ReliefCtNext)
                  Cv = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(ReliefCtNext, 1)
                Else
                  ' Without bracketing rows the routine records the ByRef error and skips
                  ' everything after the Try block.
                  LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                  GoTo Test
                End If
              End If
            End If

            'Get DP
            deltap = deltap / Math.Pow(JctObj(jct).DesignFactor, 0.5)

            'Get Cv
            Cv = Cv / Math.Pow(JctObj(jct).DesignFactor, 0.5)

            'Convert from KV to Cv
            If .VariableDataType <> 0 And _
               (.LossType = 8 Or .LossType = 7) Then
              ' Only table data with loss type 7 or 8 is converted; constant MaxCv is used as
              ' given.
              deltap = Units_Mod.Kv_To_Cv(deltap)
              Cv = Units_Mod.Kv_To_Cv(Cv)
            End If

            'Get straight line transform of class parameter Cv versus relief dp
            CommonNumbers.GetStraightLineEqn(ReliefPP1, deltap, ReliefPP2, Cv, m1, b1)

            'polynomial coefficients
            aexp = -0.0003096312814362376 * BP1 ^ 2 * (BM2 + BP1) * m1 ^ 2 * JctObj(jct).rho
            ' With aexp above, these are the coefficients of the cubic in flow passed to CUBIC;
            ' each is proportional to rho and built from the line slope m1, intercept b1 and the
            ' characteristic values.
            bexp = -1 + 0.0003096312814362376 * BP1 * m1 * (2 * BM2 * (b1 + cp1 * m1) + BP1 * (2 * b1 - CM2 * m1 + 3 * cp1 * m1)) * JctObj(jct).rho
            cexp = -0.0003096312814362376 * (b1 + cp1 * m1) * (BM2 * (b1 + cp1 * m1) + BP1 * (b1 - 2 * CM2 * m1 + 3 * cp1 * m1)) * JctObj(jct).rho
            dCv = -0.0003096312814362376 * (CM2 - cp1) * (b1 + cp1 * m1) ^ 2 * JctObj(jct).rho

            'Solve the cubic for the flow
            PolynomialRoot_Mod.CUBIC(aexp, bexp, cexp, dCv, Root1, Root2, Root3, NumRoots)

            ' No real roots means no flow candidate, so the ByRef error is set and the routine
            ' leaves.
            If NumRoots = 0 Then
              NumRootsFound = 0
              RealRoots(1) = 0.0#
              RealRoots(2) = 0.0#
              RealRoots(3) = 0.0#
              LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
              GoTo Test
            Else
              ' The root count from CUBIC limits every later loop over RealRoots.
              NumRootsFound = NumRoots
              RealRoots(1) = Root1
              RealRoots(2) = Root2
              RealRoots(3) = Root3
            End If

            'Order the roots in descending order
            CommonSort.Sort_Double_Array(RealRoots, NumRoots, GlobalDeclarations.sortEnum.sortDescending)

            'Calculate the pressure guess for each based on the equation for valve flow
            For IndexLower = 1 To NumRootsFound
              ' For each root the upstream pressure cp1 - BP1*Q is found, and Pressure stores the
              ' line's Cv at that pressure.
              idelta_p = cp1 - BP1 * RealRoots(IndexLower)
              Pressure(IndexLower) = b1 + m1 * idelta_p
            Next IndexLower

            'If only one root exists, use it
            '-----------------------------------------
            If NumRootsFound = 1 Then
              ' A single real root is taken directly, skipping both stability checks.
              ValveFlowGuess = RealRoots(1)
              DeltaPNew = Pressure(1)
              GoTo 290
            End If

            'Check to see what the adjustment pressures are
            StableRoots = 0
            For RootIdx = 1 To NumRootsFound
              ' Each candidate flow is applied so that the pipe pressures on both sides of the
              ' valve can be read back for that flow.
              UpdateData_KnownFlow(jct, RealRoots(RootIdx), False, 0, 0, False, False)

              ' A root is judged only while the shared TransientSolverError does not already hold
              ' the relief-valve error.
              If SolveMod.TransientSolverError <> SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR Then
                ' The DGCM cavitation model compares interior pressures; other models compare
                ' section stagnation pressures.
                If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                  DPReliefTest(RootIdx) = PipeObj(cp).PInteriorNew(cx) - PipeObj(ct).PInteriorNew(cy)
                Else
                  DPReliefTest(RootIdx) = PipeObj(cp).PStagSecNew(cx) - PipeObj(ct).PStagSecNew(cy)
                End If

                ' A near-zero pressure difference counts as a stable closed valve with zero flow.
                If Abs(DPReliefTest(RootIdx)) < 1.0E-08 Then
                  StableRoots = StableRoots + 1
                  ValveFlowGuess = 0.0#
                Else
                  ' A root flowing against the pressure difference is never counted here.
                  If CommonNumbers.Sign(RealRoots(RootIdx), True) = CommonNumbers.Sign(DPReliefTest(RootIdx), True) Then
                    'Orifice math to solve for dP
                    DPReliefOpen(RootIdx) = Abs(RealRoots(RootIdx)) / (0.0022280100000000003 * Pow(JctObj(jct).rho * 62.375 * Abs(DPReliefTest(RootIdx)), 0.5))

                    ' DPReliefOpen is the Cv the orifice relation implies for this flow and
                    ' pressure difference; the root is stable when the line Cv is within 0.1% of
                    ' it.
                    If Abs((Pressure(RootIdx) - DPReliefOpen(RootIdx)) / DPReliefOpen(RootIdx)) < 0.001 Then

                      'Get the total number of numerically stable roots
                      StableRoots = StableRoots + 1

                      ValveFlowGuess = RealRoots(RootIdx)
                      DeltaPNew = Pressure(RootIdx)
                    End If
                  End If
                End If
              End If

            Next RootIdx

            If StableRoots > 1 Then
              ' Several stable roots are ambiguous, so the shared TransientSolverError, not the
              ' ByRef error, is set before leaving.
              SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
              GoTo Test
            ElseIf StableRoots < 1 Then
              'Find the first intersection with the upstream head or the downstream 
              'head for which DP_Test and DP_Open are the same sign
              For IndexLower = 1 To NumRoots
                ' With no stable root, each root whose sign disagrees with
                ' upstream-minus-downstream pressure is replaced by bisecting between it and zero
                ' flow.
                idelta_p = cp1 - BP1 * RealRoots(IndexLower)
                idelta_pnew = CM2 + BM2 * RealRoots(IndexLower)
                If CommonNumbers.Sign(RealRoots(IndexLower), True) <> CommonNumbers.Sign(idelta_p - idelta_pnew, True) Then

                  'bisection method to find pressure at intersection
                  dx1 = RealRoots(IndexLower)
                  ' The bracket runs from the root to zero flow, with at most 500 halvings.
                  ds1 = 0.0#
                  IndexUpper = 1
                  ifuncresultnew = True

                  Do While ifuncresultnew = True And IndexUpper <= 500

                    'Initial bisection variables
                    BisectFlow = (dx1 + ds1) / 2

                    idelta_p = cp1 - BP1 * BisectFlow
                    idelta_pnew = CM2 + BM2 * BisectFlow
                    ' DeltaPNew is the line Cv at the trial flow's upstream pressure; OrificeFlow
                    ' is the signed flow that Cv passes under the current pressure difference.
                    DeltaPNew = b1 + m1 * idelta_p

                    'Bisection method for intersecting equations
                    OrificeFlow = CommonNumbers.Sign(idelta_p - idelta_pnew, True) * DeltaPNew * CommonNumbers.Sqrt(Math.Abs(idelta_p - idelta_pnew) * 62.375 / JctObj(jct).rho) * 0.0022280100000000003 * JctObj(jct).rho

                    ' A trial flow against the pressure difference, or larger than the orifice
                    ' allows, replaces the root end; otherwise the zero end moves. The ends stop
                    ' at different tolerances, 0.001 and 0.0001.
                    If CommonNumbers.Sign(BisectFlow, True) <> CommonNumbers.Sign(idelta_p - idelta_pnew, True) Or Math.Abs(BisectFlow) > Math.Abs(OrificeFlow) Then
                      dx1 = BisectFlow
                      'Kick out criterion
                      If Math.Abs(BisectFlow - OrificeFlow) < 0.001 Then
                        ifuncresultnew = False
                        RealRoots(IndexLower) = BisectFlow
                      End If
                    Else
                      ds1 = BisectFlow
                      'Kick out criterion
                      If Math.Abs(BisectFlow - OrificeFlow) < Math.Abs(0.0001) Then
                        ifuncresultnew = False
                        RealRoots(IndexLower) = BisectFlow
                      End If

                    End If

                    IndexUpper = IndexUpper + 1

                  Loop

                End If
              Next IndexLower

              'Get the total number of numerically stable roots
              StableRoots = 0
              ' This recount uses an absolute 0.001 tolerance on Cv and no direction check, unlike
              ' the first count.
              For RootIdx = 1 To NumRootsFound
                UpdateData_KnownFlow(jct, RealRoots(RootIdx), False, 0, 0, False, False)
                If SolveMod.TransientSolverError <> SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR Then
                  If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                    DPReliefTest(RootIdx) = PipeObj(cp).PInteriorNew(cx) - PipeObj(ct).PInteriorNew(cy)
                  Else
                    DPReliefTest(RootIdx) = PipeObj(cp).PStagSecNew(cx) - PipeObj(ct).PStagSecNew(cy)
                  End If

                  If Abs(DPReliefTest(RootIdx)) < 1.0E-08 Then
                    StableRoots = StableRoots + 1
                    ValveFlowGuess = 0.0#
                  Else
                    'Orifice math to solve for dP
                    DPReliefOpen(RootIdx) = Abs(RealRoots(RootIdx)) / (0.0022280100000000003 * Pow(JctObj(jct).rho * 62.375 * Abs(DPReliefTest(RootIdx)), 0.5))

                    If Abs(Pressure(RootIdx) - DPReliefOpen(RootIdx)) < 0.001 Then

                      'Get the total number of numerically stable roots
                      StableRoots = StableRoots + 1
                      ValveFlowGuess = RealRoots(RootIdx)
                      DeltaPNew = Pressure(RootIdx)
                    End If
                  End If
                End If
              Next RootIdx

              ' Only the shared error is set here; control still reaches the flow assignment
              ' below.
              If StableRoots = 0 Then
                SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
              End If
            End If

            'Set the value of the valve flow
290:
            ' The single-root shortcut joins the other paths here.
            ValveFlow = ValveFlowGuess

            'with the flow solve for the pressure which serves to set the Cv value
            If ValveFlow >= 0.0 Then
              ' Forward flow takes its pressure from the upstream characteristic, reverse flow
              ' from the downstream one.
              idelta_p = cp1 - BP1 * ValveFlowGuess
            Else
              idelta_p = CM2 + BM2 * ValveFlowGuess
            End If

            'Solve for Cv
            If .VariableDataType = 0 Then
              ' Constant data needs no table comparison, so this pass ends the loop.
              ValveCv = b1 + m1 * idelta_p
              SuccessfulCalculation = True
            Else

              ' Out-of-range pressures are clamped, and DeltaPNew is forced to zero below the
              ' table or to the bracket's upper Cv above it.
              If idelta_p < ComponentData.RawDataManager(.RDSetIndexCV).FirstValidSolverXValue(1) Then
                idelta_p = ComponentData.RawDataManager(.RDSetIndexCV).FirstValidSolverXValue(1)
                DeltaPNew = 0.0#
              ElseIf idelta_p > ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1) Then
                idelta_p = ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1)
                DeltaPNew = Cv
              End If
              ' The Cv read here is interpolated from the table at the clamped pressure drop, and
              ' is then scaled by the design factor like the other Cv values.
              CVAct = ComponentData.RawDataManager(.RDSetIndexCV).GetInterpolatedValueSolverUnits(idelta_p, 1, False, 0, False, False, False)
              CVAct = CVAct / Math.Pow(JctObj(jct).DesignFactor, 0.5)

              ' The error is relative to the table Cv, or absolute when that Cv is zero.
              If CVAct <> 0.0 Then
                'Get percent error
                PercentError = Math.Abs((DeltaPNew - CVAct) / CVAct)
              Else
                PercentError = Math.Abs(DeltaPNew - CVAct)
              End If

              ' This limit is tested before convergence, so pass 101 ends in the ByRef error even
              ' if it has just converged.
              If Iteration > MaxIterations Then
                LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                GoTo Test
              End If

              If PercentError < AbsoluteError Then
                ' ValveCv comes from the fitted line at the final pressure, not from CVAct.
                ValveCv = b1 + m1 * idelta_p
                SuccessfulCalculation = True
              End If

              ' The relaxation factor drops tenfold once, at the tenth pass.
              If Iteration = 10 Then
                ReliefValveRelax = ReliefValveRelax * 0.1
              End If

              ' The next estimate moves part way from this pass's start: ReliefDP 200, new value
              ' 220 and factor 0.5 give 210.
              idelta_p = ReliefDP + ReliefValveRelax * (idelta_p - ReliefDP)

            End If

          Loop

        Else

          ' This branch stops when the relative change in valve pressure difference falls below
          ' 1e-5, or after 1000 passes.
          PercentError = 1.0
          AbsoluteError = 0.00001
          Iteration = 0
          MaxIterations = 1000
          DPIncrement = 0.01

          Dim CvRV As Double
          Dim PressConst As Double

          If ComponentData.TransientControl.ReliefValveRelax > 0 And ComponentData.TransientControl.ReliefValveRelax <= 1 Then
            ReliefValveRelax = ComponentData.TransientControl.ReliefValveRelax
          Else
            ReliefValveRelax = 0.5
          End If

          If .ValveType = 2 And .Balanced Then
            ' For balanced type 2 valves the set pressures become differences above the downstream
            ' value CM2.
            BlowdownPressure -= CM2
            OverPressure -= CM2
          End If

          'Assign parameters that vary based on the type of valve parameters
          If .VariableDataType = 0 Then
            DownstreamPressure = BlowdownPressure
            TargetReliefDP = OverPressure
          Else
            If .ValveType = 2 AndAlso .Balanced Then
              With ComponentData.RawDataManager(.RDSetIndexCV)
                ' The table is keyed by absolute pressure, so CM2 is removed here and added back
                ' at lookup.
                DownstreamPressure = .FirstValidSolverXValue(1) - CM2
                TargetReliefDP = .LastValidSolverXValue(1) - CM2
              End With
            Else
              With ComponentData.RawDataManager(.RDSetIndexCV)
                DownstreamPressure = .FirstValidSolverXValue(1)
                TargetReliefDP = .LastValidSolverXValue(1)
              End With
            End If
          End If

          ' The first pass therefore measures its change against -1 rather than a real earlier
          ' difference.
          CurrentReliefDP = -1

          Do Until PercentError < AbsoluteError Or Iteration > MaxIterations

            ' Tested before the counter increments, so table-data relaxation drops tenfold as pass
            ' 101 begins.
            If .VariableDataType <> 0 AndAlso Iteration = 100 Then
              ReliefValveRelax = ReliefValveRelax * 0.1
            End If

            Iteration = Iteration + 1
            Oldv = ValveFlowGuess
            ' The valve's pressure difference for the previous flow is upstream cp1 - BP1*Q minus
            ' downstream CM2 + BM2*Q.
            OldReliefDP = cp1 - BP1 * ValveFlowGuess - CM2 - BM2 * ValveFlowGuess

            'Limit to the downstream pressure
            If OldReliefDP < DownstreamPressure Then OldReliefDP = DownstreamPressure

            ' A second point DPIncrement higher gives the local Cv slope; if rounding swallows the
            ' 0.01 step, the step becomes 0.1% of the value and keeps that size on later passes.
            OldReliefDPUpper = OldReliefDP + DPIncrement

            If OldReliefDP = OldReliefDPUpper Then
              DPIncrement = OldReliefDP * 0.001
              OldReliefDPUpper = OldReliefDP + DPIncrement
            End If

            ' An interval straddling the target puts the second point below instead: 109.995 with
            ' target 110 uses 109.985.
            If OldReliefDP < TargetReliefDP And OldReliefDPUpper > TargetReliefDP Then OldReliefDPUpper = OldReliefDP - DPIncrement

            If .VariableDataType = 0 Then
              ' If the line's Cv exceeds the scaled MaxCv, both points are capped and the refitted
              ' line has zero slope.
              CommonNumbers.GetStraightLineEqn(BlowdownPressure, 0, OverPressure, .MaxCv / Math.Pow(JctObj(jct).DesignFactor, 0.5), m1, b1)
              CurrentCv = b1 + m1 * OldReliefDP
              TargetCv = b1 + m1 * OldReliefDPUpper
              If CurrentCv > .MaxCv / Math.Pow(JctObj(jct).DesignFactor, 0.5) Then
                CurrentCv = .MaxCv / Math.Pow(JctObj(jct).DesignFactor, 0.5)
                TargetCv = .MaxCv / Math.Pow(JctObj(jct).DesignFactor, 0.5)
                CommonNumbers.GetStraightLineEqn(OldReliefDP, CurrentCv, OldReliefDPUpper, TargetCv, m1, b1)
              End If
            Else
              If .ValveType = 2 AndAlso .Balanced Then
                ' CM2 is added back because the table is keyed by absolute pressure for balanced
                ' type 2 valves.
                CurrentCv = ComponentData.RawDataManager(.RDSetIndexCV).GetInterpolatedValueSolverUnits(OldReliefDP + CM2, 1, False, 0, False, False, False)
                TargetCv = ComponentData.RawDataManager(.RDSetIndexCV).GetInterpolatedValueSolverUnits(OldReliefDPUpper + CM2, 1, False, 0, False, False, False)
              Else
                CurrentCv = ComponentData.RawDataManager(.RDSetIndexCV).GetInterpolatedValueSolverUnits(OldReliefDP, 1, False, 0, False, False, False)
                TargetCv = ComponentData.RawDataManager(.RDSetIndexCV).GetInterpolatedValueSolverUnits(OldReliefDPUpper, 1, False, 0, False, False, False)
              End If
              CurrentCv = CurrentCv / Math.Pow(JctObj(jct).DesignFactor, 0.5)
              TargetCv = TargetCv / Math.Pow(JctObj(jct).DesignFactor, 0.5)
              If .LossType = 8 Or .LossType = 7 Then
                CurrentCv = Units_Mod.Kv_To_Cv(CurrentCv)
                TargetCv = Units_Mod.Kv_To_Cv(TargetCv)
              End If
              ' The line through the two interpolated Cv values is this pass's local
              ' linearisation.
              CommonNumbers.GetStraightLineEqn(OldReliefDP, CurrentCv, OldReliefDPUpper, TargetCv, m1, b1)
            End If

            ' After scaling by sqrt(rho), 0.0022280100000000003 and 7.897784499465657, the square
            ' root of 62.375, flow equals (b1 + m1*dP)*sqrt(dP), the relation inverted at the end
            ' for ValveCv.
            b1 = b1 * Math.Pow(JctObj(jct).rho, 0.5) * 0.0022280100000000003 * 7.897784499465657
            m1 = m1 * Math.Pow(JctObj(jct).rho, 0.5) * 0.0022280100000000003 * 7.897784499465657

            DeltaPOld = CurrentReliefDP
            ' Computed from the flow before this pass's update, so the convergence test compares
            ' differences one pass apart.
            CurrentReliefDP = cp1 - CM2 - BP1 * ValveFlowGuess - BM2 * ValveFlowGuess

            ' Zero slope substitutes dP = (Q/b1)^2 into dP = cp1 - CM2 - (BP1 + BM2)*Q; otherwise
            ' dP = (Q/sqrt(dP) - b1)/m1 is used, and a non-positive difference gives zero flow.
            If m1 = 0.0 Then
              ValveFlowGuess = (cp1 - CM2 - (ValveFlowGuess / b1) ^ 2) / (BP1 + BM2)
            ElseIf CurrentReliefDP > 0.0 Then
              ValveFlowGuess = (cp1 - CM2 - (ValveFlowGuess / CurrentReliefDP ^ 0.5 - b1) / m1) / (BP1 + BM2)
            Else
              ValveFlowGuess = 0.0
            End If

            ' Relaxation blends new and old flow: old 10, new 20 and factor 0.5 give 15.
            ValveFlowGuess = Oldv + ReliefValveRelax * (ValveFlowGuess - Oldv)

            'Change the test deviation value to the difference in the current pressure and the last pressure
            If CurrentReliefDP <> 0.0 Then
              ' Convergence is judged on the pressure difference between passes, not on flow.
              PercentError = Abs((CurrentReliefDP - DeltaPOld) / CurrentReliefDP)
            Else
              PercentError = Abs(CurrentReliefDP - DeltaPOld)
            End If

          Loop

          ' Running out of passes is accepted when the last change is a valid number within ten
          ' times the tolerance, 1e-4.
          If Iteration > MaxIterations Then
            'Stop the calculation if the deviation exceeds a tolerance
            If Not CommonNumbers.IsValidDouble(PercentError) OrElse PercentError > (AbsoluteError * 10.0#) Then
              LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
              GoTo Test
            End If
          End If

          NumRootsFound = 1
          ValveFlow = ValveFlowGuess

          OldReliefDP = cp1 - BP1 * ValveFlowGuess - CM2 - BM2 * ValveFlowGuess

          ' ValveCv works out as Q/(0.0022280100000000003*sqrt(62.375*rho*dP)), the same orifice
          ' form as DPReliefOpen in the cubic branch.
          CvRV = ValveFlowGuess / JctObj(jct).rho / 0.0022280100000000003
          PressConst = JctObj(jct).rho / 62.375

          ValveCv = CvRV * Math.Sqrt(PressConst / OldReliefDP)

        End If
      End With

    Catch ex As Exception
      'Problem with relief valve calculations.  Therefore, set the number of numerically
      '"stable" roots to zero and clear the roots.
      NumRootsFound = 0
      ' An exception clears the roots and reports through the ByRef error; ValveFlow and ValveCv
      ' keep whatever they already held.
      RealRoots(1) = 0.0#
      RealRoots(2) = 0.0#
      RealRoots(3) = 0.0#
      LocalTransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR

    End Try

' Every failure jump lands here, so none of the remaining output assignments run.
Test:
	End Sub

#End Region

End Module

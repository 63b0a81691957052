' Computes the transient state of pump junctions: it picks the pump-as-turbine calculation for
' each time step, raises warning flags from the latest pump flow, pressure rise, power and speed,
' and solves a pump junction under the DGCM cavitation model. PumpSolnByIteration_DGCM runs a
' staged, relaxed Newton iteration on three unknowns: the upstream section flow, the downstream
' section flow and the pump flow. It uses the characteristic constants CP1, BP1, CM2 and BM2 from
' the caller and writes the resulting flows and pressures into the two connecting pipe sections.
' When the upstream pressure ends below vapour pressure, SubVpPumpFlowCorrection takes over. For
' tabulated curves, GetConstantsForLineBetweenPumpXYPoints replaces the curve polynomial with the
' straight line of the local curve segment.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Math

Partial Module SolverTransient_Mod

#Region "Time"

#End Region


#Region "Pump As Turbine Calcs"
    ''' <summary>
    ''' Chooses how a pump running as a turbine is advanced this step. The choice depends first on
    ''' the pump's TransientSpecialCondition and then on the junction's SpecialCondition or on the
    ''' pump's TransientModel. Each branch either calls one of the coupled or decoupled routines, or
    ''' sets a known flow and records it in LastTurbineFlow.
    ''' </summary>
    Private Sub PumpAsTurbineCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        With JctObj(jct).JPump

            If .TransientSpecialCondition = 1 Then
                ' The junction's SpecialCondition picks between the coupled/decoupled logic (0), a
                ' zero-flow junction (1) and a junction that simply passes the flow the two
                ' characteristics allow (2).
                Select Case JctObj(jct).SpecialCondition
                    Case 0
                        If CurrentTime = TransientStartTimeSeconds Or .TransientSpecialCondition Then
                            PumpAsTurbineCalcCoupled(jct, CurrentTime)
                        Else
                            If .PAT_CoupledToGenerator Then
                                PumpAsTurbineCalcCoupled(jct, CurrentTime)
                                ' Decoupling is one-way. Once isStillCoupled fails,
                                ' PAT_CoupledToGenerator is cleared, so every later step takes the
                                ' decoupled branch. The decoupled routine also runs in this same
                                ' step, so its result replaces the coupled result just computed.
                                If Not isStillCoupled(jct, CurrentTime) Then
                                    .PAT_CoupledToGenerator = False
                                    PumpAsTurbineCalcDecoupled(jct, CurrentTime)
                                End If
                            Else
                                PumpAsTurbineCalcDecoupled(jct, CurrentTime)
                            End If
                        End If

                    Case 2
                        Dim UpPs As Integer
                        Dim UpPNum As Integer
                        Dim DnPs As Integer
                        Dim DnPNum As Integer
                        Dim CP1 As Double
                        Dim CM2 As Double
                        Dim BP1 As Double
                        Dim BM2 As Double
                        Dim PipeFlow As Double
                        GetConnectingPipeSectionNums(jct, UpPs, UpPNum, DnPs, DnPNum)
                        GetCharacteristicConstants(UpPs, UpPNum, DnPs, DnPNum, CP1, CM2, BP1, BM2)
                        ' InteriorPipeFlow is given only the hydrostatic pressure difference. The
                        ' pump therefore adds no head here, and the flow is whatever the upstream
                        ' and downstream characteristics agree on.
                        PipeFlow = InteriorPipeFlow(CP1, CM2, BP1, BM2, DP_JctHydro(jct))
                        UpdateData_KnownFlow(jct, PipeFlow, False, 0, 0, False, False)
                        .LastTurbineFlow = PipeFlow
                    Case 1
                        ' The zero flow is imposed through UpdateData_KnownFlow and recorded as
                        ' the last turbine flow, so later steps read zero.
                        Dim AvailableFlow As Double = 0.0#
                        UpdateData_KnownFlow(jct, AvailableFlow, False, 0, 0, False, False)
                        .LastTurbineFlow = AvailableFlow
                End Select
            Else
                Select Case .TransientModel
                    Case 0, 1 'Pump curve and Dimensionless does PAT the old way
                        ' The time test makes the first transient step always use the coupled
                        ' calculation, as does a nonzero TransientSpecialCondition.
                        If CurrentTime = TransientStartTimeSeconds Or .TransientSpecialCondition Then
                            PumpAsTurbineCalcCoupled(jct, CurrentTime)
                        Else
                            If .PAT_CoupledToGenerator Then
                                PumpAsTurbineCalcCoupled(jct, CurrentTime)
                                If Not isStillCoupled(jct, CurrentTime) Then
                                    .PAT_CoupledToGenerator = False
                                    PumpAsTurbineCalcDecoupled(jct, CurrentTime)
                                End If
                            Else
                                PumpAsTurbineCalcDecoupled(jct, CurrentTime)
                            End If
                        End If

                    Case 2 'DGCM does PAT.
                        ' Under DGCM the generator coupling is only honoured at the start time. On
                        ' every later step the flag is cleared and the decoupled calculation is
                        ' used, with no isStillCoupled test.
                        If CurrentTime = TransientStartTimeSeconds Or .TransientSpecialCondition Then
                            PumpAsTurbineCalcCoupled(jct, CurrentTime)
                        Else
                            .PAT_CoupledToGenerator = False
                            PumpAsTurbineCalcDecoupled(jct, CurrentTime)
                        End If
                End Select

            End If
        End With
    End Sub
    ''' <summary>
    ''' Sets sticky warning flags on the pump from the flows, power and speed stored by the last
    ''' solve. It only sets flags and never clears them. The pressure rise used in each check is
    ''' downstream stagnation pressure minus upstream stagnation pressure, or minus
    ''' SubmergedPressureSolver for a submerged pump.
    ''' </summary>
    Private Sub PumpTransientWarningChecks(ByVal jct As Integer, ByVal CurrentTime As Single)
        Dim UpPs As Integer, UpPNum As Long
        Dim DnPs As Integer, DnPNum As Long
        GetConnectingPipeSectionNums(jct, UpPs, UpPNum, DnPs, DnPNum)

        Dim DPTarget As Double
        Dim CalcSpeed As Single

        With JctObj(jct).JPump

            ' For pump types 1 and 2, a negative stagnation pressure rise across the pump raises
            ' TransWarnFlag_PDPumpAddedNegativeDP.
            If .PumpType = 2 Or .PumpType = 1 Then
                If .SubmergedPump Then
                    DPTarget = PipeObj(DnPs).PStagSecNew(DnPNum) - .SubmergedPressureSolver
                Else
                    DPTarget = PipeObj(DnPs).PStagSecNew(DnPNum) - PipeObj(UpPs).PStagSecNew(UpPNum)
                End If
                If DPTarget < 0 Then
                    .TransWarnFlag_PDPumpAddedNegativeDP = True
                End If
            End If

            'Efficiency Check
            If .PumpType = 0 Then

                If .SubmergedPump Then
                    DPTarget = PipeObj(DnPs).PStagSecNew(DnPNum) - .SubmergedPressureSolver
                Else
                    DPTarget = PipeObj(DnPs).PStagSecNew(DnPNum) - PipeObj(UpPs).PStagSecNew(UpPNum)
                End If

                If Not .PumpOperation = PumpOperationEnum.PumpOperationTripped Then
                    ' The hydraulic power per single pump (flow times pressure rise, divided by
                    ' density and by the parallel and series counts) is divided by LastPower. A
                    ' ratio above 1 means an apparent efficiency over 100 percent. Tripped pumps
                    ' are excluded, since their power is not meaningful.
                    If .LastPower <> 0 And (.LastPumpFlow * DPTarget * 144.0000115200007) / (.rho * .NumberParallelPumps * .NumberSeriesPumps) / .LastPower > 1 Then
                        .TransWarnFlag_EffOver100Percent = True
                    End If

                    If .LastPower < 0 Then
                        .TransWarnFlag_NegativePower = True
                    End If
                End If

                ' The curve-based checks below apply only to transient models 0, 1, 2 and 5.
                If .TransientModel = 0 Or .TransientModel = 1 Or .TransientModel = 5 Or .TransientModel = 2 Then

                    'Flow reversal in standard pump curve
                    If .LastPumpFlow < 0 Then
                        ' Reverse flow is only flagged while LastSpeed is nonzero. A stopped pump
                        ' with backflow raises no warning.
                        If .LastSpeed Then
                            .TransWarnFlag_StandPumpCurveReverseFlow = True
                        End If
                    End If

                    'Warning-exceeded end of pump curve
                    If .TransWarnFlag_SPCEndOfCurveExceeded = False Then
                        ' CalcSpeed here holds the runout flow from GetRunoutFlow at the current
                        ' speed. Only the first exceedance is recorded, with its time, runout
                        ' value and speed, because the enclosing test skips the check once the
                        ' flag is set. A zero runout value disables the check.
                        CalcSpeed = GetRunoutFlow(jct, .LastSpeed)
                        If (.LastPumpFlow) > CalcSpeed And CalcSpeed <> 0 Then
                            .TransWarnFlag_SPCEndOfCurveExceeded = True
                            .TransWarnFlag_SPCEndofCurveExceededTime = CurrentTime
                            .TransWarnFlag_SPCEndofCurveExceededValue = CalcSpeed
                            .TransWarnFlag_SPCEndofCurveExceededSpeed = .LastSpeed
                        End If
                    End If

                    'Warning-pump curve with negative head range
                    If (.TransWarnFlag_SPCNegativeHeadRegion = False) Then
                        CalcSpeed = GetRunoutFlow(jct, .LastSpeed)
                        If .LastSpeed > 0 Then
                            ' PumpDP evaluated at the last flow and speed going negative means the
                            ' operating point lies where the curve gives negative head. This is
                            ' only checked for positive speed.
                            If PumpDP(jct, .LastPumpFlow, False, False, .LastSpeed, True, False) < 0 Then
                                .TransWarnFlag_SPCNegativeHeadRegion = True
                            End If
                        End If
                    End If

                End If

            End If

        End With

    End Sub


#Region "DGCM"
    ''' <summary>
    ''' Solves the pump junction for one time step with the DGCM model. The three residuals are the
    ''' vapour-volume balances of the upstream and downstream sections and the pump head balance.
    ''' Newton steps are scaled by Mun, and the solver runs up to six stages (0 to 5) with ever
    ''' smaller relaxation and larger iteration limits. Each stage restarts from the best point
    ''' found so far. It returns the pump flow, also stores flows and pressures in both sections,
    ''' then updates the vapour volumes through UpdateVV_DGCM.
    ''' </summary>
    Private Function PumpSolnByIteration_DGCM(ByVal jct As Integer, ByVal CP1 As Double, ByVal CM2 As Double, ByVal BP1 As Double, _
                                              ByVal BM2 As Double, ByVal LocalConstants() As Single, ByVal CurrentTime As Single, Optional ByVal alf As Double = 1, Optional ByVal impellerRatio As Single = 1.0F) As Double
        Dim UpPs As Integer, UpPNum As Long
        Dim DnPs As Integer, DnPNum As Long
        Dim IterCount As Double
        Dim Stage As Integer
        Dim MaxIterations As Double
        Dim NumStages As Single
        Dim Tolerance As Double
        Dim ResTolerance As Double
        Dim ConvergedCount As Integer
        Dim MaxAbsRes As Double

        Dim PipeUp_Flow As Double
        Dim PipeDn_Flow As Double
        Dim PumpFlow As Double
        Dim PipeUp_FlowOld As Double
        Dim PipeDn_FlowOld As Double
        Dim PumpFlowOld As Double
        Dim FuncOfMun As Double

        Dim Resid1 As Double
        Dim Resid2 As Double
        Dim Resid3 As Double

        Dim dResid1dVarup As Double
        Dim dResid1dVarDn As Double
        Dim dResid1dQ As Double
        Dim dResid2dVarup As Double
        Dim dResid2dVarDn As Double
        Dim dResid2dQ As Double
        Dim dResid3dVarup As Double
        Dim dResid3dVarDn As Double
        Dim dResid3dQ As Double

        Dim JacobianDet As Double
        Dim delUp As Double
        Dim delDn As Double
        Dim delQ As Double

        Dim CQ_A As Single
        Dim CQ_B As Single
        Dim CQ_C As Single
        Dim CQ_D As Single
        Dim CQ_E As Single

        Dim IterSinceBest As Integer
        Dim PipeUpSavedFlow As Double
        Dim PipeDnSavedFlow As Double
        Dim PumpFlowSaved As Double
        Dim TempDGCMPumpCurveFit(5) As Single

        GetConnectingPipeSectionNums(jct, UpPs, UpPNum, DnPs, DnPNum)

        Dim dte As Double = DeltaTime
        Dim Mun As Double = 1.0#        'Relaxation factor of the Newton step
        Dim MaxJacobianLoop As Integer = 50

        Dim NumConsts As Integer
        Dim FirstGuessFlow As Double
        Dim RunoutFlow As Double
        Dim FoundRoots As Integer
        Dim NumAssigned As Integer
        Dim UpperFlow_PumpFunctionFcounts As Double
        Dim LowerFlow_PumpFunctionFcounts As Double
        Dim FlowGuess As Double

        'Setting Initial Guesses
        With JctObj(jct).JPump
            ' The initial guess is only used for the interior pressures stored at the end. For a
            ' curve fit, the pump polynomial has the characteristic terms folded in: constant term
            ' plus CP1 minus CM2 minus hydrostatic DP, and linear term minus (BP1 plus BM2). Its
            ' root is the flow where pump head matches the characteristics without cavity terms.
            Select Case .PumpConfig(.CurrentConfig).CurveFitType
                Case PumpEquationEnum.PumpCurveFit
                    NumConsts = JctObj(jct).JPump.PumpConfig(.CurrentConfig).NumCurveFitConsts - 1
                    For NumAssigned = 0 To NumConsts
                        TempDGCMPumpCurveFit(NumAssigned) = LocalConstants(NumAssigned)
                        If NumAssigned = 0 Then
                            TempDGCMPumpCurveFit(NumAssigned) = TempDGCMPumpCurveFit(NumAssigned) + CP1 - CM2 - DP_JctHydro(jct)
                        End If
                        If NumAssigned = 1 Then
                            TempDGCMPumpCurveFit(NumAssigned) = TempDGCMPumpCurveFit(NumAssigned) - BP1 - BM2
                        End If
                    Next NumAssigned
                    FoundRoots = FindRoot(TempDGCMPumpCurveFit, NumConsts, FirstGuessFlow, CSng(PipeObj(DnPs).FlowUpSecOld(DnPNum)), True, False, True, 1.0E-05)
                    ' When FindRoot returns less than 5 or gives a negative flow, the negated
                    ' shifted constant term is passed to InteriorPipeFlow instead. The guess is
                    ' then the flow the characteristics give with that pressure difference.
                    If FoundRoots < 5 Or FirstGuessFlow < 0 Then
                        FlowGuess = -TempDGCMPumpCurveFit(0) 'The root was not found, so default to this
                        FirstGuessFlow = InteriorPipeFlow(CP1, CM2, BP1, BM2, FlowGuess)
                    End If
                Case PumpEquationEnum.PumpXYData
                    ' With XY data no root search is done, and FirstGuessFlow keeps its default of
                    ' zero.
                    PumpFlow = PipeObj(DnPs).FlowUpSecNew(DnPNum)
            End Select
        End With

        ' These polynomial coefficients stay fixed for a curve fit. For XY data they are replaced
        ' on every iteration by the line of the segment containing the current pump flow.
        CQ_A = LocalConstants(0)
        CQ_B = LocalConstants(1)
        CQ_C = LocalConstants(2)
        CQ_D = LocalConstants(3)
        CQ_E = LocalConstants(4)

        ' MaxAbsRes starts at 1000 and then only ever falls, holding the smallest residual sum
        ' seen across all stages. A new point is saved only when it beats this value.
        MaxIterations = 1000.0#
        NumStages = 5
        Tolerance = 0.00000001#
        ResTolerance = 0.000001#
        MaxAbsRes = 1000.0#
        FuncOfMun = 1.0#

        '====================================================================
        '      Start Loop for the Iteration
        '====================================================================
        For Stage = 0 To NumStages
            IterSinceBest = 0

            With PipeObj(UpPs)
                PipeUp_FlowOld = .FlowUpSecOld(UpPNum)
                ' A saved flow of exactly zero is treated as "nothing saved yet", so the stage
                ' starts from the section's current new values.
                If PipeUpSavedFlow = 0.0# Then
                    PipeUp_Flow = .FlowUpSecNew(UpPNum)
                Else
                    PipeUp_Flow = PipeUpSavedFlow
                End If
            End With

            With PipeObj(DnPs)
                PipeDn_FlowOld = .FlowDnSecOld(DnPNum)
                PumpFlowOld = .FlowUpSecOld(DnPNum)
                If PipeDnSavedFlow = 0.0# Then
                    PipeDn_Flow = .FlowDnSecNew(DnPNum)
                    PumpFlow = .FlowUpSecNew(DnPNum)
                Else
                    PipeDn_Flow = PipeDnSavedFlow
                    PumpFlow = PumpFlowSaved
                End If
            End With

            ' Stage 0 keeps Mun at 1 (a full Newton step) with 1000 iterations. Each later stage
            ' shrinks the step, from 0.5 down to 0.001, and raises the limit up to a million
            ' iterations. For example, with Mun 0.1 a computed delQ of 2 moves PumpFlow by only
            ' 0.2.
            Select Case Stage
                Case 1
                    Mun = 0.5
                    MaxIterations = 1000.0#
                Case 2
                    Mun = 0.1
                    MaxIterations = 5000.0#
                Case 3
                    Mun = 0.05
                    MaxIterations = 10000.0#
                Case 4
                    Mun = 0.01
                    MaxIterations = 100000.0#
                Case 5
                    Mun = 0.001
                    MaxIterations = 1000000.0#
            End Select

            For IterCount = 1 To MaxIterations
                ConvergedCount = 0
                IterSinceBest = IterSinceBest + 1

                If JctObj(jct).JPump.PumpConfig(JctObj(jct).JPump.CurrentConfig).CurveFitType = PumpEquationEnum.PumpXYData Then
                    GetConstantsForLineBetweenPumpXYPoints(jct, LocalConstants, PumpFlow, LowerFlow_PumpFunctionFcounts, UpperFlow_PumpFunctionFcounts, alf, impellerRatio)
                    CQ_A = LocalConstants(0)
                    CQ_B = LocalConstants(1)
                    CQ_C = LocalConstants(2)
                    CQ_D = LocalConstants(3)
                    CQ_E = LocalConstants(4)
                End If

                With PipeObj(UpPs)
                    ' Upstream vapour-volume residual: the old volume plus the PSI-weighted net
                    ' outflow over the step (scaled by dte over density) must equal RTM divided by
                    ' the section's gas pressure. That gas pressure is the C+ pressure CP1 minus
                    ' BP1 times the upstream flow, less vapour pressure. The residual depends on
                    ' the upstream flow and the pump flow but not on the downstream flow, hence
                    ' the zero derivative.
                    Resid1 = .VVSecOld(UpPNum, True) + (PSI * (PumpFlow - PipeUp_Flow) + (1 - PSI) * (PumpFlowOld - PipeUp_FlowOld)) * (dte / .rho) - .RTM(UpPNum) / (CP1 - BP1 * PipeUp_Flow - .vp(1))
                    dResid1dVarup = -BP1 * .RTM(UpPNum) / (.vp(1) - CP1 + BP1 * PipeUp_Flow) ^ 2 - PSI * dte / .rho
                    dResid1dVarDn = 0.0#
                    dResid1dQ = PSI * dte / .rho
                End With

                With PipeObj(DnPs)
                    ' The downstream residual has the same form. It uses the C- pressure CM2 plus
                    ' BM2 times the downstream flow and the inflow from the pump, and it does not
                    ' depend on the upstream flow.
                    Resid2 = .VVSecOld(DnPNum, True) + (PSI * (PipeDn_Flow - PumpFlow) + (1 - PSI) * (PipeDn_FlowOld - PumpFlowOld)) * (dte / .rho) - .RTM(DnPNum) / (CM2 + BM2 * PipeDn_Flow - .vp(1))
                    dResid2dVarup = 0.0#
                    dResid2dVarDn = BM2 * .RTM(DnPNum) / ((CM2 + BM2 * PipeDn_Flow - .vp(1)) ^ 2) + PSI * dte / .rho
                    dResid2dQ = -PSI * dte / .rho
                End With

                ' Pump head balance: the relaxed pump head (curve times FuncOfMun) must equal the
                ' rise from upstream characteristic pressure to downstream characteristic
                ' pressure, plus the hydrostatic DP. For zero or reverse flow, the head is held at
                ' a constant, so its flow derivative is zero.
                If PumpFlow > 0.0# Then
                    Resid3 = FuncOfMun * (CQ_A + CQ_B * PumpFlow + CQ_C * (PumpFlow ^ 2) + CQ_D * (PumpFlow ^ 3) + CQ_E * (PumpFlow ^ 4)) - _
                             ((CM2 + BM2 * PipeDn_Flow) - (CP1 - BP1 * PipeUp_Flow)) - DP_JctHydro(jct)
                    dResid3dVarup = -BP1
                    dResid3dVarDn = -BM2
                    dResid3dQ = FuncOfMun * (CQ_B + 2 * CQ_C * PumpFlow + 3 * CQ_D * (PumpFlow ^ 2) + 4 * CQ_E * (PumpFlow ^ 3))
                Else
                    With JctObj(jct).JPump
                        Select Case .PumpConfig(.CurrentConfig).CurveFitType
                            Case PumpEquationEnum.PumpCurveFit
                                ' For a curve fit that constant is CQ_A, the curve's value at zero
                                ' flow. For XY data it is the first tabulated head, scaled by alf
                                ' squared and impellerRatio squared and converted with GetHtoP
                                ' when the pressure type is not SI.
                                RunoutFlow = CQ_A
                            Case PumpEquationEnum.PumpXYData
                                If .PressureType = UnitsTypeEnum.E_SI Then
                                    RunoutFlow = RawDataManager(.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(0, 1, True, 0, False, False, False) * alf ^ 2 * impellerRatio ^ 2
                                Else
                                    RunoutFlow = RawDataManager(.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(0, 1, True, 0, False, False, False) * .GetHtoP() * alf ^ 2 * impellerRatio ^ 2
                                End If
                        End Select
                    End With

                    Resid3 = FuncOfMun * RunoutFlow - ((CM2 + BM2 * PipeDn_Flow) - (CP1 - BP1 * PipeUp_Flow)) - DP_JctHydro(jct)
                    dResid3dVarup = -BP1
                    dResid3dVarDn = -BM2
                    dResid3dQ = 0.0#
                End If

                ' A point is kept as the best only if its residual sum beats all earlier ones and
                ' the upstream characteristic pressure is positive. Otherwise the stage is
                ' abandoned if the residuals exceed 1e10, or if MaxJacobianLoop iterations pass
                ' without improvement.
                If Math.Abs(Resid1) + Math.Abs(Resid2) + FuncOfMun * Math.Abs(Resid3) < MaxAbsRes And CP1 - BP1 * PipeUp_Flow > 0 Then
                    PipeUpSavedFlow = PipeUp_Flow
                    PipeDnSavedFlow = PipeDn_Flow
                    PumpFlowSaved = PumpFlow
                    MaxAbsRes = Math.Abs(Resid1) + Math.Abs(Resid2) + FuncOfMun * Math.Abs(Resid3)
                    IterSinceBest = 0
                Else
                    If Math.Abs(Resid1) + Math.Abs(Resid2) + FuncOfMun * Math.Abs(Resid3) > 10000000000.0# Then
                        Exit For
                    End If
                    If IterSinceBest > MaxJacobianLoop Then 'Give up on finding a root
                        Exit For
                    End If
                End If

                ' Resid1 does not depend on the downstream flow and Resid2 does not depend on the
                ' upstream flow. The 3x3 Newton system is therefore solved by Cramer's rule with
                ' those two zero entries dropped. A singular Jacobian flags
                ' TRANSIENT_ITERATION_ERROR and leaves the stage.
                JacobianDet = dResid1dQ * dResid2dVarDn * dResid3dVarup + dResid1dVarup * dResid2dQ * dResid3dVarDn - dResid1dVarup * dResid2dVarDn * dResid3dQ
                If JacobianDet = 0.0# Then
                    TransientSolverError = SolverErrorEnum.TRANSIENT_ITERATION_ERROR
                    Exit For
                End If

                ' The three corrections share the same determinant and are subtracted from the
                ' unknowns after scaling by Mun.
                delUp = (dResid1dQ * dResid2dVarDn * Resid3 - dResid1dQ * Resid2 * dResid3dVarDn + Resid1 * dResid2dQ * dResid3dVarDn - Resid1 * dResid2dVarDn * dResid3dQ) / JacobianDet
                delDn = (dResid1dVarup * dResid2dQ * Resid3 + dResid1dQ * Resid2 * dResid3dVarup - Resid1 * dResid2dQ * dResid3dVarup - dResid1dVarup * Resid2 * dResid3dQ) / JacobianDet
                delQ = -((dResid1dVarup * dResid2dVarDn * Resid3 - Resid1 * dResid2dVarDn * dResid3dVarup - dResid1dVarup * Resid2 * dResid3dVarDn) / JacobianDet)

                'solve for the unknowns
                PipeUp_Flow -= delUp * Mun
                PipeDn_Flow -= delDn * Mun
                PumpFlow -= delQ * Mun

                'Check VPCheck
                If CP1 - BP1 * PipeUp_Flow < PipeObj(UpPs).vp(1) And Math.Abs(Resid1) + Math.Abs(Resid2) + FuncOfMun * Math.Abs(Resid3) < 1.0E-12 And FuncOfMun > 0 Then

                    ' The equations have converged tightly but the upstream pressure is still
                    ' below vapour pressure. The pump head is lowered in 0.01 steps through
                    ' FuncOfMun, and the patience limit is raised to 1000 iterations, to look for
                    ' a solution above vapour pressure.
                    FuncOfMun = FuncOfMun - 0.01

                    If FuncOfMun < 0.9 Then
                        'If we get in here, we have gone 0.9 to 1.0 and the pressure is still less than vp
                        SubVpPumpFlowCorrection(PipeUp_Flow, PipeDn_Flow, PumpFlow, LocalConstants, jct, CP1, CM2, BP1, BM2, alf, impellerRatio)
                        ' A value of 99 exceeds 6, so the stage loop is left as well and the
                        ' correction result stands.
                        ConvergedCount = 99
                        Exit For
                    ElseIf FuncOfMun > 1 Then
                        FuncOfMun = 1.0#
                    End If
                    MaxJacobianLoop = 1000
                End If

                'Convergence criteria
                If Math.Abs(PipeUp_Flow) + Math.Abs(PipeDn_Flow) + Math.Abs(PumpFlow) > 0.00001 Then
                    ' The seven convergence tests are: three relative steps, three absolute steps,
                    ' and the best residual falling under Tolerance. When all three flows are
                    ' almost zero the relative tests are counted as passed. Exactly 7 is needed to
                    ' accept the point.
                    If Math.Abs(delUp / PipeUp_Flow) < Tolerance Then
                        ConvergedCount = 1
                    End If
                    If Math.Abs(delDn / PipeDn_Flow) < Tolerance Then
                        ConvergedCount = ConvergedCount + 1
                    End If
                    If FuncOfMun * Math.Abs(delQ / PumpFlow) < Tolerance Then
                        ConvergedCount = ConvergedCount + 1
                    End If
                Else
                    ConvergedCount = 3
                End If

                If Math.Abs(delUp) < Tolerance Then
                    ConvergedCount = ConvergedCount + 1
                End If
                If Math.Abs(delDn) < Tolerance Then
                    ConvergedCount = ConvergedCount + 1
                End If
                If FuncOfMun * Math.Abs(delQ) < Tolerance Then
                    ConvergedCount = ConvergedCount + 1
                End If
                If MaxAbsRes < Tolerance Then
                    ConvergedCount = ConvergedCount + 1
                End If

                'Check VP for last loops of flow correction
                If CP1 - BP1 * PipeUp_Flow < PipeObj(UpPs).vp(1) And Stage < 1 Then
                    ' In stage 0, a point below vapour pressure is never accepted. In stages 0 to
                    ' 4 with unscaled head, a negative upstream pressure is never accepted, so the
                    ' next stage with a smaller step is tried.
                    ConvergedCount = 0
                End If
                If CP1 - BP1 * PipeUp_Flow < 0 And Stage < 5 And FuncOfMun = 1 Then
                    ConvergedCount = 0
                End If
                If JctObj(jct).JPump.PumpConfig(JctObj(jct).JPump.CurrentConfig).CurveFitType = PumpEquationEnum.PumpXYData Then
                    ' For XY data, a positive flow outside the current segment and below that
                    ' line's zero-head flow (-c0/c1) is rejected. The next iteration then picks
                    ' the right segment.
                    If PumpFlow > 0 And (PumpFlow < LowerFlow_PumpFunctionFcounts Or PumpFlow > UpperFlow_PumpFunctionFcounts) Then
                        If PumpFlow < -LocalConstants(0) / LocalConstants(1) Then
                            ConvergedCount = 0
                        End If
                    End If
                End If

                If ConvergedCount = 7 Then
                    ' An accepted point above vapour pressure ends the stage. Otherwise the flows
                    ' are recomputed with the upstream pressure fixed at vapour pressure.
                    If CP1 - BP1 * PipeUp_Flow > PipeObj(UpPs).vp(1) Then
                        Exit For
                    End If
                    SubVpPumpFlowCorrection(PipeUp_Flow, PipeDn_Flow, PumpFlow, LocalConstants, jct, CP1, CM2, BP1, BM2, alf, impellerRatio)
                    Exit For
                End If
            Next IterCount

            If ConvergedCount > 6 Then
                Exit For
            End If

            ' After the last stage, residuals still above ResTolerance, or an upstream pressure
            ' still below vapour pressure, flag DGCM_PUMP_ITERATION_ERROR. The last iterate is
            ' stored regardless.
            If Stage >= NumStages Then
                If Math.Abs(Resid1) + Math.Abs(Resid2) + Math.Abs(Resid3) > ResTolerance Or CP1 - BP1 * PipeUp_Flow < PipeObj(UpPs).vp(1) Then
                    TransientSolverError = SolverErrorEnum.DGCM_PUMP_ITERATION_ERROR
                End If
            End If
        Next Stage

        'Store the new values
        With PipeObj(UpPs)
            ' In each section array, the pump-side end holds the pump flow and the far end holds
            ' the solved pipe flow. Stagnation pressures come from PP and PM at the solved flows,
            ' and interior pressures come from the same functions at the initial guess.
            .FlowUpSecNew(UpPNum) = PipeUp_Flow
            .FlowDnSecNew(UpPNum) = PumpFlow
            .PInteriorNew(UpPNum) = PP(FirstGuessFlow, UpPs, UpPNum)
            .PStagSecNew(UpPNum) = PP(PipeUp_Flow, UpPs, UpPNum)
        End With
        With PipeObj(DnPs)
            .FlowDnSecNew(DnPNum) = PipeDn_Flow
            .FlowUpSecNew(DnPNum) = PumpFlow
            .PInteriorNew(DnPNum) = PM(FirstGuessFlow, DnPs, DnPNum)
            .PStagSecNew(DnPNum) = PM(PipeDn_Flow, DnPs, DnPNum)
        End With

        PumpSolnByIteration_DGCM = PumpFlow

        UpdateVV_DGCM(jct)

    End Function
    ''' <summary>
    ''' Fits a straight line through the two tabulated pump curve points that bracket PumpFlow. It
    ''' writes intercept and slope into LocalConstants(0) and (1) and zeroes the higher
    ''' coefficients, so callers can evaluate it as the usual quartic. Flows are scaled by alf,
    ''' impellerRatio and TransientPumpCQ, and heads by their squares, DesignFactor and
    ''' TransientPumpCH. LowerFlow and UpperFlow return the segment limits in those scaled units.
    ''' </summary>
    Private Sub GetConstantsForLineBetweenPumpXYPoints(ByVal jct As Single, ByRef LocalConstants() As Single, ByVal PumpFlow As Double, Optional ByRef LowerFlow As Double = 0.0, Optional ByRef UpperFlow As Double = 0.0, Optional ByVal alf As Double = 1.0, Optional ByVal impellerRatio As Single = 1)
        Dim lowerPumpCurveDataPoint As Integer, higherPumpCurveDataPoint As Integer
        With JctObj(CInt(jct)).JPump
            Dim H_Pump_m_to_P As Double
            Dim Q_Pump_m3s_to_P As Double
            ' Unit factors: head is converted with GetHtoP unless the pressure type is SI, and
            ' flow is multiplied by rho unless the flow type is SI.
            If .PressureType = UnitsTypeEnum.E_SI Then
                H_Pump_m_to_P = 1.0
            Else
                H_Pump_m_to_P = .GetHtoP()
            End If
            If .FlowType = UnitsTypeEnum.E_SI Then
                Q_Pump_m3s_to_P = 1.0
            Else
                Q_Pump_m3s_to_P = .rho
            End If

            ' Flows beyond the table use the last two points, so the last segment is extrapolated.
            ' Flows at or below the first point use the first two. Anything between is looked up
            ' in the table.
            If RawDataManager(.PumpCurveSetIndex).MaxXSolver * Q_Pump_m3s_to_P < PumpFlow / alf / impellerRatio Then
                higherPumpCurveDataPoint = RawDataManager(.PumpCurveSetIndex).NumDataPoints
                lowerPumpCurveDataPoint = higherPumpCurveDataPoint - 1
            ElseIf RawDataManager(.PumpCurveSetIndex).MinXSolver * Q_Pump_m3s_to_P >= PumpFlow / alf / impellerRatio Then
                lowerPumpCurveDataPoint = 1
                higherPumpCurveDataPoint = 2
            Else
                RawDataManager(.PumpCurveSetIndex).GetDataPointsForInterpolation(PumpFlow / (alf * impellerRatio * Q_Pump_m3s_to_P), lowerPumpCurveDataPoint, higherPumpCurveDataPoint, 1, False, False)
            End If
            'Find the constants for a line going through these two points
            Dim HeadLower As Double
            Dim HeadUpper As Double
            ' Reverse flow gets a flat line at the first tabulated head, scaled only by alf
            ' squared and impellerRatio squared. LowerFlow and UpperFlow are not set in this case.
            If PumpFlow < 0 Then
                LocalConstants(0) = RawDataManager(.PumpCurveSetIndex).YValueSolverUnits(1, 1) * H_Pump_m_to_P * alf ^ 2 * impellerRatio ^ 2
                LocalConstants(1) = 0
            Else
                LowerFlow = RawDataManager(.PumpCurveSetIndex).XValueSolverUnits(lowerPumpCurveDataPoint) * Q_Pump_m3s_to_P
                LowerFlow = LowerFlow * alf * impellerRatio * .TransientPumpCQ
                UpperFlow = RawDataManager(.PumpCurveSetIndex).XValueSolverUnits(higherPumpCurveDataPoint) * Q_Pump_m3s_to_P
                UpperFlow = UpperFlow * alf * impellerRatio * .TransientPumpCQ
                HeadLower = RawDataManager(.PumpCurveSetIndex).YValueSolverUnits(lowerPumpCurveDataPoint, 1) * H_Pump_m_to_P
                HeadLower = HeadLower * alf ^ 2 * impellerRatio ^ 2 * JctObj(CInt(jct)).DesignFactor * .TransientPumpCH
                HeadUpper = RawDataManager(.PumpCurveSetIndex).YValueSolverUnits(higherPumpCurveDataPoint, 1) * H_Pump_m_to_P
                HeadUpper = HeadUpper * alf ^ 2 * impellerRatio ^ 2 * JctObj(CInt(jct)).DesignFactor * .TransientPumpCH
                'Find The line through these two points

                Dim Slope As Double = (HeadUpper - HeadLower) / (UpperFlow - LowerFlow)
                ' For example, scaled points (1, 100) and (2, 80) give slope -20 and intercept
                ' 120, so the constants become 120 and -20.
                LocalConstants(0) = HeadLower - Slope * LowerFlow
                LocalConstants(1) = Slope
            End If
            ' On the last segment the upper limit becomes the line's zero-head flow. For the
            ' example above that is 120 / 20 = 6.
            If higherPumpCurveDataPoint = RawDataManager(.PumpCurveSetIndex).NumDataPoints Then
                UpperFlow = -LocalConstants(0) / LocalConstants(1)
            End If

        End With
        For Constants As Integer = 2 To 4
            LocalConstants(Constants) = 0.0#
        Next Constants
    End Sub
    ''' <summary>
    ''' Estimates the flow at which pump head reaches zero. For XY data this is the zero crossing of
    ''' the extrapolated last segment. For a curve fit it is found by a bracketing search on the
    ''' quartic.
    ''' </summary>
    Private Function FindRunoutFlow(ByRef LocalConstants() As Single, ByRef jct As Integer) As Double
        Dim A As Double = LocalConstants(0)
        Dim B As Double = LocalConstants(1)
        Dim C As Double = LocalConstants(2)
        Dim D As Double = LocalConstants(3)
        Dim E As Double = LocalConstants(4)
        Dim H As Double
        Dim Q As Double

        Dim iter As Integer
        Dim NegativeRootFound As Integer = 1
        ' The search starts at the steady combined flow, or at 10 when that is zero. The flow is
        ' raised while the head is positive and lowered otherwise, by Q/(2n), where n grows at
        ' each change of sign. For example, from 10 with n = 1: 15, then 22.5, then a negative
        ' head makes n = 2 and Q 16.875. The search stops after 100 evaluations or once n exceeds
        ' 10.
        Q = JctObj(jct).JPump.SteadyFlowCombinedPump
        If Q = 0.0 Then
            Q = 10.0
        End If
        If JctObj(jct).JPump.PumpConfig(JctObj(jct).JPump.CurrentConfig).CurveFitType = PumpEquationEnum.PumpCurveFit Then
            For iter = 1 To 100
                H = A + B * Q + C * (Q ^ 2) + D * (Q ^ 3) + E * (Q ^ 4)
                If H > 0 Then
                    If IsEvenNumber(NegativeRootFound) Then NegativeRootFound = NegativeRootFound + 1
                    Q = Q + (Q * 1.0 / (2 * NegativeRootFound))
                Else
                    If Not IsEvenNumber(NegativeRootFound) Then NegativeRootFound = NegativeRootFound + 1
                    Q = Q - (Q * 1.0 / (2 * NegativeRootFound))
                End If
                If NegativeRootFound > 10 Then
                    Exit For
                End If
            Next iter
        Else
            ' A flow of 1e29 forces the last two data points, so the result is that segment's
            ' zero-head flow.
            GetConstantsForLineBetweenPumpXYPoints(jct, LocalConstants, 1.0E+29, 0.0, 0.0)
            Q = -LocalConstants(0) / LocalConstants(1)
        End If

        Return Q
    End Function
    ''' <summary>
    ''' Replaces the Newton result when the upstream pressure must sit at vapour pressure. The
    ''' upstream flow comes straight from the C+ characteristic at that pressure. The pump flow is
    ''' then searched in [0, runout] so that it settles midway between that upstream flow and the
    ''' downstream flow the C- characteristic gives for the resulting discharge pressure. All three
    ''' flows are returned by reference.
    ''' </summary>
    Private Sub SubVpPumpFlowCorrection(ByRef UpFlow As Double, ByRef DnFlow As Double, ByRef PumpFlow As Double, ByRef LocalConstants() As Single, ByRef jct As Integer, ByRef CP1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double, Optional ByVal alf As Double = 1, Optional ByVal impellerRatio As Double = 1.0)

        Dim UpPs As Integer
        Dim UpPNum As Long
        Dim DnPs As Integer
        Dim DnPNum As Long
        Dim Vp1 As Double
        Dim a As Double, b As Double, C2 As Double
        Dim QC As Double
        Dim fc As Double
        Dim FlowDn As Double
        Dim ZeroFound As Boolean
        Dim Lcv_fa As Boolean
        Dim Vp2 As Double, FM2 As Double
        Dim RunoutFlow As Double

        ' The flow the characteristics allow with the pump's constant term as pressure difference
        ' is tested. When it is negative the pump head is taken as that constant instead of the
        ' full curve.
        Vp2 = InteriorPipeFlow(CP1, CM2, BP1, BM2, LocalConstants(0))
        Lcv_fa = Vp2 < 0
        If Lcv_fa Then
            'If we have a negative flow, or a low pressure downstream, then there will be no pump
            'cavitation
            ZeroFound = True
        Else
            ZeroFound = False
        End If

        GetConnectingPipeSectionNums(jct, UpPs, UpPNum, DnPs, DnPNum)

        'Set the upstream pressure (total) to the vapor pressure (absolute)
        Vp1 = CP1 - UpFlow * BP1
        ' Vp1 starts as the upstream characteristic pressure at the current flow and is passed to
        ' SubVpCheck with the old stagnation pressure and vapour pressure.
        With PipeObj(UpPs)
            SubVpCheck(Vp1, .PStagSecOld(UpPNum), .vp(1), DeltaTime, jct, False)
        End With

        If JctObj(jct).JPump.PumpConfig(JctObj(jct).JPump.CurrentConfig).CurveFitType = PumpEquationEnum.PumpXYData Then
            GetConstantsForLineBetweenPumpXYPoints(jct, LocalConstants, 1.0E+29, 0.0, RunoutFlow, alf, impellerRatio)
        Else
            ' The upper bracket is the XY curve's zero-head flow, or twice the steady single-pump
            ' flow for a curve fit.
            RunoutFlow = JctObj(jct).JPump.SteadyFlowOnePump * 2.0
        End If

        a = 0.0#
        b = RunoutFlow
        ' FM2 is the upstream flow for which the C+ characteristic gives exactly Vp1.
        FM2 = (CP1 - Vp1) / BP1
        Dim Tol As Double = 0.00001
        Dim iterations As Integer = 100
        Dim R As Double = 1.62 'golden ratio
        Dim i As Integer
        For i = 1 To iterations
            ' Each pass takes a trial pump flow at 1/1.62 of the bracket and evaluates the head
            ' there. The downstream pressure is Vp1 plus that head, and FlowDn solves CM2 plus BM2
            ' times flow for it. If the trial is below the midpoint of FM2 and FlowDn the lower
            ' bound moves up, otherwise the upper bound moves down.
            C2 = a + (b - a) / R
            If JctObj(jct).JPump.PumpConfig(JctObj(jct).JPump.CurrentConfig).CurveFitType = PumpEquationEnum.PumpXYData Then
                GetConstantsForLineBetweenPumpXYPoints(jct, LocalConstants, C2, 0.0, 0.0, alf, impellerRatio)
            End If
            If Not ZeroFound Then
                QC = LocalConstants(0) + LocalConstants(1) * C2 + LocalConstants(2) * (C2 ^ 2) + LocalConstants(3) * (C2 ^ 3) + LocalConstants(4) * (C2 ^ 4)
            Else
                QC = LocalConstants(0)
            End If

            fc = Vp1 + QC
            FlowDn = (fc - CM2) / BM2
            If C2 < FM2 + (FlowDn - FM2) / 2.0 Then
                a = C2
            Else
                b = C2
            End If
            C2 = a + (b - a) / R
            ' Each pass shrinks the bracket to about 0.38 or 0.62 of its width. For example, [0,
            ' 10] becomes [6.17, 10] or [0, 6.17]. The loop ends once the width is under 1e-5, or
            ' at the 100th pass.
            If b - a < Tol Or i = iterations Then
                UpFlow = FM2
                PumpFlow = C2
                DnFlow = FlowDn
                Exit For
            End If
        Next i
    End Sub

#End Region

#End Region

End Module

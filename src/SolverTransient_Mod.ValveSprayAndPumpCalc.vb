' Computes the transient boundary conditions at valve, spray-discharge and pump junctions for the
' current time step. ValveCalc turns a loss description (Cv, Kv, K, percent-open table, fire hose
' K or a pressure-driven flow curve) into an effective Cv. It then solves flow against the
' characteristic coefficients of the connecting pipe sections. Results are written back through
' UpdateData_KnownFlow or UpdateData_KnownPressure. SprayCalc builds a CdA and exit pressure and
' hands them to DischargeCalc or its DGCM counterpart. PumpCalc maps the junction's TransEventFlag
' onto a PumpOperation and dispatches to the pump routine for the selected transient model. All
' three read and write the shared JctObj and PipeObj arrays and honour the active cavitation
' model.
Imports C1.Win.C1FlexGrid

Imports Microsoft.VisualBasic.FileIO
Imports System.Math

Partial Module SolverTransient_Mod

#Region "Transient Solver Code"

#Region "Private Variables"

#End Region

#Region "Valve Calculations"

    ''' <summary>
    ''' With CvTransientAfterControl set, only control valves are handled: their Cv comes from the
    ''' control time function, seeded with the stored LastCv. Otherwise the non-control valve branch
    ''' runs. Both branches finish with the restricted-area vapor-pressure check at the end. J is a
    ''' local copy of jct and is what the body uses.
    ''' </summary>
    Private Sub ValveCalc(ByRef jct As Integer, ByRef CurrentTime As Single, Optional ByVal CvTransientAfterControl As Boolean = False)
        Dim J As Integer
        J = Jct

        Dim ControlCV As Single, Kv As Single
        Dim PipeUpNum As Integer, PipeUpSect As Long, PipeDnNum As Integer, PipeDnSect As Long
        Dim aCoeff As Double, bCoeff As Double, cCoeff As Double, dCoeff As Double, BackPressure As Double
        Dim NewFlow As Double, K As Single, OpenPct As Single
        Dim OldFlow As Double
        Dim Diff As Double, OldDiff As Double, VaporPressure As Single, CrackPressure As Single
        Dim ValveClosed As Boolean
        Dim Count As Long, maxIter As Long
        Dim Error1 As Single, Epsilon As Single
        Dim Density As Single, Stagnation As Single, DiscHeadLoss As Double
        Dim ReliefValveRelax As Single
        Dim PartiallyFullPipeAtValve As Boolean
        Dim VelVaporCalc As Single
        Dim X0 As Double, X1 As Double, H As Single, FlowMin As Single, FlowMax As Single
        Dim LastFunction As Single, Function0 As Single, Function1 As Single
        Dim FunctionSlope0 As Single

        ' The relaxation factor is taken from transient control only when it lies in (0, 1]. Zero,
        ' negative or larger values fall back to 0.5. It is used only by the pressure-controlled
        ' iteration further down.
        If ComponentData.TransientControl.ReliefValveRelax > 0 And ComponentData.TransientControl.ReliefValveRelax <= 1 Then
            ReliefValveRelax = ComponentData.TransientControl.ReliefValveRelax
        Else
            ReliefValveRelax = 0.5
        End If

        If CvTransientAfterControl Then
            'Model Valve from Specified CV Transient Event

            If JctObj(J).JctType <> JunctionLocalType.CONTROLVALVE Then
                ' A non-control-valve junction leaves here without touching any junction or pipe
                ' data.
                Exit Sub
            End If

            'Identify pipe sections at the junction and characteristic constants
            GetConnectingPipeSectionNums(J, PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect)
            ' aCoeff to dCoeff are the characteristic constants of the upstream and downstream
            ' sections. Together with the Cv they are all ValveFlowCalc needs to find the flow.
            GetCharacteristicConstants(PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect, aCoeff, bCoeff, cCoeff, dCoeff)

            With JctObj(J).JControlValve
                ' The always-open special condition bypasses the control function entirely and
                ' uses the fully open Cv.
                If JctObj(J).SpecialCondition = specialConditionEnum.CONTROLVALVE_ALWAYS_OPEN Then
                    ControlCV = .FullyOpenCV
                Else
                    Select Case .LossType
                        Case ValveLossTypeEnum.KV
                            ' For a Kv loss type the stored Cv is first converted to Kv, so the
                            ' control function works in Kv units. CvFromParameter then converts
                            ' the result back to Cv. Every other loss type is controlled directly
                            ' in Cv.
                            Kv = GetControlParameterValue(J, CurrentTime, Cv_To_Kv(.LastCv), -1, -1, False, False, False, 1, 0)

                            ControlCV = CvFromParameter(Kv, .LossType, J)

                        Case Else
                            ControlCV = GetControlParameterValue(J, CurrentTime, .LastCv, -1, -1, False, False, False, 1, 0)
                    End Select
                End If
            End With

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                ' Under DGCM the flow is handed to ValveCalcDGCM with zero back pressure, and no
                ' UpdateData_KnownFlow call is made here. Otherwise ValveFlowCalc gives the flow,
                ' which is then written as a known flow.
                Call ValveCalcDGCM(J, ControlCV, NewFlow, 0, DP_JctHydro(J), False)
            Else

                NewFlow = ValveFlowCalc(aCoeff, bCoeff, cCoeff, dCoeff, ControlCV, JctObj(J).rho, DP_JctHydro(J))
                Call UpdateData_KnownFlow(J, NewFlow, False, 0, 0, False, False)
                ' The DVCM vapor adjustments run only after the flow has been written, so they see
                ' this step's flow.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    Call ValveVaporCalculations(J, ControlCV, PipeUpNum, PipeDnNum, aCoeff, bCoeff, cCoeff, dCoeff)
                End If
            End If

            ' Storing the Cv lets the next time step's control lookup start from the value just
            ' used.
            JctObj(J).JControlValve.LastCv = ControlCV
        Else
            'Model non-control valves

            With JctObj(J).JValve
                ' Cv is chosen by loss type. A loss type not listed here leaves ControlCV at its
                ' default of 0, which the later code treats as a closed valve.
                Select Case .LossType
                    Case ValveLossTypeEnum.K_Fact
                        ' When GroveFlexflowUsed is set and TransEventFlag is 2, the valve opens
                        ' on pressure. A stored Cv below 1e-10 marks it closed. Otherwise the
                        ' steady Cv and crack pressure are carried into the flow-curve solve
                        ' below.
                        If .GroveFlexflowUsed And JctObj(J).TransEventFlag = 2 Then
                            'Controlling up by Pressure....
                            If .LastCv < 1.0E-10 Then
                                ControlCV = 0
                                ValveClosed = True
                            Else
                                ControlCV = .SteadyCv
                                CrackPressure = .CrackPressureDPSolver
                                ValveClosed = False
                            End If
                        Else
                            If JctObj(J).JValve.PctDependentValues = ValveEntryType.TimeFunction Then
                                ' The control function works on a fraction: the steady open
                                ' percent is divided by 100, and the result is multiplied by 100
                                ' again. Example: a steady 50% passes 0.5; a returned 0.4 becomes
                                ' 40%, and Cv is interpolated from OpenPctInfo at 40.
                                OpenPct = GetControlParameterValue(J, CurrentTime, .GetOpenPctFromCV(.SteadyCv, False) / 100, -1, -1, False, False, False, 1, 0) * 100
                                ControlCV = JctObj(J).JValve.OpenPctInfo.GetInterpolatedValue(OpenPct, 1, True, False, 0)
                            Else
                                ' Without a percent-open table, the control function scales the
                                ' steady Cv directly.
                                ControlCV = GetControlParameterValue(J, CurrentTime, .SteadyCv, -1, -1, False, False, False, 1, 0)
                            End If
                        End If

                    Case ValveLossTypeEnum.KV 'SteadyKv
                        If JctObj(J).JValve.PctDependentValues = ValveEntryType.TimeFunction Then
                            ' The same fraction-to-percent round trip as the K_Fact case, but the
                            ' interpolated table value is a Kv. It is converted to Cv after the If
                            ' block.
                            OpenPct = GetControlParameterValue(J, CurrentTime, .GetOpenPctFromCV(.SteadyKv, False) / 100, -1, -1, False, False, False, 1, 0) * 100
                            Kv = JctObj(J).JValve.OpenPctInfo.GetInterpolatedValue(OpenPct, 1, True, False, 0)
                        Else
                            Kv = GetControlParameterValue(J, CurrentTime, .SteadyKv, -1, -1, False, False, False, 1, 0)
                        End If
                        ControlCV = CvFromParameter(Kv, .LossType, J)

                    Case ValveLossTypeEnum.k

                        ' The controlled resistance coefficient is converted to an equivalent Cv,
                        ' so all loss types reach the solver as a Cv.
                        K = GetControlParameterValue(J, CurrentTime, .SteadyK, -1, -1, False, True, True, 1, 0)
                        ControlCV = CvFromParameter(K, .LossType, J)

                    Case ValveLossTypeEnum.FIREHOSEK
                        'Identify FireHose pipe section

                        Call GetConnectingPipeSectionNums(J, PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect)
                        ' The fire hose K depends on flow. The previous step's flow at the
                        ' downstream end of the upstream pipe supplies that flow, because this
                        ' step's flow is not yet known.
                        Dim FlowDownstream As Single = CSng(PipeObj(PipeUpNum).FlowDnSecOld(PipeUpSect))

                        K = FindKFactor(J, .LossType, .FlowType, FlowDownstream, PipeUpNum, JctObj(J).PipeAreaForLossSqFt, False)
                        ' For the two TV friction models, K is scaled by the non-Newtonian
                        ' correction evaluated at the new flow. If the upstream supply index is
                        ' positive, that flow is the upstream-end flow of the upstream pipe.
                        ' Otherwise it is the flow at the last section of the downstream pipe.
                        If ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Simple Or ComponentData.TransientControl.TransientFrictionModel = transientFrictionModelEnum.TV_Brunone Then
                            Dim CalcFlow As Single
                            Dim PipeCalcNum As Integer
                            If JctObj(J).PipeIndexSigned(JOP.UP_SUPPLY) > 0 Then
                                PipeCalcNum = JctObj(J).PipeIndex(JOP.UP_SUPPLY)
                                CalcFlow = PipeObj(PipeCalcNum).FlowUpSecNew(0)
                            Else
                                PipeCalcNum = JctObj(J).PipeIndex(JOP.DN_SUPPLY)
                                CalcFlow = PipeObj(PipeCalcNum).FlowDnSecNew(PipeObj(PipeCalcNum).NSections)
                            End If

                            K = K * GetKCorrectForNonnewtonian(J, PipeCalcNum, StartingPoint.JCT, -1, CalcFlow, False)

                        End If
                        ' K is converted to Cv using the solver-reduced diameter of the upstream
                        ' pipe.
                        ControlCV = Solver3.Cv_From_K_Fathom(PipeUpNum, K, diaChangeEnum.diaSolverReduced)

                End Select

                ' Cv is divided by the square root of the design factor; for example, a factor of
                ' 4 halves Cv. A zero Cv is skipped, so a closed valve stays closed.
                If ControlCV > 0 Then
                    ControlCV = ControlCV / (JctObj(J).DesignFactor ^ 0.5)
                End If
            End With

            ' These settings drive the pressure-controlled iteration: a 1e-5 relative-change
            ' tolerance, at most 1000 iterations, and a 0.01 step for the finite-difference slope.
            Error1 = 1
            Epsilon = 0.00001 'Error tolerance (epsilon) to be considered a converged solution.
            Count = 0
            maxIter = 1000
            H = 0.01

            'Check if Valve is directly connected to an empty pipe
            If ControlCV <> 0 And EmptyPipeConnectedToJct(J, False, True) Then
                JctCalcEmptyPipe(J, False, 0)
            Else

                Call GetConnectingPipeSectionNums(J, PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect)
                Call GetCharacteristicConstants(PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect, aCoeff, bCoeff, cCoeff, dCoeff)

                ' For this exit type the downstream characteristic is replaced by a fixed back
                ' pressure. dCoeff is zeroed and bCoeff becomes the back pressure, so the flow is
                ' driven by a − c·Q − b.
                If JctObj(J).JValve.ExitType <> ExitTypeEnum.Pressure Then
                    ' Check if Valve is discharging into a Partially full Pipe
                    dCoeff = 0.0#
                    With JctObj(J).JValve
                        If ComponentData.SystemData.VariableGExists And .BackPressureType = 0 Then
                            ' With variable gravity and BackPressureType 0, the back pressure is
                            ' read as a head measured from the junction elevation. It is converted
                            ' with rho·G·pCon, and the ambient pressure at that elevation is
                            ' added. Otherwise the stored solver value is used as is.
                            BackPressure = (.BackPressureSolver - JctObj(J).JctElevation(JOP.UP_SUPPLY)) * JctObj(J).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0.0, JctObj(J).JctElevation(JOP.UP_SUPPLY), 0)
                        Else
                            BackPressure = .BackPressureSolver
                        End If
                    End With

                    bCoeff = BackPressure
                    ' Only this branch checks for a partially full pipe. A Pressure exit type is
                    ' never flagged here.
                    PartiallyFullPipeAtValve = PartiallyFullPipeConnectedToJct(J, True, False)
                Else
                    PartiallyFullPipeAtValve = False
                End If

                If Not PartiallyFullPipeAtValve Then
                    If JctObj(J).JValve.GroveFlexflowUsed And JctObj(J).TransEventFlag = 2 Then

                        ' The valve stays shut, with zero flow written, when the driving
                        ' difference a − b is below the crack pressure or the valve was flagged
                        ' closed.
                        If (aCoeff - bCoeff) < CrackPressure Or ValveClosed Then
                            'force dry valve handling
                            NewFlow = 0
                            ControlCV = 0
                            Call UpdateData_KnownFlow(J, NewFlow, False, 0, 0, False, False)
                        Else

                            With JctObj(J).TransientData1
                                ' FlowMin and FlowMax bound the valid x-range of the
                                ' TransientData1 curve, so every lookup stays inside the table.
                                FlowMin = .FirstValidSolverXValue(1)
                                FlowMax = .LastValidSolverXValue(1)
                            End With

                            Diff = -1
                            Do Until (Error1 < Epsilon) Or (Count > maxIter)

                                Count = Count + 1
                                OldFlow = NewFlow

                                ' X0 is the pressure difference at the current flow estimate. It
                                ' is raised to the table's lower bound when it falls below it.
                                X0 = aCoeff - cCoeff * NewFlow - bCoeff - dCoeff * NewFlow
                                If X0 < FlowMin Then
                                    X0 = FlowMin
                                End If
                                ' X1 is the second point of a forward-difference slope. If H is
                                ' too small to change X0 in floating point, H becomes 0.1% of X0.
                                ' Near the upper bound the step is taken backwards, so X1 stays
                                ' inside the table.
                                X1 = X0 + H
                                If X0 = X1 Then
                                    H = X0 * 0.001
                                    X1 = X0 + H
                                End If
                                If X0 < FlowMax And X1 > FlowMax Then
                                    X1 = X0 - H
                                End If
                                Function0 = JctObj(J).TransientData1.GetInterpolatedValueSolverUnits(CSng(X0), 1, False, 0, False, False, False)
                                Function1 = JctObj(J).TransientData1.GetInterpolatedValueSolverUnits(CSng(X1), 1, False, 0, False, False, False)
                                ' The line through the two curve points returns its coefficients
                                ' into FunctionSlope0 and LastFunction, which linearise the curve
                                ' around X0.
                                Call CommonNumbers.GetStraightLineEqn(CSng(X0), Function0, CSng(X1), Function1, FunctionSlope0, LastFunction)

                                ' Both coefficients get the same density factor, rho^1.5 times a
                                ' fixed ratio. The same factor converts flow back to Cv after the
                                ' loop, so the curve values and ControlCV share one basis.
                                LastFunction = LastFunction * JctObj(J).rho ^ 1.5 * 0.0022280100000000003 / 7.897784499465657
                                FunctionSlope0 = FunctionSlope0 * JctObj(J).rho ^ 1.5 * 0.0022280100000000003 / 7.897784499465657

                                ' Diff starts at −1, so the first convergence measure compares
                                ' against −1 and cannot pass by accident on the first pass.
                                OldDiff = Diff
                                Diff = aCoeff - bCoeff - cCoeff * NewFlow - dCoeff * NewFlow

                                '
                                '  Newton-Raphson calculation
                                '
                                If FunctionSlope0 = 0 Then
                                    ' A flat curve segment gives the flow from a − b −
                                    ' (Q/LastFunction)² divided by c + d.
                                    NewFlow = (aCoeff - bCoeff - (NewFlow / LastFunction) ^ 2) / (cCoeff + dCoeff)
                                Else
                                    If (Diff > 0) Then
                                        ' With a positive Diff, the square root of Diff is used to
                                        ' invert the linearised curve for the new flow. A zero or
                                        ' negative Diff would give no real root, so the flow is
                                        ' set to zero.
                                        NewFlow = (aCoeff - bCoeff - ((NewFlow / Diff ^ 0.5) - LastFunction) / FunctionSlope0) / (cCoeff + dCoeff)
                                    Else
                                        NewFlow = 0
                                    End If
                                End If

                                'Using Value from Last Iteration for Rlxation
                                NewFlow = OldFlow + ReliefValveRelax * (NewFlow - OldFlow)

                                ' After the relaxed update (for example OldFlow 10, raw 20 and
                                ' relax 0.5 give 15), convergence is measured as the relative
                                ' change in Diff. When Diff is exactly zero, the absolute change
                                ' is used instead to avoid dividing by zero.
                                If Diff <> 0 Then
                                    Error1 = Abs((Diff - OldDiff) / Diff)
                                Else
                                    Error1 = Abs(Diff - OldDiff)
                                End If
                            Loop

                            ' It fails only if the iteration count ran out and the error is still
                            ' above ten times the tolerance. An exhausted loop within 10·Epsilon
                            ' is accepted. On failure the routine exits before writing any flow,
                            ' leaving the error in TransientSolverError.
                            If Count > maxIter And Error1 > Epsilon * 10 Then
                                TransientSolverError = SolverErrorEnum.VALVE_ITERATION_ERROR
                                Exit Sub
                            End If
                            Call UpdateData_KnownFlow(J, NewFlow, False, 0, 0, False, False)

                            'Check for low pressure in pipes
                            If PressureLowerThanVaporPresAtJct(J, 0) = True Then
                                ' When the junction pressure falls below vapor pressure, the
                                ' stagnation pressures of the adjoining sections are reset from
                                ' vapor pressure. The downstream pipe is reset only when one
                                ' exists, since PipeDnNum 0 means none.
                                With PipeObj(PipeUpNum)
                                    .PStagSecNew(PipeUpSect) = GetStagnationPressure(.vp(1), PipeUpNum, PipeUpSect)
                                End With

                                If PipeDnNum <> 0 Then
                                    With PipeObj(PipeDnNum)
                                        .PStagSecNew(PipeDnSect) = GetStagnationPressure(.vp(1), PipeDnNum, PipeDnSect)
                                    End With
                                End If
                            End If
                            ' Cv is back-calculated from the converged flow and the
                            ' stagnation-pressure drop across the valve. The drop is taken to the
                            ' downstream section, or to the back pressure when there is no
                            ' downstream pipe. A zero or negative flow records Cv 0.
                            If NewFlow > 0 Then
                                If PipeDnNum <> 0 Then
                                    DiscHeadLoss = PipeObj(PipeUpNum).PStagSecNew(PipeUpSect) - PipeObj(PipeDnNum).PStagSecNew(PipeDnSect)
                                Else
                                    DiscHeadLoss = PipeObj(PipeUpNum).PStagSecNew(PipeUpSect) - BackPressure
                                End If
                                ControlCV = NewFlow * 7.897784499465657 / (0.0022280100000000003 * JctObj(J).rho ^ 1.5 * DiscHeadLoss ^ 0.5)
                            Else
                                ControlCV = 0
                            End If
                        End If
                    Else
                        ' An ordinary valve uses its fixed Cv for this step, solved by DGCM or by
                        ' ValveFlowCalc as in the control-valve branch.
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                            Call ValveCalcDGCM(J, ControlCV, NewFlow, BackPressure, DP_JctHydro(J), False)
                        Else
                            NewFlow = ValveFlowCalc(aCoeff, bCoeff, cCoeff, dCoeff, ControlCV, JctObj(J).rho, DP_JctHydro(J))
                            Call UpdateData_KnownFlow(J, NewFlow, False, 0, 0, False, False)
                        End If
                    End If
                Else
                    ' A partially full pipe at the outlet pins the junction pressure to the back
                    ' pressure instead of solving for flow.
                    Call UpdateData_KnownPressure(J, BackPressure, True, 0, False, False, False, 0, 0, 0, 0)
                End If

                'A partially full upstream pipe draining away from its high elevation end sets the valve pressure
                If PipesSupportPartiallyFull Then
                    ' An upstream pipe that is partially full, draining out of the junction, with
                    ' this junction as its high-elevation end, also pins the pressure to the back
                    ' pressure. This overrides the flow written above.
                    If Not PartiallyFullPipeAtValve And PipeObj(PipeUpNum).PartialPipeStatus >= 1 Then
                        If GetFlowIntoJct(J, PipeUpNum) < 0 And J = PipeObj(PipeUpNum).JctIndexHighElevation Then
                            PartiallyFullPipeAtValve = True
                            Call UpdateData_KnownPressure(J, BackPressure, True, 0, False, False, False, 0, 0, 0, 0)
                        End If
                    End If
                End If

                ' The gas-pocket flag is rewritten on every step, so it clears as soon as the
                ' partially full condition ends.
                If PartiallyFullPipeAtValve Then
                    JctObj(J).GasPocketExists = True
                Else
                    JctObj(J).GasPocketExists = False
                End If

                ' The DVCM vapor adjustments run after the flow or pressure has been set, using
                ' the final Cv.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    Call ValveVaporCalculations(J, ControlCV, PipeUpNum, PipeDnNum, aCoeff, bCoeff, cCoeff, dCoeff)
                End If
            End If

            JctObj(J).JValve.LastCv = ControlCV
            ' LastKv is assigned only in the Kv case, so every other loss type stores 0 here.
            JctObj(J).JValve.LastKv = Kv
        End If

        ' The restricted-area check takes its data from the side with flow. That is the upstream
        ' pipe when its downstream-end flow is zero or positive, otherwise the downstream pipe.
        ' With no downstream pipe, the back pressure serves as the stagnation pressure.
        If VaporDataExists(JctObj(J).FluidIndex) Then
            If GetJctRestrictedArea(J) > 0.0# Then
                If PipeObj(PipeUpNum).FlowDnSecNew(PipeUpSect) >= 0.0# Then
                    VelVaporCalc = Abs(PipeObj(PipeUpNum).FlowDnSecNew(PipeUpSect) / PipeObj(PipeUpNum).rho / PipeObj(PipeUpNum).Area(diaChangeEnum.diaSolverReduced))
                    Stagnation = PipeObj(PipeUpNum).PStagSecNew(PipeUpSect)
                    Density = PipeObj(PipeUpNum).rho
                    VaporPressure = PipeObj(PipeUpNum).vp(1)
                ElseIf PipeDnNum <> 0 Then
                    VelVaporCalc = Abs(PipeObj(PipeDnNum).FlowUpSecNew(PipeDnSect) / PipeObj(PipeDnNum).rho / PipeObj(PipeDnNum).Area(diaChangeEnum.diaSolverReduced))
                    Stagnation = PipeObj(PipeDnNum).PStagSecNew(PipeDnSect)
                    Density = PipeObj(PipeDnNum).rho
                    VaporPressure = PipeObj(PipeDnNum).vp(1)
                Else
                    VelVaporCalc = Abs(PipeObj(PipeUpNum).FlowDnSecNew(PipeUpSect) / PipeObj(PipeUpNum).rho / PipeObj(PipeUpNum).Area(diaChangeEnum.diaSolverReduced))
                    Stagnation = JctObj(J).JValve.BackPressureSolver
                    Density = PipeObj(PipeUpNum).rho
                    VaporPressure = PipeObj(PipeUpNum).vp(1)
                End If

                ' Static pressure at the restricted area comes from the chosen stagnation pressure
                ' and the upstream flow. Falling below vapor pressure only queues a warning
                ' message and does not change the solution.
                Dim StaticVaporCalc As Single = StaticPress(Stagnation, Abs(PipeObj(PipeUpNum).FlowDnSecNew(PipeUpSect)), CSng(GetJctRestrictedArea(J)), Density)

                If StaticVaporCalc < VaporPressure Then
                    Dim MessageVapor As New List(Of String)
                    MessageVapor.Add(JctObj(J).NumberAndName(True, 1, False))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.TransRestrAreaBelowVaporPressure, MessageVapor, JctObj(J).Number, False)
                End If
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' The sprinkler or sparger discharge is solved from a CdA and an exit pressure. The discharge
    ''' and junction pressure are stored on the junction and read back as inputs on the next call.
    ''' </summary>
    Private Sub SprayCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        '
        '  Caculation of flow and pressure across a Fire Protection Sprinkler Head (Jct Loss type Spray)
        '

        Dim Cda As Single, SprayDischarge As Double, Pext As Single, FlowRate As Double, aCoeff As Double, bCoeff As Double, JctPressure As Double
        Dim Qin As Single
        Dim SprayK As Single
        Dim PipeUpNum As Integer, PipeUpSect As Long, PipeDnNum As Integer, PipeDnSect As Long

        Dim SpraySpecial As Spray = JctObj(Jct).JSpray

        Select Case SpraySpecial.LossType
            Case spraySpecialLossTypeEnum.STEADY_CDA
                ' The controlled CdA is multiplied by the hole count when one is given. For
                ' example, a CdA of 0.01 with 20 holes gives 0.2. Loss types not listed leave Cda
                ' at 0.
                Cda = GetControlParameterValue(Jct, CurrentTime, CSng(SpraySpecial.SteadyCdA), -1, -1, False, False, False, 1, 0)
                If SpraySpecial.SpargerHoles > 0 Then
                    Cda = Cda * SpraySpecial.SpargerHoles
                End If
            Case spraySpecialLossTypeEnum.STEADY_KFIRE
                ' Without a transient, the steady CdA is used directly. With one, the controlled K
                ' is converted to CdA with a fixed factor and KFireFactor, then multiplied by any
                ' hole count.
                If Not SpraySpecial.TransientExists Then
                    Cda = SpraySpecial.SteadyCdA
                    If SpraySpecial.SpargerHoles > 0 Then
                        Cda = Cda * SpraySpecial.SpargerHoles
                    End If
                Else
                    SprayK = GetControlParameterValue(Jct, CurrentTime, CSng(SpraySpecial.SteadyKFire), -1, -1, False, False, False, 1, 0)
                    Cda = SprayK * CommonNumbers.Sqrt(0.006731509123029702) * SpraySpecial.KFireFactor
                    If SpraySpecial.SpargerHoles > 0 Then
                        Cda = Cda * SpraySpecial.SpargerHoles
                    End If
                End If

        End Select

        ' This is the same variable-gravity conversion as the valve back pressure: an exit head
        ' above junction elevation becomes pressure, plus the ambient pressure at that elevation.
        If ComponentData.SystemData.VariableGExists And SpraySpecial.ExitPressureType = 0 Then
            Pext = (SpraySpecial.ExitPressureSolver - JctObj(Jct).JctElevation(1)) * JctObj(Jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0.0, JctObj(Jct).JctElevation(1), 0)
        Else
            Pext = SpraySpecial.ExitPressureSolver
        End If
        ' The previous step's discharge, saved at the end of this routine, is passed to the
        ' discharge routines.
        FlowRate = SpraySpecial.ExitFlowrate

        SpraySpecial.LastCdA = Cda

        Dim PartiallyFullPipeAtSpray As Boolean

        PartiallyFullPipeAtSpray = PartiallyFullPipeConnectedToJct(Jct, True, False)

        Qin = JctObj(Jct).TransientJctPressure
        '
        '  Sum Known Momentum Terms
        '
        SumJct(Jct, bCoeff, aCoeff)

        ' A partially full connected pipe fixes the junction at the exit pressure with no
        ' discharge. SumJct has already filled aCoeff and bCoeff, which only the branch vapor
        ' calculation uses.
        If PartiallyFullPipeAtSpray Then
            JctPressure = Pext
            SprayDischarge = 0
        Else
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                'use the lossless DGCM solution for the case of one discharge path (leakage)
                Dim ValveKi As Single
                ' Dividing CdA by CV_TO_CdA gives the coefficient the DGCM routines take. A zero
                ' value on a two-pipe junction means no leakage, so the lossless DGCM solution is
                ' used and the pressure is read from the upstream section.
                ValveKi = Cda / CV_TO_CdA
                If ValveKi = 0 AndAlso JctObj(Jct).NumberOfPipes = 2 Then
                    Call JctCalcLosslessDGCM(Jct, False, 1)
                    Call GetConnectingPipeSectionNums(Jct, PipeUpNum, PipeUpSect, PipeDnNum, PipeDnSect)
                    JctPressure = PipeObj(PipeUpNum).PStagSecNew(PipeUpSect)
                    SprayDischarge = 0
                Else
                    Call DischargeCalcDGCM(Jct, Pext, FlowRate, SprayDischarge, ValveKi, JctPressure)
                End If

            Else
                ' Outside DGCM, DischargeCalc returns both the discharge and the junction
                ' pressure.
                DischargeCalc(Jct, Cda, FlowRate, Pext, SprayDischarge, JctPressure)
            End If
        End If

        'if a partially full pipe has a downstream velocity downstream from this junction, set the junction pressure to the partially full pipepressure (JctPressure) and set the junction flowrate to zero
        If Not PartiallyFullPipeAtSpray And JctObj(Jct).PartialConnectedPipeStatus >= 1 And SprayDischarge < 0 Then
            ' A negative discharge while a connected pipe is partially full is treated as a gas
            ' pocket: the pressure is set to the exit pressure and the discharge to zero.
            PartiallyFullPipeAtSpray = True
            JctPressure = Pext
            SprayDischarge = 0
        End If

        If PartiallyFullPipeAtSpray Then
            JctObj(Jct).GasPocketExists = True
        Else
            JctObj(Jct).GasPocketExists = False
        End If

        'if no branch vaporization, or if a positive flow is calculated, set the node pressure and node flowrate, otherwise calculate vaporization at the outlet branch...

        If Not ModelCavitation Or JctPressure > JctObj(Jct).VaporPressure Or PartiallyFullPipeAtSpray Then
            'set the nodal pressure and flow balance
            If Not PartiallyFullPipeAtSpray Then

                ' The partially full case uses a second call that differs in its second and
                ' seventh flags.
                Call UpdateData_KnownPressure(Jct, JctPressure, False, 0, False, False, True, 0, 0, 0, 0)

            Else
                Call UpdateData_KnownPressure(Jct, JctPressure, True, 0, False, False, False, 0, 0, 0, 0)
            End If

        Else
            ' With cavitation modelled and the pressure at or below vapor pressure, the branch
            ' vapor calculation gets the sign-reversed discharge and previous flow. It also gets
            ' the momentum sums from SumJct.
            Call BranchVaporCalculations(Jct, -SprayDischarge, -FlowRate, aCoeff, bCoeff, 0)
        End If


        ' These two values feed the next call: ExitFlowrate as the previous discharge, and
        ' TransientJctPressure as the previous pressure.
        JctObj(Jct).JSpray.ExitFlowrate = SprayDischarge
        JctObj(Jct).TransientJctPressure = JctPressure
    End Sub

#Region "Transient Pump Routines"
    ''' <summary>
    ''' Only PumpTransientSpecialCondition goes straight to the special-condition routine. Any other
    ''' special condition still reaches the model dispatch below. Every path ends with the warning
    ''' checks.
    ''' </summary>
    Private Sub PumpCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        '
        '  Aug, 22 2011 Added check for Starting TransientSpecialCondition
        '

        Dim JctPump As Pump = JctObj(jct).JPump
        If JctPump.TransientSpecialCondition = pumpSpecialConditionEnum.PumpTransientSpecialCondition Then
            Call PumpCalcTransSpecialConditions(jct, CurrentTime)
        Else
            Select Case JctPump.TransientModel

                ' The power-grid and transient-curve models ignore rotor inertia and never look at
                ' TransEventFlag.
                Case transientPumpModelEnum.TransientModelPowerGrid, transientPumpModelEnum.TransientModelTransCurve
                    'no inertia
                    PumpCalcNoInertia(jct, CurrentTime)

                ' At the transient start time, or under any special condition, the no-inertia
                ' routine sets up the initial state. Otherwise flag 0 means normal, 1 tripped and
                ' 2 startup. Any other flag value leaves PumpOperation as it was.
                Case transientPumpModelEnum.TransientModelPowerLossWithInertia
                    'Standard Curve Transience with inertia
                    If CurrentTime = TransientStartTimeSeconds Or JctPump.TransientSpecialCondition <> pumpSpecialConditionEnum.NoSpecialCondition Then
                        'Set up initial conditions at time = 0.0 for ss and transient.
                        Call PumpCalcNoInertia(jct, CurrentTime)
                        'Set up inital condition at time =0, replace transient ops
                    Else
                        Select Case JctObj(jct).TransEventFlag
                            Case 0
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationNormal
                            Case 1
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationTripped     'Turn on power failure mode
                            Case 2
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationStartup  'Power Restart
                        End Select
                        Select Case JctPump.PumpOperation
                            Case PumpOperationEnum.PumpOperationNormal
                                Call PumpCalcNoInertia(jct, CurrentTime)
                            Case PumpOperationEnum.PumpOperationTripped 'Power Failure
                                ' A trip clears IsPumpControlling before the inertia calculation
                                ' runs.
                                JctPump.IsPumpControlling = False
                                PumpCalcStandardCurveWithInertia(jct, CurrentTime)
                            Case PumpOperationEnum.PumpOperationStartup 'Power Restart
                                PumpCalcStandardCurveWithInertia(jct, CurrentTime)
                        End Select
                    End If

                ' The two-stage model uses the same start-time rule but reverses the flags: 1
                ' means startup and 2 means tripped.
                Case transientPumpModelEnum.TransientModelPowerTwoStage 'Copied and modified Apr 2015 power model.

                    If CurrentTime = TransientStartTimeSeconds Or JctPump.TransientSpecialCondition <> pumpSpecialConditionEnum.NoSpecialCondition Then
                        'Set up initial conditions at time = 0.0 for ss and transient.
                        PumpCalcNoInertia(jct, CurrentTime)
                        'Set up inital condition at time =0, replace transient ops
                    Else
                        Select Case JctObj(jct).TransEventFlag
                            Case 0
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationNormal
                            Case 1
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationStartup    'Turn on power failure mode twoStage reversed from above.
                            Case 2
                                JctPump.PumpOperation = PumpOperationEnum.PumpOperationTripped  'Power Restart
                        End Select
                        Select Case JctPump.PumpOperation
                            Case PumpOperationEnum.PumpOperationNormal
                                PumpCalcNoInertia(jct, CurrentTime)
                            Case PumpOperationEnum.PumpOperationTripped 'Power Failure
                                JctPump.IsPumpControlling = False
                                PumpCalcStandardCurveWithInertia(jct, CurrentTime)
                            Case PumpOperationEnum.PumpOperationStartup 'Power Restart
                                PumpCalcStandardCurveWithInertia(jct, CurrentTime)
                        End Select
                    End If

                ' The pump-check models have no start-time rule. Flag 1 means tripped and 2
                ' startup, and the with-inertia and without-inertia variants share
                ' PumpCalcInertia.
                Case transientPumpModelEnum.TransientModelPumpCheck, transientPumpModelEnum.TransientModelPumpCheckWithInertia
                    Select Case JctObj(jct).TransEventFlag
                        Case 0
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationNormal
                        Case 1
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationTripped
                        Case 2
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationStartup
                    End Select
                    PumpCalcInertia(jct, CurrentTime)

                ' The simple-check models reverse that mapping: 1 means startup and 2 means
                ' tripped, again through PumpCalcInertia.
                Case transientPumpModelEnum.TransientModelCheckSimple, transientPumpModelEnum.TransientModelCheckSimpleWithInertia
                    Select Case JctObj(jct).TransEventFlag
                        Case 0
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationNormal
                        Case 1
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationStartup
                        Case 2
                            JctPump.PumpOperation = PumpOperationEnum.PumpOperationTripped
                    End Select
                    PumpCalcInertia(jct, CurrentTime)
            End Select
        End If
        ' Warning checks run after every branch, including the special-condition path.
        PumpTransientWarningChecks(jct, CurrentTime)

    End Sub

#End Region

#End Region 'Transient Solver Code

End Module

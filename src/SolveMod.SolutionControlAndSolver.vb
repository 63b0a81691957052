Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Windows.Forms
Imports System.IO
Partial Module SolveMod


    'Variable used to hold the relaxation factor when running the pressure
    ' convergance in the time varying model

    'Declare this variable globally so the genetic algorithm does not repeat
    ' known failures over and over without ever finding a solution

    ''' <summary>
    ''' Sets Absolute pressure and flow tolerances to be used for all solvers
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Friend Sub SetupSolutionControl()

        'These tolerances are input in standard units.  They could also be input by the user
        ' For English units these would be in ft3/sec and ft water
        ' For SI units these would come in as m3/sec and m water

        'Initialize tolerances to be large so they are ignored if not set
        Dim LargeNumber As Single = 1.0E+30!
        ' Unset tolerances stay at 1.0E+30 so they never limit convergence. The factors default to
        ' 1 so that an unconverted value passes through unchanged.
        AbsPressureTolerance = LargeNumber
        RelPressureTolerance = LargeNumber
        AbsFlowTolerance = LargeNumber
        RelFlowTolerance = LargeNumber
        AbsTemperatureEnthalpyTolerance = LargeNumber
        RelTemperatureEnthalpyTolerance = LargeNumber
        Flow_Tol_Factor_Abs = 1.0!
        Pressure_Tol_Factor_Abs = 1.0!
        Dim NewUnits As String
        Dim PressOffset As Single
        With SolutionData

            ' Not applies to the comparison: the absolute tolerance is set unless FlowType is 1.
            ' The relative one is set below unless FlowType is 0, so any other FlowType uses both.
            If Not .FlowType = 1 And UnitsExist(.FlowUnits) Then
                If SolutionData.AbsFlowType = 0 Then
                    ' A volumetric tolerance is turned into mass flow via density, so the internal
                    ' tolerance is always in lbm/s.
                    AbsFlowTolerance = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits) * .AbsFlow * Convert_To_CFS(.FlowUnits)
                Else
                    AbsFlowTolerance = .AbsFlow * Convert_To_lbm_s(.FlowUnits, -1, -1)
                End If
                If AbsFlowTolerance > 0 Then
                    ' Converts internal flow back to the user's units. Example: AbsFlow 2 stored
                    ' internally as 0.5 gives a factor of 4.
                    Flow_Tol_Factor_Abs = .AbsFlow / AbsFlowTolerance
                Else
                    ' A zero or negative tolerance flags the error but does not stop setup. The
                    ' factor stays at 1.
                    SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR
                End If
            Else
                If ParameterData.FlowType = 0 Then
                    ' With no absolute tolerance, the factor comes from the preferred output flow
                    ' units instead.
                    Flow_Tol_Factor_Abs = Convert_From_CFS(ParameterData.PreferredUnits(4)) / (SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                Else
                    Flow_Tol_Factor_Abs = Convert_from_lbm_s(ParameterData.PreferredUnits(5), -1, -1, -1)
                End If
            End If
            If .FlowType <> 0 Then RelFlowTolerance = .RelFlow

            'These two tolerances are in absolute pressure units (ft water for English
            ' and m water for SI).  These are input directly by the user, unlike flows
            ' where they are input in terms of bulk volume per second or mass per second
            ' these do not vary based on density, hence the tolerance is not varied
            If Not .PressureType = 1 And UnitsExist(.PressureUnits) Then
                If SolutionData.AbsPressureType = 0 Then
                    AbsPressureTolerance = HToP(1, 1, True, False) * .AbsPressure * Convert_To_Feet(.PressureUnits)
                Else
                    ' Gauge units are replaced by their absolute form, and
                    ' SolutionData.PressureUnits is overwritten with the result.
                    CnvToAbsPress(1, .PressureUnits, PressOffset, NewUnits)
                    .PressureUnits = NewUnits
                    AbsPressureTolerance = ConvertPressure(.AbsPressure, .PressureUnits, "", -1)
                End If
                If AbsPressureTolerance > 0 Then
                    Pressure_Tol_Factor_Abs = .AbsPressure / AbsPressureTolerance
                Else
                    ' A zero or negative tolerance flags the error but does not stop setup. The
                    ' factor stays at 1.
                    SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR
                End If
            Else
                If ParameterData.PressureType = 0 Then
                    Pressure_Tol_Factor_Abs = Convert_From_Feet(ParameterData.PreferredUnits(0)) / HToP(1, 1, True, False)
                Else
                    ' Absolute preferred units are used as they are; gauge ones are converted to
                    ' absolute first.
                    If IsPressAbsolute(ParameterData.PreferredUnits(6)) Then
                        NewUnits = ParameterData.PreferredUnits(6)
                    Else
                        CnvToAbsPress(1, ParameterData.PreferredUnits(6), PressOffset, NewUnits)
                    End If
                    Pressure_Tol_Factor_Abs = ConvertPressure(1, "", NewUnits, -1)
                End If
            End If
            If .PressureType <> 0 Then RelPressureTolerance = .RelPressure

            ' PressureRelax is read by the test below, so this call stays ahead of it.
            SetRelaxationParams(False)
            ' An unset relative pressure tolerance still holds 1.0E+30 and passes this test, so it
            ' is derived from the flow tolerance here. A user-set pressure tolerance tighter than
            ' the flow tolerance is kept.
            If RelPressureTolerance > 0 And RelFlowTolerance > 0 And RelPressureTolerance >= RelFlowTolerance And PressureRelax < 1 Then
                ' Example: RelFlow 0.001 and PressureRelax 0.5 give 0.01 * 0.001 * 0.5 = 5E-6,
                ' which is kept. RelFlow 0.0001 gives 5E-7, below the floor, so the next line sets
                ' 1E-5 instead.
                RelPressureTolerance = 0.01 * RelFlowTolerance * PressureRelax
                If RelPressureTolerance < 0.000001 Then RelPressureTolerance = 0.1 * RelFlowTolerance
            End If
            SetupTPLimits()
            maxIter = .MaxIterations
        End With
    End Sub

    Private Function FindSlurryVelocityAtMinimum(ByRef PipeIndex As Integer) As Single
        Dim DeltaF As Single
        Dim Tolerance As Single
        Dim fTemp As Single

        ' Returns zero without touching pipe outputs for the minimal slurry method.
        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then Return 0.0# 'Settling case velocities are not calculated for minimal slurry
        Dim I As Integer 'iteration count variable
        Dim MaxI As Integer
        Dim QNomMoreAccurate As Double 'temporary value of flow
        Dim QNom As Double 'value of Flow
        Dim VelocityNew As Single
        Dim VelocityOld As Single
        Dim const3 As Single
        Dim vel As Single

        Dim m As Single

        'Need to check velocity based on viscosity data
        If SystemData.VariableProperties = PropertiesEnum.PropertiesConstant And SystemData.ViscosityData.aes <> viscosityspecEnum.viscspecSwamee Then
            ' Only Swamee viscosity data supports this calculation. Constant-property models check
            ' the system data; variable-property models check the pipe's own data.
            Return GetSpecialOutputFlags(3, False)
        ElseIf SystemData.VariableProperties <> PropertiesEnum.PropertiesConstant And PipeObj(PipeIndex).ViscosityData.aes <> viscosityspecEnum.viscspecSwamee Then
            Return GetSpecialOutputFlags(3, False)
        End If

        Tolerance = 0.0001! 'convergence criterion
        DeltaF = 1.0! 'DeltaF must be some value that is larger than Tolerance

        I = 0
        QNom = PipeObj(PipeIndex).OutputFlowPipe
        QNomMoreAccurate = QNom
        MaxI = 1000

        With PipeObj(PipeIndex)
            m = .SLROutput_M
            ' Collects the constant factors so each pass only needs the friction factor. The new
            ' velocity is (f * const3) ^ (-1 / (m + 2)).
            const3 = (.SLROutput_V50 ^ -m) / (9.81 * .IDMeters * m * 0.22 * (.SLROutput_Sm - .SLROutput_Sf))
            ' Flow / density / area gives ft/s; dividing by 3.28084 converts to m/s to match g =
            ' 9.81 in the formulas.
            vel = .OutputFlowPipe / .rho / .Area(diaChangeEnum.diaSolverReduced) / 3.28084
        End With
        VelocityNew = vel
        ' Fixed-point iteration: stops when the relative change falls below 1E-4, or after 1001
        ' passes. On the limit it returns the last estimate with no separate signal.
        Do Until DeltaF < Tolerance Or I > MaxI 'iterative loop to solve the settling velocity equation
            I = I + 1
            VelocityOld = VelocityNew
            fTemp = f_factor(PipeIndex, QNomMoreAccurate, -1.0#, True, -1.0!, False, -1.0!)
            With PipeObj(PipeIndex)
                VelocityNew = (fTemp * const3) ^ (-1 / (m + 2))
            End With
            ' Area is fixed, so flow scales with velocity. The friction factor on the next pass is
            ' evaluated at this scaled flow.
            QNomMoreAccurate = VelocityNew / vel * QNom 'Update value of Q
            If VelocityNew > 0 Then
                DeltaF = Abs((VelocityOld - VelocityNew) / VelocityNew)
            Else
                DeltaF = Abs((VelocityOld - VelocityNew))
            End If
        Loop
        With PipeObj(PipeIndex)
            ' ImMin is stored as a side effect, using the friction factor from the final pass.
            .SLROutput_ImMin = fTemp * VelocityNew ^ 2.0# / (2 * 9.81 * .IDMeters) + 0.22 * .SolidsDensityRatioFunction * (.SLROutput_V50 / VelocityNew) ^ .SLROutput_M
        End With
        ' The solution is in m/s; the result is returned in ft/s.
        Return VelocityNew * 3.28084
    End Function

    Private Function FindSlurryVelocityAtJmEqualsIw(ByRef PipeIndex As Integer) As Single
        Dim DeltaF As Single
        Dim Tolerance As Single
        Dim fTemp As Single

        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then Return 0.0# 'Settling case velocities are not calculated for minimal slurry
        Dim I As Integer 'iteration count variable
        Dim MaxI As Integer
        Dim QNomMoreAccurate As Double 'temporary value of flow
        Dim QNom As Double 'value of Flow
        Dim VelocityNew As Single
        Dim VelocityOld As Single
        Dim const3 As Single
        Dim vel As Single

        Dim m As Single

        'Need to check velocity based on viscosity data
        If SystemData.VariableProperties = PropertiesEnum.PropertiesConstant And SystemData.ViscosityData.aes <> viscosityspecEnum.viscspecSwamee Then
            Return GetSpecialOutputFlags(3, False)
        ElseIf SystemData.VariableProperties <> PropertiesEnum.PropertiesConstant And PipeObj(PipeIndex).ViscosityData.aes <> viscosityspecEnum.viscspecSwamee Then
            Return GetSpecialOutputFlags(3, False)
        End If

        Tolerance = 0.0001! 'convergence criterion
        DeltaF = 1.0! 'DeltaF must be some value that is larger than Tolerance

        I = 0
        QNom = PipeObj(PipeIndex).OutputFlowPipe
        QNomMoreAccurate = QNom
        MaxI = 1000

        With PipeObj(PipeIndex)
            m = .SLROutput_M
            ' The velocity where Jm equals Iw solves V ^ (m + 2) = 0.22 * V50 ^ m * 2 * g * D / f,
            ' iterated because f depends on the flow.
            const3 = 0.22 * .SLROutput_V50 ^ m * 2 * 9.81 * .IDMeters
            vel = .OutputFlowPipe / .rho / .Area(diaChangeEnum.diaSolverReduced) / 3.28084
        End With
        VelocityNew = vel
        Do Until DeltaF < Tolerance Or I > MaxI 'iterative loop to solve for the velocity where Jm equals Iw
            I = I + 1
            VelocityOld = VelocityNew
            fTemp = f_factor(PipeIndex, QNomMoreAccurate, -1.0#, True, -1.0!, False, -1.0!)
            With PipeObj(PipeIndex)
                VelocityNew = (const3 / fTemp) ^ (1 / (m + 2))
            End With
            QNomMoreAccurate = VelocityNew / vel * QNom 'Update value of Q
            If VelocityNew > 0 Then
                DeltaF = Abs((VelocityOld - VelocityNew) / VelocityNew)
            Else
                DeltaF = Abs((VelocityOld - VelocityNew))
            End If
        Loop
        'Find the standard value for Jm
        With PipeObj(PipeIndex)
            ' JmStandard is stored as a side effect, using the friction factor from the final
            ' pass.
            .SLROutput_JmStandard = (fTemp / (2 * 9.81 * .IDMeters)) ^ (m / (m + 2)) * (0.22 * .SLROutput_V50 ^ m) ^ (2 / (m + 2))
        End With
        Return VelocityNew * 3.28084
    End Function

    ''' <summary>
    ''' Outer loop reruns the whole solve when special junction states change. Inside it, flows
    ''' iterate with a nested pressure iteration. Results come back through the ByRef ErrorFlag and
    ''' SpecialJctsChanged arguments and the module-level SolverError.
    ''' </summary>
    Public Sub Solver(Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun,
                      Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "", Optional ByRef CurrentTimeStep As Integer = -1,
                      Optional ByRef SpecialJctsChanged As Boolean = False)
        Dim ACub() As Double 'Index starts at 1
        Dim BCub(,) As Double 'Index starts at 1
        Dim MsgText As String
        Dim ReduceMethod As Integer
        Dim ResultReduceNEQNS As Integer
        Dim i As Integer
        Dim JctIndex As Integer
        Dim PConvergenceFlag As Boolean
        Dim FlowConvergenceFlag As Boolean
        Dim THConvergenceFlag As Boolean
        Dim FPConvergenceFlag As Boolean
        Dim chSingular As Boolean
        Dim newSingular As Integer
        Dim FAILRQST0 As Boolean
        Dim ErrorMessageText As String
        Dim TotalPIterationsSave As Integer 'used by Graph run to save Total Pressure interations
        Dim TotalTHIterationsSave As Integer 'used by Graph run to save Total interations of temperature dep. fluid props.
        Dim TotalFlowIterationsSave As Integer 'used by Graph run to save total Qs iterations

        'These variables are added here to allow solver to update total iterations for both pressure
        ' flow, and UpdateFlow problem and maintain compatibilty with checkpressure routines that
        ' track total pressure iterations as a single variable
        Dim PIterations As Integer
        Dim FlowIterations As Integer
        Dim THIterations As Integer
        Dim TempIterations As Integer
        Dim FPIterations As Integer
        Dim DeltaT As Double
        'Control logic for dual nested solver loop:
        ' - Outer loop tracks convergence of pressures, updates pressure dependent parameters (HGLs, fluid temperatures, etc.)
        ' - Flowrate solver runs independent of pressure solver and is inside the pressure solver, tracks convergence of flowrates, updates
        '   flow dependent parameters (velocities/Reynolds Numbers)

        '(optional) Information about the current iteration is appended to the
        ' convergence warning messages

        'If runsolverflag=runsolvergraph - then the value of totaliterations of pressure,tempteratures, flows
        'are saved and restored at the end
        'if runsolverflag <> runsolvergraph, then the real arrays are updated directly
        'and these are transferred to the results arrays

        SolverError = SolverErrorEnum.NO_ERRORS

        ' The matrix arrays are 1-based and sized only when there are pressure equations. With
        ' NEQNS = 0 the pressure loop below never runs.
        If NEQNS > 0 Then

            'Dimension the coeffecents of the equation in the matrix
            ReDim ACub(NEQNS)
            ReDim BCub(NEQNS, NEQNS)

        End If

        'reset output variables and limits according to conditions and changes in the model
        ResetPipeOutputVariables()


        SpecialJctsChanged = False

        'Save values of Iteration Counters is we are running in Graph mode
        'this is required so pipe can record the iterations at which solution
        'takes place to do the graphing

        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            ' Graph runs must leave the global iteration totals unchanged, so they are saved here
            ' and restored at every graph exit.
            TotalPIterationsSave = TotalPIterations
            TotalTHIterationsSave = TotalTHIterations
            TotalFlowIterationsSave = TotalFlowIterations
        End If

        Dim SaveFlowIterations As Integer
        SaveFlowIterations = TotalFlowIterations

        Do 'FlowBalanceCheck Loop
            'Outer loop is to resolve flowrates.
            'We troubleshoot cases where flow solver says it has converged, but a
            'special junction state changed

            'Reinitialize FlowBalance Check
            FlowConvergenceFlag = False

            'Set flow iteration to 0 and flag flow convergence as false at start of each time step analysis
            FlowIterations = 0
            THIterations = 0
            ' And binds tighter than Or, so the loop ends when all four flags are True, or when
            ' FlowIterations passes maxIter whatever the flags say.
            Do Until PConvergenceFlag And FlowConvergenceFlag And THConvergenceFlag And FPConvergenceFlag Or FlowIterations > maxIter
                'Inner Loop is the iteration to resolve the pressure solution so that the user
                ' can be guranteed that the flow balance equation at all nodes iterates to
                ' zero '= tolerance

                FlowIterations = FlowIterations + 1 'Outer J counter
                PIterations = 0
                TempIterations = 0
                FPIterations = 0
                Dim BadLegErrorRequest As Boolean = False
                RUpdate(BadLegErrorRequest, DeltaT)
                If FatalSolverErrorExists() Then GoTo EndOfFlowLoop

                ' Frictionless variable-flow legs are checked once, after the first RUpdate, and
                ' abort the solve.
                If FlowIterations = 1 Then
                    If FrictionlessVariableFlowLegsExist() Then
                        SolverError = SolverErrorEnum.ZERO_FRICTION_SEQUENCE
                        GoTo EndOfSolver
                    End If
                End If

                ' With no pressure equations the pressures count as converged on every outer pass.
                PConvergenceFlag = True
                THConvergenceFlag = False
                FPConvergenceFlag = False

                If NEQNS > 0 Then
                    PConvergenceFlag = False
                    ReduceMethod = SolutionData.MatrixMethod

                    'Do until the change in the pressure is within the user input required
                    ' convergence, iterate on the pressures
                    Do Until PConvergenceFlag Or PIterations > maxIter
                        PIterations = PIterations + 1
                        FVector(ACub)
                        JacobianDiag(BCub)
                        JacobianOffDiag(BCub)

                        FAILRQST0 = True

                        Select Case ReduceMethod
                            Case solverbicgEnum.solverbicgGAUSSStandard
                                ResultReduceNEQNS = NEQNS
                                GaussElim_Mod.GaussElimStandard(BCub, ACub, ResultReduceNEQNS)

                                ' NEQNS takes whatever count the elimination routine hands back.
                                ' It is module level, so the new value carries into later
                                ' iterations and later calls.
                                NEQNS = ResultReduceNEQNS

                            Case solverbicgEnum.solverbicgLDUDecomp
                                ResultReduceNEQNS = NEQNS
                                GaussElim_Mod.LUD(BCub, ACub, ResultReduceNEQNS)

                                NEQNS = ResultReduceNEQNS
                            Case solverbicgEnum.solverbicgGaussElim
                                ResultReduceNEQNS = NEQNS

                                GaussElim_Mod.GaussElimWithPivoting(BCub, ACub, ResultReduceNEQNS)

                                NEQNS = ResultReduceNEQNS

                            ' Any unrecognised matrix method falls back to standard Gaussian
                            ' elimination.
                            Case Else
                                ResultReduceNEQNS = NEQNS
                                GaussElim_Mod.GaussElimStandard(BCub, ACub, ResultReduceNEQNS)

                                NEQNS = ResultReduceNEQNS
                        End Select


                        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                            UpdatePressures(ACub, PConvergenceFlag, PIterations, FlowIterations, True)
                        Else
                            UpdatePressures(ACub, PConvergenceFlag, PIterations, FlowIterations, False)
                        End If

                        FAILRQST0 = False

                        If FatalSolverErrorExists() Then
                            ' And binds tighter than Or: this is graph mode, OR (gsc access in use
                            ' AND optimization calls made), OR an optimization status of 1 or
                            ' more. In those cases the caller is told through ErrorFlag and no
                            ' message is shown.
                            If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (TotalOptimizationCalls > 0) Or (CurrentOptimizationStatus >= 1) Then
                                ErrorFlag = True
                            Else
                                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)   'calculates the amount of time required to run the program
                            End If
                            GoTo EndOfSolver
                        End If

                    Loop

                    TotalPIterations = TotalPIterations + PIterations

                    ' PIterations exceeds maxIter only when the loop stopped on the limit rather
                    ' than on convergence.
                    If PIterations > maxIter Then 'Warn user of convergence failure must check ErrorFlag to handle user cancelling solver
                        'This warning is given if the pressures did not converge during the time specified by
                        ' the user
                        If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (TotalOptimizationCalls > 0) Or (CurrentOptimizationStatus >= 1) Then
                            ErrorFlag = True
                        Else

                            'Calculates the amount of time required to run the
                            ' program
                            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)

                            MsgText = "Did Not converge On pressure solution In " & (Format$(maxIter, "####")) _
                                     & " iterations." _
                                     & IterationInfo

                            Cursor.Current = System.Windows.Forms.Cursors.Default

                            ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)

                            'Transfer current best pressure solution in Results TP to actual TP if not running in graph mode

                            XferSolutionVars(0, True, False, False, 0)

                            ResetControlledDischargePressureJcts()

                        End If
                        ' The error code is set in both branches, so callers in silent mode still
                        ' see the failure.
                        SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                        GoTo EndOfSolver
                    End If
                End If


                ' Skips weirs, tanks and UpdateFlow entirely; the label below still runs the pump
                ' update and the cancel and sizing checks.
                If Not SolutionData.FlowBalance Then
                    'We do not enforce flow balances so it is time to exit
                    FlowConvergenceFlag = True
                    GoTo EndOfFlowLoopCheck
                End If

                If ComponentData.NumberOfComponentTypes(componentTypeEnum.JctWeirType) > 0 Then
                    For JctIndex = 1 To MaxJctIndex
                        If JctObj(JctIndex).JctType = componentTypeEnum.JctWeirType Then
                            'compute downstream liquid level of any weirs
                            UpdateWeirDownstreamLiqLevel(JctIndex)
                            If FatalSolverErrorExists() Then
                                If RunSolverFlag = runsolverEnum.runsolverGraph OrElse (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (TotalOptimizationCalls > 0) OrElse (CurrentOptimizationStatus >= 1) Then
                                    ErrorFlag = True
                                Else
                                    Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)   'calculates the amount of time required to run the program
                                End If
                                GoTo EndOfSolver
                            End If
                        End If
                    Next
                    ' Weir levels change leg hydrostatic pressures, so those and the leg
                    ' relationships are recomputed before flows are updated.
                    CalcLegHydroPress() 'Update pressure drop if the calculated weir elevation changed
                    RUpdate(False, 0.0) 'When legs change the relationships between pressures need to be readjusted
                End If

                If NumFiniteTanks > 0 Then
                    'Update Hydraulic Grade Line and Liquid level of legs with tanks
                    For JindexTank As Integer = 1 To ComponentData.NumberOfComponentTypes(componentTypeEnum.JctTank)
                        'Make sure that the junction has a leg
                        ' before you update the HGL and liquid level in that leg
                        'This is required if you have disabled a leg or not fully connected the tanks

                        If JctTank(JindexTank).JTank.KnownParametersInitially = p_h_inputsEnum.KnownPressureAndLiqLevel Then

                            Dim i1 As Integer = JctTank(JindexTank).JctInWhichLeg
                            Dim i2 As Integer = JctIndexFromTag(JctTank(JindexTank).Number)
                            ' A tank with no leg or no matching junction gives zero here and is
                            ' skipped, which covers disabled or unconnected tanks.
                            If i1 > 0 And i2 > 0 Then
                                XferSolutionVars(i1, True, False, False, 0)
                                UpdateTankNonRefPressure(i2, True)
                                CalcLegHydroPress()
                            End If
                        End If
                    Next JindexTank
                End If


                'Get flows given pressures
                If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                    UpdateFlow(FlowConvergenceFlag, FlowIterations, True, True, runsolverEnum.runsolverNewRun)
                Else
                    UpdateFlow(FlowConvergenceFlag, FlowIterations, False, False, runsolverEnum.runsolverResume)
                End If
                UpdateVolBalJcts()

                If ComponentData.NumberOfComponentTypes(componentTypeEnum.JctSprinklerType) _
                    + ComponentData.NumberOfComponentTypes(componentTypeEnum.JctReliefValve) > 0 Then
                    UpdateSprayJcts()

                End If

                If FatalSolverErrorExists() Then
                    If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (TotalOptimizationCalls > 0) Or (CurrentOptimizationStatus >= 1) Then
                        ErrorFlag = True
                    Else
                        Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)   'calculates the amount of time required to run the program
                    End If
                    ' This exit adds FlowIterations to the running total before falling into
                    ' EndOfSolver. Exits that jump straight to EndOfSolver do not add them.
                    GoTo EndOfFlowLoop
                End If


                'TEMPERATURE/FLUID PROPERTY CALCULATION

EndOfFlowLoopCheck:

                FPConvergenceFlag = True
                ' Both flags are set True on every pass, so only the pressure and flow flags
                ' decide convergence.
                THConvergenceFlag = True 'Temp to remove when temp iterates implemented

                If ComponentData.NumberOfComponentTypes(componentTypeEnum.JctPump) + ComponentData.NumberOfComponentTypes(componentTypeEnum.JctPD_Pump) > 0 Then
                    UpdatePumpDPArrays(False)
                End If


                ' On the first outer iteration the flow flag is forced False, so at least two
                ' outer passes always run. This includes the path where flow balance is not
                ' enforced.
                If FlowIterations <= 1 Or TempIterations > 1 Then
                    'then do another pressure convergence after updating
                    FlowConvergenceFlag = False
                End If

                'Flow Convergence Flag may be reset to false in updateflow
                If IsAutomatedSizingUsedAny() _
                    Then
                    ' A failed genetic-algorithm sizing run ends the solve immediately, except in
                    ' graph mode.
                    If GAFailed And Not RunSolverFlag = runsolverEnum.runsolverGraph Then
                        Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)   'calculates the amount of time required to run the program
                        GoTo EndOfSolver
                    End If
                End If
                If RunSolverFlag = runsolverEnum.runsolverGraph Then
                    If Not FormCancelGlobal Is Nothing Then
                        ' DoEvents lets the cancel dialog process clicks. Cancelling goes straight
                        ' to the counter restore without adding this pass's flow iterations.
                        Application.DoEvents()
                        If (FormCancelGlobal.DialogResult = System.Windows.Forms.DialogResult.Cancel) Then
                            ErrorFlag = True
                            GoTo EndOfGraphSolver
                        End If
                    End If
                End If

            Loop

            TotalFlowIterations = TotalFlowIterations + FlowIterations 'Add flow iterations from outer loop counter

            'Transfer the current solution to the results
            If Not RunSolverFlag = runsolverEnum.runsolverGraph Then
                XferSolutionVars(0, True, False, False, 0)
                If NumFiniteTanks > 0 Then
                    UpdateTankNonRefPressure(0, False)
                End If
            Else
                If EnableMisaVoFeatures Then
                    XferSolutionVars(0, True, False, False, 0)
                Else
                    XferSolutionVars(0, False, False, False, 0)
                End If
            End If

            'Assume that because all conditions necessary for the steady state model are present
            '   that the special junction status reflects this unless the test below
            '   results in another special junction status

            'check to make sure solver is converging to correct solution when using absolute flow
            '   junctions with other environmental conditions that can result in loss of solution
            chSingular = True
            ' Not applies to the comparison, so the special-junction check is skipped whenever
            ' APS_ANS_SizingMode is above 1.
            If Not FORMMDI.APS_ANS_SizingMode > 1 Then

                If SpecialJctsInModel Then
                    If RunSolverFlag <> runsolverEnum.RunSolverTransient And RunSolverFlag <> runsolverEnum.runsolverGraph And Not FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                        ErrorMessageText = "Checking For special junction states..."

                        AddMessageToIterateForm(ErrorMessageText)

                    End If

                    chSingular = SpecialJctStatus(runsolverEnum.runsolverNewRun, -1)
                End If
            End If

            ' A changed special junction state rebuilds leg types, isolated loops, reference
            ' pressure and known flows, then reruns the outer loop. FlowIterations restarts at
            ' zero, and TotalFlowIterations has already absorbed the previous pass.
            If Not chSingular Then
                SpecialJctsChanged = True
                SetModelStatus(False, False, False) 'Not up to date but resets everything
                ' Only an interactive steady-state run, outside graph mode and gsc access, gets
                ' the full leg re-evaluation. Other runs pass False to DetermineLegStatus.
                If Not RunSolverFlag = runsolverEnum.runsolverGraph And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And Not FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                    SetModelStatus(True, True, True)
                    'If new special junctions change equations must be redimensioned and new solution found
                    DetermineLegStatus(True) 'Re-Evaluate the leg types
                    DetermineIsolatedLoops()
                Else
                    SetModelStatus(True, False, True)
                    DetermineLegStatus(False)
                    DetermineIsolatedLoops()
                End If

                ChkConfig(False)

                newSingular = ChkSysPress(True, False, False, True)
                ' A zero from this first check ends the run with NO_REF_PRESSURE_ERROR. The later
                ' check, called with different arguments, treats zero as defined.
                If newSingular = 0 Then
                    SolverError = SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    GoTo EndOfSolver
                End If
                ResetControlledDischargePressureJcts()

                CalcLegHydroPress()

                'Need to initialize the solver leg properties for each jct for solver analysis (for rapid leg determination)
                For i = 1 To NumSolverLegObjs
                    With SolverLegObj(i)
                        If .LegType = SolverLegObject.legtypeEnum.legtypeSet Or .LegType = SolverLegObject.legtypeEnum.legtypeSetInternal Or .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Then
                            .FlowLeg = FindKnownFlowInLeg(i)
                        End If
                    End With

                Next

                For JctIndex = 1 To ComponentData.NumberOfComponentTypes(componentTypeEnum.JctReliefValve)
                    'If a relief valve is balanced check closed pressure against back pressure
                    With JctReliefValve(JctIndex).JReliefValve
                        If .ValveType = 1 AndAlso .Balanced AndAlso .ValveState = ReliefValve.valveStateEnum.Closed Then
                            ' Moves the stored stagnation pressure halfway toward the blowdown
                            ' pressure. Example: PrBlowdown 100 and output 60 give 80. Each
                            ' special-junction pass repeats the halving.
                            JctReliefValve(JctIndex).OutputPressureStag = 0.5 * (.PrBlowdown + JctReliefValve(JctIndex).OutputPressureStag)
                        End If
                    End With
                Next
                MapKnownFlows(False)

                If ComponentData.NumberOfComponentTypes(componentTypeEnum.JctManifold) > 0 Or ControlledPumpsExist() Then
                    UpdateDependentFlows()

                End If

                newSingular = ChkSysPress(False, False, False, False)
                'newSingular can retrieve one of three values, 4 - no connection to reference, 3 - no liquid level known
                '2 - no pressure known, and 0 - defined.
                If newSingular = 0 Then
                    If FatalSolverErrorExists() Then GoTo EndOfSolver
                End If

                If RunSolverFlag = runsolverEnum.RunSolverTransient Or RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                Else
                    ErrorMessageText = "Re-running Solver because one Or more special junction states changed..."

                    AddMessageToIterateForm(ErrorMessageText)
                End If

            End If
        Loop While Not chSingular

        ' FlowIterations exceeds maxIter only when the loop stopped on the limit rather than on convergence.
        If FlowIterations > maxIter Then 'Warn user of convergence failure
            'If false then solver failed to converge flow solution

            If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (TotalOptimizationCalls > 0) Or (CurrentOptimizationStatus >= 1) Then
                ErrorFlag = True
            Else
                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)   'calculates the amount of time required to run the program

                MsgText = "Did Not converge On Flow solution In " & (Format$(maxIter, "####")) &
                        " iterations." & IterationInfo

                Cursor.Current = Cursors.Default

                ShowMessage(MsgText, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
            SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
        End If

        If (RunSolverFlag = runsolverEnum.runsolverGraph) Then
            TotalPIterations = TotalPIterationsSave
            TotalTHIterations = TotalTHIterationsSave
            TotalFlowIterations = TotalFlowIterationsSave
        End If
        Exit Sub

EndOfFlowLoop:
        TotalFlowIterations = TotalFlowIterations + FlowIterations

EndOfSolver:

        ' Only graph mode restores the saved iteration totals. Other runs keep whatever was
        ' accumulated before the jump.
        If (RunSolverFlag = runsolverEnum.runsolverGraph) Then GoTo EndOfGraphSolver
        Exit Sub

        'TotaliterationsSave was needed to handle graph solver bug which after 6 graphs and model resolved froze
        'this was fixed by carrying these values through
EndOfGraphSolver:

        If (RunSolverFlag = runsolverEnum.runsolverGraph) Then

            TotalPIterations = TotalPIterationsSave
            TotalTHIterations = TotalTHIterationsSave
            TotalFlowIterations = TotalFlowIterationsSave
        End If
    End Sub
    Private Sub CheckPressures(ByRef PConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer, ByRef FlowIterations As Integer,
                               Optional ByRef UpdateIterations As Boolean = True, Optional ByRef CheckType As Integer = 0)

    End Sub
    Friend Sub ReduceEquations()

    End Sub

    Private Sub DbgPrintMatrix(ByRef DF(,) As Double, ByRef FVctr() As Double, Optional ByRef SepChar As String = vbTab)

        'Print out the Matrix and return vector to the clipboard
        'in form to easily paste back into a spreadsheet
        'Prints are from 1 to NEQNS
        If EXE_Mode Then Exit Sub
        Dim I As Integer
        Dim J As Integer
        Dim DebugText As String
        DebugText = ""
        For I = 1 To NEQNS

            For J = 1 To NEQNS

                ' Each row holds the matrix entries, then a "|", then the right-hand side, ending
                ' with vbCr, so it pastes into a spreadsheet as rows.
                DebugText = DebugText & Format$(DF(I, J), "0.000E+00") & SepChar

            Next J
            DebugText = DebugText & "|" & SepChar
            DebugText = DebugText & Format$(FVctr(I), "0.000E+00") & vbCr
        Next I

        ' The Windows Forms clipboard needs an STA thread, so this only works when called from the
        ' UI thread.
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(DebugText)

    End Sub


    Friend Sub SortOutputByTag()

        'Creates an array of pipe indexes sorted by ascending pipe tag
        'These arrays can be used when writting to files for easier
        ' viewing of results.  It does not change the actual pipe index.
        'It is also used when reading in data files or databases to allow for the
        '   tags to not be a continuum. For example the 103E version of
        '   impulse does not allow for tags that are not continuum
        '   i.e. it has to have 1,2,3,4, vs it includes 1,2,3,7, to fix
        '   this and remain backwards compatible between version of
        '   impulses, when a file is read in this code can place the monontonic
        '   progression of tags to non-continuum tags and allow them to
        '   be the same.

        ' Size output arrays to length +1
        ReDim PipeIndexFromRow(MaxPipeIndex)
        ReDim JctIndexFromRow(MaxJctIndex)
        ReDim PipeTagArray(MaxPipeIndex)
        ReDim JctTagArray(MaxJctIndex)

        For I As Integer = 1 To MaxPipeIndex
            PipeTagArray(I) = PipeObj(I).Number
            PipeIndexFromRow(I) = I
        Next
        ' Sorts tags ascending and carries the indexes with them. Example: pipes 1 to 3 tagged 7,
        ' 1, 3 give tags 1, 3, 7 and PipeIndexFromRow 2, 3, 1.
        Sort_Integer_Array_With_IntegerData(PipeTagArray, PipeIndexFromRow, MaxPipeIndex, False)

        For I As Integer = 1 To MaxJctIndex
            JctTagArray(I) = JctObj(I).Number
            JctIndexFromRow(I) = I
        Next
        Sort_Integer_Array_With_IntegerData(JctTagArray, JctIndexFromRow, MaxJctIndex, False)


    End Sub
End Module

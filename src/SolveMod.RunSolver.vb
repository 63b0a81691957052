Option Strict Off
Option Explicit On

Imports System.Diagnostics

Partial Module SolveMod


    Public Sub RunSolver(ByVal RunSolverFlag As runsolverEnum, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "")
        Dim IgnoredJunctions() As String
        Dim J As Integer
        Dim Message As String
        Dim Iteration As Integer
        Dim CheckStatus As Integer
        Dim TotalIterations As Integer
        Dim Exec_Timetemp As Single
        Dim ByPassIndex As Integer
        Dim JalbeliaWarmanFlag As Boolean

        Dim NumReliefValveRemoteSensing As Integer
        Dim bypassPres As Boolean
        Dim ForceSetError As Boolean
        Dim WaterhammerAssistantError As Boolean
        Dim GSC_Accessed As Boolean
        Dim GSC_TestRun As Boolean
        Dim ShowErrorMessage As Boolean

        Dim tempStr As String
        Dim UseLmaxStablityCheck As Boolean

        Dim FirstIterationNumber As Integer

        Dim avgtimeToCalcTrans As Single
        Dim avgtimeToCalSteadyState As Single

        Dim NumberOfTimeSteps As Long
        Dim NumberOfCavitationDiskWrites As Long
        Dim NumberOfCavitationComputations As Long
        Dim TotalNumberOfTransComputations As Long
        Dim NumberofTransientDiskWrites As Long
        Dim NumberofTransientDiskWrites2 As Long
        Dim TotalComputationsTimeDueToFriction As Single
        Dim TimeLikeNumberPerComputation As Single


        SolutionStage = SolutionStageEnum.SolverInitialized

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then CommonFiles.WriteDebugLineToFile("Starting RunSolver", 0, "", 1, 0, False)

        If PulsePakMode = True Then FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse

        ' Graph runs start from cleared solver arrays.
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            EraseSolverArrays()
        End If

        'Retrieve data from components and place it in the solver variables
        SetupSystemData(True)

        'Create reduced ambient fluid properties consisting of the minimum
        'and maximum temperatures for each type of fluid used
        SetupAmbientFluids()


        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            If PFAParameters.PFAPulseSource = PFAPulseSourceEnum.PFAtodevice Then
                If PFA_Mod.CheckPFADataIsConsistent = False Then
                    SolverError = SolveMod.SolverErrorEnum.PFADATA_ERROR
                    GoTo ExitError
                End If
            End If
        End If

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            If TransientEventMod.CheckMultiEventsConsistent() = False Then
                SolverError = SolveMod.SolverErrorEnum.MULTI_CONDITION_EVENT_ERROR
                GoTo ExitError
            End If
        End If

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then

            UseLmaxStablityCheck = False

            FirstIterationNumber = 0
            TotalIterations = 0

            SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady, True)

            'Retrieve data to run steady state solution
            'Check for solver errors that have occured so far
            If FatalSolverErrorExists Then GoTo ExitError

        Else

            'Transients can be run
            'Retrieve transient data if a transient analysis is to be run
            'Retrieve data to run steady state solution and transient setup
            SetupInitialSolverData(analysisTypeEnum.analysisTypeTransientWH, True)
            'Check for solver errors that have occured so far
            If FatalSolverErrorExists() Then GoTo ExitError

        End If ' end steady only or Transient


        If NumberOfComponentTypes(componentID.PayneVesselID) > 0 Then
            JalbeliaWarmanFlag = CheckJalbeliaWarmanCondition() 'see if there is an jalbelia warman component on the workspace. Right now this component has limited functionality  and can not be run with a transient model
            ' When CheckJalbeliaWarmanCondition returns True, the run stops through
            ' ReturnConditions.
            If JalbeliaWarmanFlag Then GoTo ReturnConditions
        End If



        If Not FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Or RunSolverFlag = runsolverEnum.runsolverGraph Then
            GSC_Accessed = False
        Else
            GSC_Accessed = True
            GSC_TestRun = False
        End If

        'check for correct Junction references with relief valves and control valves

        'check if relief valves have correct reference indexes to correct pipes
        NumReliefValveRemoteSensing = 0
        For J = 1 To NumberOfComponentTypes(componentID.JReliefValveID)
            With JctReliefValve(J).JReliefValve
                If .UseRemoteSensing Then
                    ' A result of 0 means the remote pipe tag no longer matches any pipe.
                    If PipeIndexFromTag(.RemotePipeNumber) = 0 Then
                        NumReliefValveRemoteSensing = NumReliefValveRemoteSensing + 1
                        ' IgnoredJunctions is filled from index 1; index 0 is never used.
                        ReDim Preserve IgnoredJunctions(NumReliefValveRemoteSensing)
                        IgnoredJunctions(NumReliefValveRemoteSensing) = JctReliefValve(J).NumberAndName(True, 1, False)
                    End If
                End If
            End With
        Next

        If NumReliefValveRemoteSensing > 0 Then
            Message = "The folowing Relief Valves use Remote Sensing, and refer to pipes that no longer exist:" & vbCrLf & vbCrLf

            For J = 1 To NumReliefValveRemoteSensing
                Message = Message & "    " & IgnoredJunctions(J) & vbCrLf
            Next
            Message = Message & vbCrLf & "Please make the necessary corrections."

            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            SolverError = SolveMod.SolverErrorEnum.GENERAL_ERROR
            GoTo ExitError
        End If

        Message = ""
        bypassPres = False
        CheckInterstageBleedConfigurations(bypassPres, Message)

        If bypassPres = True Then
            ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            SolverError = SolveMod.SolverErrorEnum.GENERAL_ERROR
            GoTo ExitError
        End If


        WkspGroups.SetObjectIndices()

        ' Reset on every call, including resume, so each call gets its own single retry.
        numErrorTraps = 0

        TotalOptimizationCalls = 0
        NumSpecialValveChange = 0


        If FORMSolutionProgress IsNot Nothing Then
            ' The cancel state is read before Cancelled is cleared further down. On a fresh run
            ' that clear happens after this read, and on resume the clear is skipped.
            SolverCancelFlag = FORMSolutionProgress.Cancelled
        Else
            SolverCancelFlag = False
        End If

        ' A resumed run keeps the existing stopwatch and jumps past the fresh-run setup. Status 0
        ' repeats the solve, and 1 and 2 go straight to CleanUp. Any other status value falls
        ' through to a full fresh start.
        If RunSolverFlag = runsolverEnum.runsolverResume Then

            'The Solver is being resumed after having been paused earlier.
            'Skip directly to the last iteration sequence
            SolverTimeElapsed.Start()

            Select Case CurrentOptimizationStatus
                Case 0
                    GoTo SolverOptimizationSetup
                Case 1
                    GoTo OptimizingEntryPoint
                Case 2
                    GoTo SkipToTangentAdjust
            End Select

        End If


        ' -1 marks that no relaxation or tolerance value has been lowered yet in this run.
        FlowRelaxLoweredVal = -1
        FlowTolLoweredVal = -1

        ' Only a fresh run gets a new stopwatch. On resume the earlier one is restarted, so the
        ' elapsed time accumulates across pauses.
        SolverTimeElapsed = New Stopwatch
        SolverTimeElapsed.Start()

        'Initiate timer for checking interaction with windows
        ProtectCheckTime = Microsoft.VisualBasic.DateAndTime.Timer

        If FORMSolutionProgress IsNot Nothing Then
            FORMSolutionProgress.Cancelled = False
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then CommonFiles.WriteDebugLineToFile("RunSolver: Starting loop", 0, "", 1, 0, False)

StartNewRun:
        numErrorTraps = numErrorTraps + 1

        SolverError = SolverErrorEnum.NO_ERRORS

        'If KnownParameters radio button is clicked - just run solver, don't setup data
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then


            IterationInfo = ""

            ' Pipe diameters and areas are reset on every pass, including the retry, before the
            ' model is set up again.
            For J = 1 To MaxPipeIndex
                PipeObj(J).ResetPipeIDandArea()
            Next J


            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then

                SteadyTransientConsistent()
                If FatalSolverErrorExists() Then GoTo ExitError

                SolverTransient_Mod.PipeTransientDataCheck(False)
                If FatalSolverErrorExists() Then GoTo ExitError

                SolverTransientCommon.JunctionTransientDataCheck()
                If FatalSolverErrorExists() Then GoTo ExitError

                ' The assistant runs only outside batch mode. If it reports an error, the run ends
                ' through ReturnConditions.
                If (ComponentData.GeneralPref.WaterhammerAssistantEachRun And Not BatchMode) Then
                    Call ModelData_Mod.WaterhammerAssistant(WaterhammerAssistantError, True)
                    If WaterhammerAssistantError Then GoTo ReturnConditions
                End If

                'Once the system has been setup is time to apply pipe force set
                With Pipe_Mod.ForceSetManager
                    ' Force sets are applied after the transient data checks and before
                    ' SetupModelToRun.
                    If .NumberofForceSets <> 0 Then
                        .ApplyAllForceSets()
                        .CheckForceSetsForProblems(ForceSetError, True, False, True)
                        .CheckandUpdatePipeOutputStations()
                    End If
                End With

            End If


            SetupModelToRun(True, True, True)

            ' With ErrorTrap off, a fatal error from setup does not stop the run here.
            If FatalSolverErrorExists() And ErrorTrap Then GoTo ExitError 'If a solver error exists, exit the subroutine

            ' Inside this branch the flag test always passes, so numErrorTraps = 1 is the real
            ' gate. The file is created only on the first pass, and the retry from ExitError
            ' reuses it.
            If RunSolverFlag <> runsolverEnum.runsolverGraph And numErrorTraps = 1 Then

                'Create new transient output file
                TransOutFile.CreateAndOpenFile()

                'Make sure that transient out file is ok
                If FatalSolverErrorExists Then GoTo ExitError

            End If


            'Need to do this check here as part of optimization setup, this is a necessary step before we run the solver
            'Check if multiple nodes exist in a give loop. If we run optimization, we only need to solve for one node per loop.
            'The rest of the parallel elements will be forced heads...Hence the conecpt of a separate list for optimization
            DetermineIsolatedLoops()

            'Error Trap
            SolverTransient_Mod.CheckPartialFullPipeSetup()

            If FatalSolverErrorExists Then GoTo ExitError

        Else

            ErrorFlag = False
            ClearModelStatus(True) 'this clear function is necessry to clear the status of the pipes and junctions. It only clears the status of PFA, No flow and happens in the small window when a spill test analysis is done.
            SetupModelToRun(True, False, True) 'this call just setup the model. Later in this call the PFAs the no flow devices are connected back and updated.
            If FatalSolverErrorExists() And ErrorTrap Then GoTo ExitError 'If a solver error exists, exit the subroutine

        End If


        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            CheckStatus = ChkConfig(True) 'Check model for consistency
        Else
            CheckStatus = ChkConfig(False)
        End If
        ' A status of 0 from any of these checks means failure.
        If CheckStatus = 0 Then GoTo ReturnConditions


        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            ' Time spent in the pump curve check is left out of the run time. If the check fails,
            ' the routine returns with the stopwatch stopped.
            SolverTimeElapsed.Stop()
            'Check Pump Curves
            CheckStatus = ChkPumpCurves()
            If CheckStatus = 0 Then GoTo ReturnConditions
            SolverTimeElapsed.Start()

            CheckStatus = ChkSysPress(True, False, False, False)
            If CheckStatus = 0 Then
                ' Marks that no output exists, so an earlier result is not presented for this
                ' failed run.
                OutputData.IsThereOutput = 0
                SolverError = SolverErrorEnum.NO_REF_PRESSURE_ERROR
                GoTo ReturnConditions
            End If

            CheckStatus = SolverTransientCommon.ChkSpecialReferencePressures()
            If CheckStatus = 0 Then
                OutputData.IsThereOutput = 0
                GoTo ReturnConditions
            End If

            InitialGuess(True) 'Sets the heads and internal states equal to the steady state conditions
            If FatalSolverErrorExists() Then GoTo ExitError

        Else

            InitialGuess(False)

            ' Graph-mode failures leave through ReturnConditions2. That path reports the failure
            ' and sets ErrorFlag, without closing the progress form.
            If SolverError <> SolverErrorEnum.NO_ERRORS Then GoTo ReturnConditions2

            'Check for invalid system pressure
            CheckStatus = ChkSysPress(False, ErrorFlag, True, False)
            If CheckStatus = 0 Then GoTo ReturnConditions2

        End If

        MapKnownFlows(False)
        ' An archive run loads stored results and leaves through ExitSub. It skips the solve,
        ' CleanUp and the final messages.
        If RunSolverFlag = runsolverEnum.runsolverArchive Then
            ReadArchiveDataIntoSolver()
            TransOutFile.CloseFile(False)
            GoTo ExitSub
        End If


        'Set all adjustable head junctions equal (this is how branch connections are initialized)
        'Except for junctions that connect a true branch to maniforl
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then AdjHeadsEqual()

        'Set current time step (transient time step is currently zero)
        Iteration = 0

        SolutionStage = SolutionStageEnum.SolverRunning

SolverOptimizationSetup:

        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            Solver(RunSolverFlag, ErrorFlag, IterationInfo, -1, False)

            If FatalSolverErrorExists() Or ErrorFlag Then GoTo ReturnConditions2 'If a solver error exists, exit the subroutine

        Else

            Dim TransientExists As Boolean


            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then

                ' A water hammer run needs a positive time step from pipe sectioning.
                If SectioningData.TimeStep <= 0 Then

                    Message = "The transient time step is invalid. Please resection the pipes in Analysis/Section Pipes."
                    ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SolverError = SolverErrorEnum.TRANSIENT_INPUT_ERROR

                    GoTo ExitError

                End If
            End If

            Message = "Running Steady-State Solver..."

            Solver3.AddMessageToIterateForm(Message)

            TransientExists = True

            If TransientExists Then
                Call Solver(RunSolverFlag, False, "", -1, False)
            End If

            CheckUnknowHeightJcts()

            ' Failures after the steady solve go to CleanUp rather than ExitError, so there is no
            ' retry and no error dialog from this routine. A cancel keeps the transient output
            ' file, and other fatal errors delete it.
            If SolverError = SolverErrorEnum.CANCEL_SOLVER Then

                GoTo CleanUp
            ElseIf FatalSolverErrorExists() Then
                TransOutFile.CloseAndDeleteFile()

                GoTo CleanUp

            End If

            Solver3.ReviewControlValveFailure(-1)

            ' Final pressure drops and pipe losses must be set before pump parameters and the
            ' first transient output record use them.
            CalcFinalDP(False, -1)
            CalcFinalKPipe(False, -1)

            'Set pump parameters calculated during the solution so they can be used in transient base speed/capacity curve if necessary
            SetPumpSSParams()

            ' The steady solution is written as the first record of the transient output.
            If TransientExists Then TransOutFile.WriteCurrentOutput()

            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)
        End If

        ' Only water hammer and steady MOC analyses go on to the transient solver. Graph runs stop
        ' after the steady solve.
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteadyMOC) And (RunSolverFlag <> runsolverEnum.runsolverGraph) Then

            ' While a checkpoint is active, the steady-solution and cavitation checks are skipped.
            If CheckpointIsActive = False Then
                If SolverTransientCommon.NoSolutionExists() Then
                    SolverError = SolveMod.SolverErrorEnum.NO_STEADY_SOLUTION_ERROR
                    GoTo ExitError
                End If

                If TransientControl.CavitationModel > 0 Then

                    ' With a cavitation model selected, cavitation already present in the steady
                    ' state stops the run before the transient.
                    If SolverTransient_Mod.SteadyCavitationExists Then
                        SolverError = SolveMod.SolverErrorEnum.CAVITATION_ERROR
                        GoTo ExitError
                    Else

                        ' Cleared so that a non-fatal code left from the steady solve does not
                        ' count as fatal after the control valve failure check.
                        SolverError = SolveMod.SolverErrorEnum.NO_ERRORS
                        SolverTransient_Mod.ControlValveFailureCheck()

                        If FatalSolverErrorExists Then
                            GoTo CleanUp
                        End If

                    End If
                End If
            End If

            ' Short runs are shown as, for example, "12.34 seconds"; longer ones use the
            ' elapsed-time display.
            If Exec_Time < 60 Then
                tempStr = Format(Exec_Time, "0.00") & " seconds"
            Else
                tempStr = TimeElapsedDisplay(Exec_Time)
            End If
            Message = "Steady-State runtime was " & tempStr & "..."
            Solver3.AddMessageToIterateForm(Message)

            avgtimeToCalSteadyState = Microsoft.VisualBasic.DateAndTime.Timer

            'setting estimated time to done label visible
            FORMSolutionProgress.LBL_EstimatedTimeToDone.Visible = True    'response for user what is de progress of the application
            FORMSolutionProgress.TXT_EstimatedTimeToDone.Visible = True

            'Run transient solver if a transient exists
            SolverTransient_Mod.RunSolverTransient()

            'calculations for checking the estimated time to be done
            If (SolverError = SolveMod.SolverErrorEnum.NO_ERRORS) And (TransientSolverError = SolveMod.SolverErrorEnum.NO_ERRORS) Then
                avgtimeToCalcTrans = Microsoft.VisualBasic.DateAndTime.Timer
                ' Both stamps come from Timer, which counts seconds since midnight. This
                ' difference therefore covers only the transient stage.
                Exec_Timetemp = avgtimeToCalcTrans - avgtimeToCalSteadyState

                FileIO_Mod.Read_INI_RuntimeEstimates()

                NumberOfCavitationDiskWrites = 0

                'determining the number of time points which is not known until transient solver is finished

                Select Case TransientControl.CavitationModel
                    Case 0
                        ' Weights per output section. Cavitation modelling writes and computes
                        ' more per time step than the non-cavitating case.
                        NumberOfCavitationDiskWrites = 2
                        NumberOfCavitationComputations = 12
                    Case Else
                        NumberOfCavitationDiskWrites = 4
                        NumberOfCavitationComputations = 18


                End Select


                If (SlurryMode() = slurrymodeEnum.slurrymodeSettling) Then
                    'Adding extra weight of slurry modeling which is not accounted for in the initial calculated steady state time (originally tested with configuration that is in the same journal as the possible model configuration in submittal director)
                    NumberOfCavitationDiskWrites = NumberOfCavitationDiskWrites + 3
                    NumberOfCavitationComputations = NumberOfCavitationComputations + 8 'multiplying by three is accounting for 3 separate points that must be calculated at each time step and for the each extra drift in slurry modeling vs non slurry modeling(constant speed)
                End If

                'the number of computations and write-to-disk queries can not be found until the transient solver is finished.
                'therefore, the following lines of code is the calculation for calculating the total number of necessary times that
                'transient solve must compute information and the number of times out file is being written to
                '*******************************************
                TotalNumberOfTransComputations = 0
                NumberofTransientDiskWrites = 0
                For ByPassIndex = 1 To MaxPipeIndex
                    ' A pipe with N sections has N+1 computing points.
                    TotalNumberOfTransComputations = TotalNumberOfTransComputations + PipeObj(ByPassIndex).NSections + 1
                    NumberofTransientDiskWrites = NumberofTransientDiskWrites + PipeObj(ByPassIndex).NumTransientOutputSections
                Next

                NumberofTransientDiskWrites2 = 0
                For J = 1 To MaxJctIndex
                    If JctObj(J).TransientOutput Then
                        NumberofTransientDiskWrites2 = NumberofTransientDiskWrites2 + JctObj(J).SpecificJunctionType.NumTransientOutput
                    End If
                Next
                NumberOfTimeSteps = TransientControl.TotalTimeSteps
                TotalComputations = TotalNumberOfTransComputations * NumberOfTimeSteps
                ' Only pipe output is scaled by the cavitation weight; junction output counts once
                ' per step.
                TotalDiskWrites = NumberofTransientDiskWrites * NumberOfTimeSteps * NumberOfCavitationDiskWrites + NumberofTransientDiskWrites2 * NumberOfTimeSteps
                ' Frequency is the write modulus. For example, 10 means output is written every
                ' tenth step.
                TotalDiskWrites = TotalDiskWrites / TransientControl.Frequency 'translate the write modulus into total number of writes
                ' A friction model outside these three leaves the weight at 0, so only disk writes
                ' enter the denominator.
                Select Case TransientControl.TransientFrictionModel
                    Case transientFrictionModelEnum.FixedSteady
                        TotalComputationsTimeDueToFriction = 1
                    Case transientFrictionModelEnum.TV_Simple
                        TotalComputationsTimeDueToFriction = 3 'this is estimated at 3 because the tv calculation includes the previous unsteady term which includes two summations (times) or 3 computations
                    Case transientFrictionModelEnum.TV_Brunone
                        TotalComputationsTimeDueToFriction = 3.3
                End Select

                ' This avoids dividing by zero when nothing is computed or written. The fallback
                ' 0.001 is stored instead.
                If (TotalComputations > 0) And (TotalDiskWrites > 0) Then
                    ' Seconds per weighted unit of work. Example: pipes of 10 and 20 sections give
                    ' 11 + 21 = 32 points; over 1000 steps that is 32000 computations. Four pipe
                    ' output sections with cavitation model 0 give 4*1000*2 writes, and two
                    ' junction outputs add 2*1000, for 10000; at Frequency 10 that is 1000. With
                    ' TV_Simple the denominator is 32000*3 + 0.74*1000 = 96740, so a 9.674 s
                    ' transient gives 0.0001.
                    TimeLikeNumberPerComputation = Exec_Timetemp / (TotalComputations * (TotalComputationsTimeDueToFriction) + 0.74 * TotalDiskWrites)
                Else
                    TimeLikeNumberPerComputation = 0.001
                End If

                ' Keeps a rolling window of the last 10 samples in TimePerComputation(1..10). Once
                ' the window is full, the oldest sample is shifted out.
                If NumberofTimePerComputation < 10 Then
                    NumberofTimePerComputation = NumberofTimePerComputation + 1
                    TimePerComputation(NumberofTimePerComputation) = TimeLikeNumberPerComputation
                Else
                    For J = 1 To 9
                        TimePerComputation(J) = TimePerComputation(J + 1)
                    Next
                    TimePerComputation(10) = TimeLikeNumberPerComputation
                End If
                '*****************************************
                ' The code created a number to show how fast the application is in completing a run
                'this splits up the total time into computational time and writing time, and averages it with the previous runs

                FileIO_Mod.Write_INI_RuntimeEstimates() 'only write estimated values if later analysis complete
            End If

            If ComponentData.SystemData.VariableGExists Then 'if there is no variable gravity, used the constant gravity global decleared (G)
                ' 32.17404 is standard gravity in ft/s², so a Gravity of 1.0 gives G = 32.17404.
                ' Without variable gravity, G keeps its existing value.
                G = ComponentData.SystemData.Gravity * 32.17404 'GUI showes gravity in SI units where the global value of gravity is in US units
            End If


            ' These three transient errors do not abort. They continue to CleanUp so the run's
            ' output is still closed and reported.
            If (TransientSolverError <> SolveMod.SolverErrorEnum.NO_ERRORS) Then
                If TransientSolverError = SolverErrorEnum.ARTIFICIAL_TRANSIENT_ERROR OrElse TransientSolverError = SolverErrorEnum.PAT_DECOUPLED_STEADY_STATE_ERROR Then
                ElseIf TransientSolverError = SolverErrorEnum.GAS_ACCUMULATOR_GAS_VOLUME_OUT_OF_BOUNDS Then
                Else
                    GoTo ExitError
                End If
            End If
        End If
        '-------------------------------
        'Resume Solver start here
        '-----------------------------
OptimizingEntryPoint:
        '-------------------------------

SkipToTangentAdjust:

CleanUp:

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then CommonFiles.WriteDebugLineToFile("RunSolver: Finishing up", 0, "", 1, 0, False)

        TransOutFile.CloseFile(False)

        SendFinalMessages()

        ' Results become the next initial guess only for a clean, uncancelled run with
        ' AutoTransfer set to 1.
        If SolverError = SolveMod.SolverErrorEnum.NO_ERRORS And OutputData.AutoTransfer = 1 And FORMSolutionProgress.Cancelled = False Then
            SaveResultsAsInitialGuess(False)
        End If

        CurrentOptimizationStatus = 0

        With FORMSolutionProgress.BTN_ViewOutput
            If .Enabled = True And .Visible = True Then .Focus()
        End With


        'start timer only if output has been selected
        If SolverError <> SolverErrorEnum.CANCEL_SOLVER Then


            ' Batch runs always start a 1 s timer. Interactive runs start a 5 s timer only when
            ' printer or file output is selected. A cancel starts neither.
            If BatchMode = False Then

                If OutputData.OutputToPrinter = 1 Or OutputData.OutputToFile = 1 Then

                    FORMSolutionProgress.UseTimer = True
                    FORMSolutionProgress.StartTimer(5)
                End If


            Else

                FORMSolutionProgress.UseTimer = True
                FORMSolutionProgress.StartTimer(1)


            End If

        End If

        ' This cancel keeps the output and opens the results view.
        If SolverError = SolveMod.SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT Then
            ViewResults(False, True, True, 0)
            AFTPanelXpand.ExpandAllPanels(FORMOutput.pnlTabs, False)
        End If

        GoTo ExitSub

ExitError:
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then CommonFiles.WriteDebugLineToFile("RunSolver: Error occurred, cleaning up", 0, "", 1, 0, False)

        ' Error code 9 gets exactly one retry from StartNewRun. numErrorTraps is reset to 0 on
        ' entry and counts each pass, so a second failure reaches the normal error handling below.
        If SolverError = 9 And numErrorTraps <= 1 Then

            'Calling Err.Clear() clears the current error
            Err.Clear()
            FORMMDI.MNU_ViewExtended(False)
            GoTo StartNewRun
        End If


        ' On error the transient output file is removed and the resume status is cleared.
        TransOutFile.CloseAndDeleteFile()
        CurrentOptimizationStatus = 0

        ' No error dialog is shown for a cancel, an optimization or GSC setup error, or a detected
        ' supersonic flow. The transient output file is still deleted above in those cases.
        If Not (SolverError <> SolverErrorEnum.CANCEL_SOLVER AndAlso SolverError <> SolverErrorEnum.OPTIMIZATION_SETUP_ERROR AndAlso SolverError <> SolverErrorEnum.GSC_SETUP_ERROR) OrElse TransientSolverError = SolverErrorEnum.GASTRAN_SUPERSONIC_FLOW_DETECTION Then
            ShowErrorMessage = False
        Else
            ShowErrorMessage = True
        End If

        If ShowErrorMessage Then

            If SolverTimeElapsed Is Nothing Then
                Exec_Time = 0
            Else
                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)
            End If

            Message = "Error occurred while running Solver." & vbCrLf & GetErrorMessage(SolverError)

            If Not BatchMode Then
                ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Information, , HelpSource.HelpEnum.SolverErrors)

                Message = "Error occurred running solver. " & GetErrorMessage(SolverError)

                Solver3.AddMessageToIterateForm(Message)

                FORMSolutionProgress.Text = "Error"
                FORMSolutionProgress.BTN_Pause.Enabled = False

                System.Windows.Forms.Application.DoEvents()
            Else
                FORMSolutionProgress.Close()
            End If

        End If

ExitSub:
        Exit Sub
ReturnConditions:

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then CommonFiles.WriteDebugLineToFile("RunSolver: Exiting", 0, "", 1, 0, False)

        CurrentOptimizationStatus = 0

        'Calling Err.Clear() clears the current error
        Err.Clear()

        ' ReturnConditions is also reached on early checks that set no error code, such as a
        ' failed configuration check. Forcing GENERAL_ERROR makes sure callers never see NO_ERRORS
        ' after such an exit.
        If SolverError = SolverErrorEnum.NO_ERRORS Then SolverError = SolverErrorEnum.GENERAL_ERROR

        'This code added to clear the solution progress while the quit
        'transient proposition exists
        If FORMSolutionProgress Is Nothing Then
            'Do Nothing
        Else
            ' The progress form is closed and released, so later code must not assume it exists
            ' after this path.
            FORMSolutionProgress.Close()
            FORMSolutionProgress = Nothing
        End If

        TransOutFile.CloseAndDeleteFile()
        Exit Sub

ReturnConditions2:

        Message = "Error occurred while running Solver." & IterationInfo & vbCrLf & GetErrorMessage(SolverError)

        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' ErrorFlag is set only on this graph-mode failure path or by the graph solve itself.
        ErrorFlag = True

    End Sub


    ' Checks for steady to transient inconsistencies that are known to cause input value errors and shows the user the inconsistencies
    ' encountered. The following issues are considered:
    ' Junctions that have been changed from a fixed flow configuration to a fixed pressure configuration in Steady and have not
    '  been appropriately updated in Transient input.
    Private Sub SteadyTransientConsistent()
        Dim Numerrors As Integer
        Dim J As Integer
        Dim ErrStr As String
        Dim errMSG As General_Info_Form

        errMSG = New General_Info_Form
        Numerrors = 0
        For J = 1 To MaxJctIndex
            With JctObj(J)
                ' Junctions are checked when they have transient data or when JctType is 2.
                If .TransientDataExists() Or .JctType = 2 Then
                    ' Junctions whose system curve is fixed flow are exempt from this check.
                    If Not .SpecificJunctionType.SteadyTransientConsistent(JctObj(J), ErrStr, True) _
                        And Not .SystemCurveIsFixedFlow Then
                        If Numerrors = 0 Then
                            errMSG.Text = "Inconsistent Input"
                            errMSG.LBL_Header.Text = "Inconsistencies exist between steady-state and initial transient input:"
                        End If
                        Numerrors = Numerrors + 1
                        ' A blank line separates the entries after the first.
                        If Numerrors > 1 Then errMSG.LST_Info.AFTListAdd(" ", -1)
                        AddStringArrayToListBox(errMSG.LST_Info, "Junction " & _
                                .NumberAndName(False, 1, True) & " - " & ErrStr, False)
                    End If
                End If
            End With
        Next J
        ' In batch mode the list is written to the batch log and BatchFileError is set instead of
        ' showing a dialog.
        If Numerrors > 0 Then
            If Not BatchMode Then
                errMSG.ShowData(0, 0, True)
                errMSG.ShowDialog()
            Else
                errMSG.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
            ' The caller checks FatalSolverErrorExists right after this routine and stops on this
            ' error.
            SolverError = SolverErrorEnum.INCONSISTENT_TRANSIENT_ERROR
        End If
    End Sub


End Module

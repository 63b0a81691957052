Option Compare Text
Imports AFT
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Text
Imports EgisModule
Imports DevExpress.ClipboardSource.SpreadsheetML
Imports System.Threading
Imports DevExpress.Office.History
Imports DevExpress.Charts.Native
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.Pdf.Native.DocumentWriter
Imports System.Reflection
Imports DevExpress.Pdf.Native.ContextExport
Imports DevExpress.XtraRichEdit.Utils

Partial Module SolverTransient_Mod


    'An array for the static pressures at all sections in all pipes.
    'Used for the new integration with PF.  Added 09/16/2011

    ''' <summary>
    ''' Runs the whole transient: validate the model, set up step zero or resume from a checkpoint,
    ''' step through time, then write the summary output and restore settings. On any early exit the
    ''' lines after the loop are skipped.
    ''' </summary>
    Friend Sub RunSolverTransient_Internal()
        ' Clears any halting error left from an earlier run before this run's checks set it.
        SolverTransientCommon.HaltingTransientError = SolveMod.SolverErrorEnum.NO_ERRORS 'set to no error
        LongRuntimeChecks = SolverTransientCommon.CheckModelForCommonSourcesOfLongRuntime()
        ConnectorLinks = IdentifyConnectorLinks()
        If Not CheckAllowedConnectorLinks(ConnectorLinks) Then
            Dim frmInfo As New General_Info_Form
            frmInfo.Text = "Zero-Length Connector Issues"
            frmInfo.LBL_Header.Text = "Zero-Length Connector configurations that are Not allowed for transient simulation exist: "
            frmInfo.HelpTopic = HelpSource.HelpEnum.ZeroLengthConnectorRestrictions
            For Each ConnLink In ConnectorLinks
                Dim CurrMessage As String
                For Each CurrMessage In ConnLink.ProblemMessages
                    AddStringArrayToListBox(frmInfo.LST_Info, CurrMessage, True)
                Next
            Next
            If Not BatchMode Then
                frmInfo.ShowData(0, 0, True)
                frmInfo.ShowDialog()
            Else
                frmInfo.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
            ' Each validation failure deletes the partly opened output file, so no empty or
            ' partial OUT file is left behind.
            SolveMod.SolverError = SolveMod.SolverErrorEnum.TRANSIENT_INVALID_JUNCTION_CONNECTOR_LINKS
            TransOutFile.CloseAndDeleteFile()
            Exit Sub
        ElseIf PumpAsTurbineDecoupledInSteadyState() Then
            SolveMod.SolverError = SolveMod.SolverErrorEnum.PAT_DECOUPLED_STEADY_STATE_ERROR
            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.PAT_DECOUPLED_STEADY_STATE_ERROR
            TransOutFile.CloseAndDeleteFile()
            Exit Sub
        ElseIf Not (InfinitePipeValidCheck()) Then
            SolveMod.SolverError = SolveMod.SolverErrorEnum.INFINITE_PIPE_ERROR
            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.INFINITE_PIPE_ERROR
            TransOutFile.CloseAndDeleteFile()
            Exit Sub
        End If


        'Turn off AutoSave when running the Transient Solver.
        UserAutoSaveSetting = (GeneralPref.AutoSave <> 0)
        GeneralPref.AutoSave = 0
        ' A read-only scenario used through the PF integration never creates checkpoints.
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = System.Convert.ToInt16(True) Then
            CheckpointDisable = True
        Else
            CheckpointDisable = False
        End If


        PipeAndSections = New PipeAndSectionTable
        Dim TimeStepPipeInfo() = PipeAndSections.ToString.Split(Chr(13))

        If UseThreads = True Then
            AddMessageToIterateForm("")
            AddMessageToIterateForm("Using multi-threading")
        Else
            AddMessageToIterateForm("")
            AddMessageToIterateForm("Multi-threading not used")
        End If

        'Set timer to keep track of elapsed time
        SolverTimeElapsed.Restart()

        PSI = TransientControl.PSI
        ' A weighting outside 0..1 is replaced with 0.5.
        If PSI < 0 Or PSI > 1 Then
            PSI = 0.5
        End If

        If GlobalDeclarations.CheckpointIsActive = True Then
            AddMessageToIterateForm("Continuing transient simulation from checkpoint...")
            MessageManager.addMessage(MessageMgr.messageTypeEnum.TransientSolverSetupDone, New List(Of String)(), -1, False)
        Else
            AddMessageToIterateForm("Steady-State converged...")
            ClearTransientMessagesByTime()
            'Clear the transient run time errors. If there are any, the errors are flagged 
            'in the iterator. If unflagged the run continues.
            ClearSavedErrorMessages()

        End If

        AddMessageToIterateForm("")
        AddMessageToIterateForm("Setting up transient parameters...")

        If FORMSolutionProgress.FRM_Transient.Enabled = False Then
            FORMSolutionProgress.FRM_Transient.Enabled = True
        End If

        Application.DoEvents()

        SolutionStage = SolutionStageEnum.TransientRunning


        ' Rounded to the nearest step count. For example, (10 s - 0 s) / 0.01 s gives 1000 steps.
        TransientControl.TotalTimeSteps = CommonNumbers.NearLong((TransientControl.StopTimeSeconds - _
            TransientControl.StartTimeSeconds) / SectioningData.TimeStep, False)

        SetupTransientInput(True)

        'Total time steps may need to be adjusted if the transient run is continuing from a checkpoint
        Dim CheckpointStartTimestep As Long
        Dim CheckpointLastTimeStep As Long
        'If it is a different control variables value, the time step needs to be adjusted
        If CheckpointIsActive Then
            ' The checkpoint holds the last completed step, so the run resumes at the step after
            ' it. This value is read before Load is called.
            CheckpointStartTimestep = GlobalDeclarations.Checkpoint.AnalysisData.CurrentStep + 1
            GlobalDeclarations.Checkpoint.Load()
            'We saved the stop time the user wanted when the checkpoint was loaded into Checkpoint.AnalysisData.x,
            'but if the control variable isn't the same as when the checkpoint was saved, we may not be going that far.
            'This will adjust the writes in the OUT file in that case to avoid appending a bunch of erroneous lines.
            If CheckpointAppendMode Then
                ' In append mode the last step is counted from the transient start, because the
                ' resumed steps add to the existing OUT file. For example, stop 20 s, start 0 s
                ' and a 0.01 s step give Floor(2000) = 2000. Floor drops a partial final step.
                CheckpointLastTimeStep = Math.Floor(
                    (CheckpointStopTimeSeconds - TransientControl.StartTimeSeconds) /
                    TransientControl.TimeStepSeconds)
                TransOutFile.SetupForCheckpointContinuation()
            Else
                ' Otherwise the remaining time is counted from the checkpoint time. For example,
                ' saved step 500 resumes at 501; a checkpoint time of 5 s, a stop time of 10 s and
                ' a 0.01 s step give 501 + 500 - 1 = 1000.
                CheckpointLastTimeStep =
                   CheckpointStartTimestep + Math.Floor(
                       (CheckpointStopTimeSeconds - GlobalDeclarations.Checkpoint.AnalysisData.CurrentTime) /
                       TransientControl.TimeStepSeconds) - 1
                TransOutFile.WriteTransWHOutput()
            End If

        Else
            CheckpointStartTimestep = 1
            CheckpointLastTimeStep = TransientControl.TotalTimeSteps
        End If


        ' Gas accumulator setup failures found during input setup stop the run before step zero.
        If TransientSolverError = SolveMod.SolverErrorEnum.GAS_ACCUMULATOR_INITIAL_LIQUID_HEIGHT_CONVERGENCE_ERROR Then
            Exit Sub
        ElseIf GasAccumulatorsGasVolumeIsOutOfBounds() Then
            TransientSolverError = SolveMod.SolverErrorEnum.GAS_ACCUMULATOR_GAS_VOLUME_OUT_OF_BOUNDS
            Exit Sub
        End If

        If CheckpointIsActive = False Then
            ' Event pipes are only checked on a fresh run. A run resumed from a checkpoint skips
            ' this check.
            If Solver3.CheckEventPipes() = False Then
                SolveMod.SolverError = SolveMod.SolverErrorEnum.TRANSIENT_INPUT_ERROR
                Exit Sub
            End If
        End If

        'Save off the steady state "original" SSL out values in case
        'a steady state will be run again via DBV's and needs to use 
        'the original steady state values for the SSL out variables.
        'Moved up from their previous location further down prior to the 
        'start of the implementation of the transient solver main loop since
        'it does not need to be done within the loop itself.
        If IsSettlingSlurryMode() Then
            ' The SSL out values are saved here and restored after the loop.
            For PipeID = 1 To MaxPipeIndex
                PipeObj(PipeID).SaveRestoreSSLOutVariables(False)
            Next
        End If


        If Not (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And _
            ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = System.Convert.ToInt16(True)) Then
            'Display Transient Solver status message
            'to the solution progress form iterate message.
            AddMessageToIterateForm("Running Transient Solver...")
        End If
        'This defines how often the iterate form will be updated
        Dim IterateUpdateFrequency As Long


        If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation And BatchMode = True Then
            AddMessageToIterateForm("Running auto vary cycle time - maximum cycle time is: " _
                                    & FormattedNumber(AutoVaryValveSearchMaxTime_ms, AutoVaryValveSearchMaxTime_ms, AutoVaryValveSearchMaxTime_ms, 4) & " milliseconds...")
            AddMessageToIterateForm("Running auto vary cycle time - current cycle time is: " _
                                    & FormattedNumber(AutoVaryCurrentCycleTime_ms, AutoVaryCurrentCycleTime_ms, AutoVaryCurrentCycleTime_ms, 4) & " milliseconds...")
        End If


        FORMSolutionProgress.Text = "Running Transient..."
        Application.DoEvents()
        If SystemData.VariableGExists Then SystemData.StartIndex = 1

        'Previously, if running from checkpoint, it didn't set the fields 
        'related to current step and such.  That is definitely necessary.
        If Not CheckpointIsActive Then
            'Moved to prior to start of the transient solver.  When flow splitters and
            'combiners are setup, they need to have their segment flow form the transient
            ' input file initialized and the step zero flow split only by inertia
            'calculated for initial acceleration to avoid expense step zero start up.
            For i = 1 To NumberOfComponentTypes(JctTypeIndex.WyeTee) 'Seperated Flow Split junctions (new combiner & splitters - II)
                JctTeeWye(i).JTeeWye.InitializeFlowSplitParams(True)
            Next
            UpdateAllPipesAndJcts(0, 0.0)
            ' This step-zero solve is used only for the artificial transient check. The input
            ' setup and step-zero update are then repeated before any output is written.
            SolverTransient(TransientStartTimeSeconds, 0)
            If ArtificialTransientExists() Then
                AddMessageToIterateForm("")
                AddMessageToIterateForm("Warning - Artificial transients exist...")
                If TransientControl.StopOnArtificialTransient Then
                    TransientSolverError = SolveMod.SolverErrorEnum.ARTIFICIAL_TRANSIENT_ERROR
                    TransOutFile.CloseAndDeleteFile()
                    Exit Sub
                End If
            End If
            SetupTransientInput(True)
            UpdateAllPipesAndJcts(0, 0.0)

            If SSLEnabled Then
                TransientPipeVsmWarningChecks(0)
            End If

            If DebugOutput Then dbgOutputClip(0, True, True)
            If DebugDetails Then dbgDetailClip(0, True, True)
            If Not (TransientSolverError = SolveMod.SolverErrorEnum.NO_ERRORS) Then
                Exit Sub
            End If
            'Force set output values is equal to zero at this point
            CalcForceOutputValuesForCurrentTimeStep(CurrentStep, CurrentTime)

            ' In PF use, step zero is written to the output file by PF, not here.
            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And _
                ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = System.Convert.ToInt16(True) Then
                'PF will write these values to the transient output file.
            Else
                TransOutFile.WriteTransWHOutput()
            End If
            WriteCount = 0
        Else
            ' When resuming, the components are initialised at the resume step instead of step
            ' zero, and the step-zero solve and write are skipped.
            UpdateAllPipesAndJcts(CheckpointStartTimestep, 0.0) 'used for initialization if running from checkpoint
            ' Keeps output writes on the same steps as a run that never stopped. For example,
            ' Frequency 10 and a resume at step 505 give (504 Mod 10) = 4, so the next write lands
            ' on step 510.
            WriteCount = ((CheckpointStartTimestep - 1) Mod TransientControl.Frequency)
        End If

        Dim TransientOutFrequency As Long
        Dim TransientRunCount As Long
        Dim IterateUpdateCounter As Long
        TransientRunCount = 0
        IterateUpdateCounter = 0
        SetupOutputFrequencies(TransientOutFrequency, IterateUpdateFrequency)

        ' Events at the start time are only applied when the run starts at step 1 or earlier, so a
        ' resumed run does not apply them again.
        If EventsExist = True And (CheckpointStartTimestep <= 1) Then
            UpdateEvents(TransientStartTimeSeconds)
        End If

        'The following single line of code providing determination of whether to call 
        'the PFA integration subroutine that runs the transient solver is introduced on 06/09/2011.
        Dim ExecuteResult As Boolean = False

        If (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And _
            ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = System.Convert.ToInt16(True)) Then
            ' In PF use the stepping happens inside PF. Afterwards the max and min values go back
            ' to step zero and the elapsed timer restarts, so the PF time is not counted in the
            ' estimates below.
            ExecuteResult = RunPFASolverTransient_Impulse()

            If ExecuteResult = True Then
                TransientRunCount = 0
                If SolveMod.CancelSolver() = -1 Then
                    RunSolverTransient_Cancelled()
                    Exit Sub
                End If
            End If

            'The only thing left after moving the StaticPressures items and the transient write and iterator calls 
            'should be just this one line of code. The calling of the StaticPressures is needed to gather the pressures
            'from the beginning of the transient run until the input stop time is achieved even though it is stepping
            'within PF.
            TransOutFile.WriteTransWHOutput()

            'Added as SolverTransient no longer resets at step zero.
            'Moved, part by part, into RunSolverTransient.
            For PipeID = 1 To MaxPipeIndex
                PipeObj(PipeID).ResetMaxMinToStepZero()
            Next

            SolverTimeElapsed.Restart()
        End If


        'Runs TRANSIENT SOLVER for each time step
        FORMSolutionProgress.TXT_EstimatedTimeToDone.Text = "Calculating..."
        Const LongRunWarningThreshold As Double = 300 'Runtime in seconds to show on-screen longruntime reporting message
        Const LongRunOfferCheckpointThreshold As Double = 1200 'Runtime in seconds to show fly-out offering to
        'use a checkpoint next time

        Dim timeRemainingBeforeMinor = New TimeRemainingEstimator(CheckpointLastTimeStep - CheckpointStartTimestep,
                                                                           1.0, 60, 5)
        timeRemainingBeforeMinor.RestartTimers()

        ' This flag stays False in this routine, so the state snapshot blocks run only if it is
        ' changed here.
        Dim PeriodicComponentStateCheck = False
        Dim InitialComponentStates As New Dictionary (Of string, DevExpress.XtraRichEdit.Utils.SortedList (Of System.Tuple(Of string, object)))()

        If PeriodicComponentStateCheck Then
            For CurrentComponentCounter=1 To MaxPipeIndex
                InitialComponentStates.Add("P" + CurrentComponentCounter.ToString, 
                    CodeBase.SolverTransientCommon.DbgGetFieldDictionary (CodeBase.GlobalDeclarations.PipeObj(CurrentComponentCounter), New HashSet(Of Object), 0))
            Next
            For CurrentComponentCounter=1 To MaxJctIndex
                InitialComponentStates.Add("J" + CurrentComponentCounter.ToString, 
                    CodeBase.SolverTransientCommon.DbgGetFieldDictionary (CodeBase.GlobalDeclarations.JctObj(CurrentComponentCounter), New HashSet(Of Object), 0))
            Next

            InitialComponentStates.Add("SolvTran",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.SolverTransient_Mod"))
            InitialComponentStates.Add("Solver",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.SolveMod"))
            InitialComponentStates.Add("GlobalDec",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.GlobalDeclarations"))
            If CheckpointIsactive Then
               CodeBase.SolverTransientCommon.DbgAfterCheckpoint = InitialComponentStates
            End If
        End If

        Dim PauseStepsForCheckpointWrite As Integer
        ' An enum option compared to Nothing tests for the enum's zero value, so both the zero
        ' value and OnError enable this checkpoint.
        If TransientControl.CheckpointCreateAtTimeOpt = Nothing OrElse
            TransientControl.CheckpointCreateAtTimeOpt = CheckpointDiagFreq.OnError Then
            Dim CheckpointTimeSeconds As Single = Units_Mod.Convert_To_seconds(
                        TransientControl.CheckpointSpecifiedTimeUnits) * TransientControl.CheckpointSpecifiedTime
            ' This is the loop step whose time matches the requested checkpoint time. For example,
            ' 5 s, a start of 0 s, a 0.01 s step and a start step of 1 give 1 + 500 - 1 = 500. If
            ' the option is not selected, the value stays 0 and is only compared under that same
            ' option.
            PauseStepsForCheckpointWrite = CheckpointStartTimestep + Math.Floor(
                        (CheckpointTimeSeconds -
                         TransientStartTimeSeconds) / deltaTimeSingleStep) - 1
        End If

        ' Clears checkpoints cached by an earlier run so they cannot be written with this run's
        ' results.
        CodeBase.SolverTransientCommon.CheckpointCache.Clear()
        CodeBase.SolverTransientCommon.CheckpointFinalStepsCache.Clear()
        CodeBase.SolverTransientCommon.CheckpointStepsCached.Clear()

        ' Until the first write, the run start counts as the last point written.
        SolverTransientCommon.LastTimeWritten = TransientStartTimeSeconds
        SolverTransientCommon.LastStepWritten = CheckpointStartTimestep

        Dim StaticPhead As Single

        For CurrentStep = CheckpointStartTimestep To CheckpointLastTimeStep

            'Set "Current Time" as a global
            CurrentTime = TransientStartTimeSeconds + CurrentStep * DeltaTimeSingleStep

            WriteCount = WriteCount + 1
            TransientRunCount = TransientRunCount + 1 'This is the counter that is reset everytime the code enters the PFA calling code.
            IterateUpdateCounter = IterateUpdateCounter + 1 'sort of redundant to have both, but need original for code below.

            If SystemData.VariableGExists Then
                SolveMod.G = SystemData.VariableGTable.GetInterpolatedValue(CurrentTime, 1, True, False, SystemData.StartIndex) * 32.17404   ' US Units
            End If


            SolverTransient(CurrentTime, CurrentStep)

            If DebugDetails Then dbgDetailClip(CurrentTime, True, False)

            CalcForceOutputValuesForCurrentTimeStep(CurrentStep, CurrentTime)

            'Update partially full properties if necessary
            If PipesSupportPartiallyFull Then
                For i = 1 To MaxPipeIndex
                    With PipeObj(i)
                        ' Step zero is never updated here, even when a checkpoint starts the loop
                        ' at step 0.
                        If .SupportsPartiallyFull And CurrentStep > 0 Then
                            .UpdatePartiallyFullPipe(DeltaTime, CurrentTime)
                        End If
                    End With
                Next
            End If


            'Update max and min values for each time step.
            UpdateMaxMin(CurrentTime)


            If SSLEnabled Then
                TransientPipeVsmWarningChecks(CurrentStep)
            End If

            If EventsExist = True Then
                UpdateEvents(CurrentTime)
            End If

            ' A write happens every Frequency steps. For example, Frequency 10 writes at steps 10,
            ' 20, 30 on a fresh run.
            If WriteCount >= TransientControl.Frequency Then
                TransOutFile.WriteTransWHOutput()
                SolverTransientCommon.LastTimeWritten = CurrentTime
                SolverTransientCommon.LastStepWritten = CurrentStep
                WriteCount = 0

                'Save off the static pressure for each time step in PF only.
                'Published as new integration with PF.  Added 09/16/2011.
                If (FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse And _
                    ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag = System.Convert.ToInt16(True)) Then

                    'Ensures that the static pressure output for all pipes for individual time steps
                    'is current.
                    If CurrentStep = CheckpointStartTimestep Then
                        StaticPressureOfAllSectionsAcrossAllTime.Clear()
                    End If

                    ' Both working lists are cleared and refilled at each write, so copies are
                    ' stored. Each entry in the outer list then keeps its own time step's values.
                    StaticPressuresOfAllPipesSections.Clear()
                    For PipeID = 1 To MaxPipeIndex
                        StaticPressuresOf1PipesSections.Clear()
                        With PipeObj(PipeID)
                            For i = 0 To .NSections
                                ' Static head is stagnation head minus AP times flow squared. When
                                ' vp(1) is positive, it is used as the lowest value reported.
                                StaticPhead = .PStagSecNew(i) - .AP * .FlowSecNew(i) ^ 2
                                If .vp(1) > 0 Then 'Bound the reported pressure in case of PF Use.
                                    If StaticPhead < .vp(1) Then StaticPhead = .vp(1)
                                End If
                                StaticPressuresOf1PipesSections.Add(CSng(StaticPhead))
                            Next
                        End With
                        Dim StaticPressureList As New List(Of Single)(StaticPressuresOf1PipesSections) 'Adding a new object into the list
                        StaticPressuresOfAllPipesSections.Add(StaticPressureList) 'so it will not be overwritten later (was causing PF errors)
                    Next
                    Dim StaticPressurelist2 As New List(Of List(Of Single))(StaticPressuresOfAllPipesSections)
                    StaticPressureOfAllSectionsAcrossAllTime.Add(StaticPressurelist2)
                End If

            End If

            DesignAlertMgr.CheckDAHitStatus(CurrentStep)


            If IterateUpdateCounter >= IterateUpdateFrequency Or CurrentStep = CheckpointLastTimeStep Then
                ' Percent done is measured against the last step number, not the number of steps
                ' in this run. For example, step 250 of 1000 shows 25, and a run resumed at 501
                ' starts near 50.
                UpdateFormIterateTimeStep(Math.Floor((CurrentStep / CheckpointLastTimeStep) * 100))
                IterateUpdateCounter = 0
            End If


            If timeRemainingBeforeMinor.PeriodicUpdate(CurrentStep) Then
                'This code can do an estimate before a single detailed step is ever run.
                If timeRemainingBeforeMinor.EstimateIsReady Then
                    FORMSolutionProgress.TXT_EstimatedTimeToDone.Text = timeRemainingBeforeMinor.EstimatedTimeRemainingFormatted
                    ' Above 300 s estimated total the slow-run icon is shown. Above 1200 s the
                    ' checkpoint offer appears as well.
                    If (timeRemainingBeforeMinor.EstimatedTotalSeconds > LongRunWarningThreshold) Then
                        FORMSolutionProgress.IMG_SlowRunWarning.visible = True
                        If (timeRemainingBeforeMinor.EstimatedTotalSeconds > LongRunOfferCheckpointThreshold) Then
                            FORMSolutionProgress.ShowLongRuntimeFlyout()
                        End If
                    End If
                    ' A step rate below half the initial rate also marks the run as slow and flags
                    ' heavier calculations for the long-run checks.
                    If (timeRemainingBeforeMinor.CurrentOverInitialRate < 0.5) Then
                        FORMSolutionProgress.IMG_SlowRunWarning.visible = True
                        LongRuntimeChecks.MoreTimeConsumingCalculations = True
                    End If
                End If
                Application.DoEvents()
                ' When the user cancels and keeps the output, an end-of-run checkpoint is cached
                ' if requested, and the OUT file is cut back to the current step.
                If SolveMod.CancelSolver() = -1 Then
                    If SolveMod.SolverError = SolveMod.SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT Then
                        If TransientControl.CheckpointWriteAtEndOfRun Then
                            SolverTransientCommon.AddCheckpointToCache(CheckpointDiagFreq.Always)
                        End If
                        FileIO_Mod.TruncateOUTFileToCurrentTimeStep()
                    End If
                    RunSolverTransient_Cancelled()
                    Exit Sub
                End If
            End If
            If TransientRunCount >= TransientOutFrequency Then
                ' The timers are paused during this cancel check, so the time spent in it is not
                ' counted in the estimate.
                timeRemainingBeforeMinor.PauseTimers()
                If (CancelSolver() = -1) Then
                    If (SolveMod.SolverError = SolveMod.SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT) Then
                        If TransientControl.CheckpointWriteAtEndOfRun Then
                            SolverTransientCommon.AddCheckpointToCache(CheckpointDiagFreq.Always)
                        End If
                        FileIO_Mod.TruncateOUTFileToCurrentTimeStep()
                    End If
                    RunSolverTransient_Cancelled()
                    Exit Sub
                End If
                TransientRunCount = 0
                timeRemainingBeforeMinor.ResumeTimers()
            End If

            If DebugOutput Then dbgOutputClip(CurrentTime, True, False)

            ' Checked after the debug output so the failing step still appears in the debug clip.
            If Not (TransientSolverError = SolveMod.SolverErrorEnum.NO_ERRORS) Then
                Exit Sub
            End If

            'Insert a per-batch-run point for requesting and automatic creating true
            'checkpoint file if this mode is enabled, then halting out run
            If GlobalDeclarations.BatchMode AndAlso
                SolveMod.BatchFlagDebugCreateCheckpointFiles AndAlso CurrentStep = Math.Floor(CheckpointLastTimeStep / 2) Then
                Dim CP = New Checkpoint()
                CP.Generate()
                Checkpoint.WriteCheckpointFile(CP)
                FileIO_Mod.TruncateOUTFileToCurrentTimeStep()
                SolveMod.SolverError = SolveMod.SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT
                'Reset this setting since if we got here, it prints an error message about having a .OUT file but not a checkpoint if it is on
                GeneralPref.AutoSave = CInt(UserAutoSaveSetting)
                Exit Sub
            End If
            'Cache a checkpoint for final steps in case we need them (i.e. we have cancelled the run)
            If (TransientControl.CheckpointCreateForFinalStepsOpt = Nothing) OrElse (TransientControl.CheckpointCreateForFinalStepsOpt = CheckpointDiagFreq.OnError) Then
                ' The final-steps cache is refilled every step, so a cancel can still save the
                ' most recent steps.
                SolverTransientCommon.AddCheckpointToFinalStepsCache(TransientControl.CheckpointCreateForFinalStepsOpt)
            End If
            'Userdefined or Solver option (default) are the only way to change this... So if the step is defined

            If (TransientControl.CheckpointCreateAtPeriodicStepOpt = Nothing OrElse
                TransientControl.CheckpointCreateAtPeriodicStepOpt = CheckpointDiagFreq.OnError) AndAlso
                ((CurrentStep >= 0) AndAlso ((currentStep - CheckpointStartTimestep + 1) Mod TransientControl.CheckpointSpecifiedStepInterval = 0)) Then
                CodeBase.SolverTransientCommon.AddCheckpointToCache(TransientControl.CheckpointCreateAtPeriodicStepOpt)
            End If
            If (TransientControl.CheckpointCreateAtStepOpt = Nothing OrElse
                TransientControl.CheckpointCreateAtStepOpt = CheckpointDiagFreq.OnError) AndAlso CurrentStep = TransientControl.CheckpointSpecifiedStep Then
                CodeBase.SolverTransientCommon.AddCheckpointToCache(TransientControl.CheckpointCreateAtStepOpt)
            End If
            If (TransientControl.CheckpointCreateAtTimeOpt = Nothing OrElse
                TransientControl.CheckpointCreateAtTimeOpt = CheckpointDiagFreq.OnError) AndAlso
                CurrentStep = PauseStepsForCheckpointWrite Then
                CodeBase.SolverTransientCommon.AddCheckpointToCache(TransientControl.CheckpointCreateAtTimeOpt)
            End If


            ' The end-of-run checkpoint is cached on the last step, before the final component
            ' update below.
            If TransientControl.CheckpointWriteAtEndOfRun AndAlso currentStep =  CheckpointLastTimeStep Then
                 CodeBase.SolverTransientCommon.AddCheckpointToCache( CheckpointDiagFreq.Always)
            End If

            ' Runs last in each step, after output, cancel checks and checkpoint caching.
            UpdateAllPipesAndJcts(CurrentStep, CurrentTime)

        Next

        If PeriodicComponentStateCheck Then
            CodeBase.SolverTransientCommon.DbgIsSimpleTypeCache.Clear()
            Dim FinalComponentStates As New Dictionary (Of string, DevExpress.XtraRichEdit.Utils.SortedList (Of System.Tuple(Of string, object)))()
            For CurrentComponentCounter=1 To MaxPipeIndex
               FinalComponentStates.Add("P" + CurrentComponentCounter.ToString, 
                    CodeBase.SolverTransientCommon.DbgGetFieldDictionary (CodeBase.GlobalDeclarations.PipeObj(CurrentComponentCounter), New HashSet(Of Object), 0))
            Next
            For CurrentComponentCounter=1 To MaxJctIndex
                 FinalComponentStates.Add("J" + CurrentComponentCounter.ToString, 
                    CodeBase.SolverTransientCommon.DbgGetFieldDictionary (CodeBase.GlobalDeclarations.JctObj(CurrentComponentCounter), New HashSet(Of Object), 0))
            Next

            FinalComponentStates.Add("SolvTran",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.SolverTransient_Mod"))
            FinalComponentStates.Add("Solver",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.SolveMod"))
            FinalComponentStates.Add("GlobalDec",
                CodeBase.SolverTransientCommon.DbgGetModuleFieldDictionary("CodeBase.GlobalDeclarations"))
            'Create a baseline for a checkpointed run comparisons to base run
            If CheckpointIsActive = False Then
                CodeBase.SolverTransientCommon.DbgPriorToCheckpoint = FinalComponentStates
            End If

            'Compare the same run with an initial checkpoint used. Ensure values are same at nth timestep
            For Each currentModuleCacheEntry in SolverTransientCommon.DbgAfterCheckpoint
                For CurrentComponentNumber = 0 To (currentModuleCacheEntry.Value.Count - 1)
                    Dim priorValue = CodeBase.SolverTransientCommon.DbgPriorToCheckpoint(currentModuleCacheEntry.Key).Item(CurrentComponentNumber).Item2
                    Dim afterValue = currentModuleCacheEntry.Value.Item(CurrentComponentNumber).Item2
                    If Not (priorValue Is Nothing OrElse afterValue Is Nothing) AndAlso priorValue <> afterValue Then
                    End If
                Next
            Next
        End If


        '----------------------------------------------------------------------------------------------------------------------------
        'Output step
        FORMSolutionProgress.TXT_EstimatedTimeToDone.Text = "0.0"
        ' Force calculations are finished before the summary sections that report them are
        ' written.
        FinalizeAllForceCalcs()
        TransOutFile.WriteWHSummaryOutput()
        TransOutFile.WriteWHDesignAlertStatus()
        TransOutFile.WriteForceSetInfo()

        'Record Execution time
        Trans_Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)
        If DebugSummary Then dbgSummaryClip(True)

        'Reset AutoSave to original setting.
        GeneralPref.AutoSave = CInt(UserAutoSaveSetting)

        If Not UseOutputFileOnly Then TransOutFile.CloseFile(False)
        If IsSettlingSlurryMode() Then
            'Restore the original steady state SSL out values in case
            'a steady state will be run again via DBV's and needs to use 
            'the original steady state values for the SSL out variables.
            For PipeID = 1 To MaxPipeIndex
                PipeObj(PipeID).SaveRestoreSSLOutVariables(True)
            Next
        End If

        'Reset the solver special condition of PAT and reverse valve pumps
        'to the special condition of the component.
        For JctID = 1 To GlobalDeclarations.MaxJctIndex
            Select Case GlobalDeclarations.JctObj(JctID).JctType
                Case JctTypeIndex.CV_PUMP_PAT
                    GlobalDeclarations.JctObj(JctID).SpecialConditionSolver =
                                GlobalDeclarations.JctObj(JctID).SpecialCondition
                Case JctTypeIndex.VALVE_PUMP_REV
                    Select Case GlobalDeclarations.JctObj(JctID).JPump.ControlType
                        Case JPump_Cls.PumpControlTypes.SteadyState
                            GlobalDeclarations.JctObj(JctID).SpecialConditionSolver =
                                GlobalDeclarations.JctObj(JctID).SpecialCondition
                        Case JPump_Cls.PumpControlTypes.ParameterOnly, JPump_Cls.PumpControlTypes.AngRate
                            GlobalDeclarations.JctObj(JctID).SpecialConditionSolver =
                                GlobalDeclarations.JctObj(JctID).SpecialCondition
                    End Select
            End Select
        Next

    End Sub


End Module

' Runs a list of project files, scenarios or automatic-variation valve sweeps through the solver
' one entry at a time, logging each entry's outcome into the shared BatchErrorArray through
' Solver3.AddStringToBatchErrorArray and then showing that log in a status dialog. Some list
' entries are directives rather than models: EXPORT, CONVERT, CHECKPOINTCREATE, CHECKPOINTRUN and
' JSON_EXPORT=... turn on module-level flags that change how the following entries are handled.
' With ErrorTrap on, any runtime error jumps to BatchFinished, which also runs after a normal
' finish and resets the shared flags. Option Compare Text makes the plain string comparisons here
' case-insensitive, such as the checks against "Untitled".
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.Solver3
Imports CodeBase.ComponentData
Imports System.Management
Imports NationalInstruments.Analysis.Math
Imports CodeBase.CoreCalcs
Imports SharedObjs.Optimization
Imports CodeBase.CompareTools
Partial Module SolveMod
#Region "Global variables"

#End Region

#Region "Batch code"




    ''' <summary>
    ''' Runs Project Files, Scenarios, or AutoVary in batch mode and shows the
    ''' batch run status messages.
    ''' </summary>
    Friend Sub RunBatch()
        ' Holds the cursor that was current on entry; it is put back near the end, after the
        ' cursor has been set to Default.
        Dim SaveCursor As System.Windows.Forms.Cursor
        Dim i As Integer
        Dim BatchRunFile As String
        ' Created for every run but only shown and updated when SilentBatchRun is set.
        Dim FormPB As New General_ProgressBar_Form
        If ErrorTrap Then
            ' Without ErrorTrap no handler is installed, so a runtime error leaves the sub without
            ' the cleanup at BatchFinished.
            On Error GoTo BatchFinished
        End If
        Dim FormInfo As General_Info_Form
        Dim BatchErrorFound As Boolean
        Dim j As Integer
        Dim ScenarioNum As Integer
        Dim Success As Boolean

        SaveCursor = System.Windows.Forms.Cursor.Current
        BatchMode = True 'Tells many programs module not to run

        ' Starts the status log empty; the same reset after the dialog closes keeps one batch's
        ' messages out of the next.
        ReDim BatchErrorArray(1)
        NumBatchErrorArray = 0

        BatchFlagPrintOutput = False
        With FormBatchManager
            BatchFlagSaveOutputFile = CommonControls.IsCheckBoxChecked(.CHK_File)
            BatchFlagSavePDFFile = CommonControls.IsCheckBoxChecked(.CHK_PDFFile)
        End With

        ' The directive flags start false and are only set by directive entries; nothing in the
        ' loop clears them, so a directive applies to every later entry in the same batch.
        BatchFlagExportOutput = False
        BatchFlagConvertFiles = False
        BatchFlagDebugCreateCheckpointFiles = False
        BatchFlagDebugRunFromCheckpointFiles = False
        BatchFlagJSONExport = False
        ' Filled only when a JSON_EXPORT entry is met and written out only if that happened.
        BatchJSONObject = New Compare_Export

        If ErrorTrap Then
            On Error GoTo BatchFinished
        End If
        ' For selected scenarios, every scenario's batch flag is cleared first, then each listed
        ' scenario is marked by looking up its index.
        If BatchRunTypeSelected = BatchRunTypeEnum.SelectedScenarios Then
            ScenarioMgr.ClearBatchFlag()
            For i = 1 To NumberOfBatchFiles
                ScenarioNum = ScenarioMgr.GetScenarioIndex(BatchFiles(i))
                ScenarioMgr.Scenario(ScenarioNum).IncludeInBatchFile = True
            Next
        End If
        BatchErrorFound = False
        If SilentBatchRun = True Then
            ' The bar's maximum is the entry count; UpdateProgressBar(i) moves it forward after
            ' each entry.
            FormPB.SetUpProgressBarForm("", "        Batch Run Progress", NumberOfBatchFiles, True)
            FormPB.Show()
        End If
        For i = 1 To NumberOfBatchFiles
            ' Success = True here means a failure message has already been logged for this entry,
            ' which suppresses the generic "Run Completed Successfully" lines later.
            Success = False
            ' Reset so an error from the previous entry is not reported again for this one.
            SolverError = SolverErrorEnum.NO_ERRORS
            ' Only a project-file list puts the entry into ProjectName; for the other run types
            ' ProjectName keeps its current value, and the directive checks below test that value.
            If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                ProjectName = BatchFiles(i)
                ProjectName = ProjectName.Trim
            Else
                BatchRunFile = BatchFiles(i)
            End If
            ' The entry name is logged first so the messages that follow sit under it in the
            ' status dialog.
            BatchErrorArrayString = BatchFiles(i)
            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
            If CommonStrings.ToUpperAFT(ProjectName).Trim = "EXPORT" Then
                BatchFlagExportOutput = True
            ElseIf CommonStrings.ToUpperAFT(ProjectName).Trim = "CONVERT" Then
                BatchFlagConvertFiles = True
            ElseIf CommonStrings.ToUpperAFT(ProjectName).Trim = "CHECKPOINTCREATE" Then
                BatchFlagDebugCreateCheckpointFiles = True
            ElseIf CommonStrings.ToUpperAFT(ProjectName).Trim = "CHECKPOINTRUN" Then
                BatchFlagDebugRunFromCheckpointFiles = True
            ElseIf CommonStrings.ToUpperAFT(ProjectName).Trim.Split("="c)(0) = "JSON_EXPORT" Then
                BatchFlagExportOutput = True
                BatchFlagJSONExport = True
                BatchJSONObject.Application = My.Application.Info.ProductName
                BatchJSONObject.Version = My.Application.Info.Version
                BatchJSONObject.DateTime = DateTime.Now
                ' Takes the text after the first '=' of the entry's directory part; for
                ' "JSON_EXPORT=D:\Out\r.json" GetDirectoryName gives "JSON_EXPORT=D:\Out", and
                ' index 1 of the split is "D:\Out".
                BatchJSONObject.OriginalResultDirectory = System.IO.Path.GetDirectoryName(ProjectName).Trim.Split("="c)(1)
            ElseIf ProjectName.Trim.Length = 0 Then
                ' Trap (ignore) quote-quote;
            Else

                ' Set again before loading, because loading and running happen below while the
                ' batch is still in progress.
                BatchMode = True

                If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                    ' Project-file entries are opened through OldProject with ProjectName set
                    ' above; scenario entries clear the last view and load BatchRunFile through
                    ' the scenario manager.
                    OldProject()
                Else
                    FORMWorkspace.ClearLastView()
                    ScenarioMgr.CurrentPathName = BatchRunFile
                    ScenarioMgr.LoadNewScenario(BatchRunFile, False, False)
                End If
                ' When exporting, printer and file output are turned off for the run.
                If BatchFlagExportOutput Then
                    OutputData.OutputToPrinter = SendTo.sendNone
                    OutputData.OutputToFile = SendTo.sendNone
                End If

                ' Every valve is set up before AutoVaryBatchError is checked, so one failing valve
                ' skips the whole sweep for this entry while NextScenario still calls
                ' AutoVaryValveFinish.
                If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then
                    AutoVaryBatchError = False
                    For j = 1 To NumAutoVaryValves
                        AutoVaryValveSetup(AutoVaryValveJctIndex(j))
                    Next j
                    If AutoVaryBatchError Then
                        AutoVaryBatchError = False
                        BatchErrorFound = True
                        Err.Clear() 'Used to create error flag so don't remove
                        GoTo NextScenario
                    End If
                    ' The sweep starts at the minimum cycle time and is advanced by the increment
                    ' at the end of each pass.
                    AutoVaryCurrentCycleTime_ms = AutoVaryValveSearchMinTime_ms
                End If
                ' For non-AutoVary runs the Loop While test is false, so the body runs once; for
                ' AutoVary with min 100, increment 50 and max 200 it runs at 100, 150 and 200, and
                ' only at 200 does 200 + 50 exceed 200 and set AutoVaryComplete.
                Do
                    If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then
                        AutoVaryValveUpdate(AutoVaryCurrentCycleTime_ms)
                        If (AutoVaryCurrentCycleTime_ms + AutoVaryValveSearchIncrTime_ms) > AutoVaryValveSearchMaxTime_ms Then
                            AutoVaryComplete = True
                        End If
                    End If

                    ' Conversion skips solving; clearing the cancel flag keeps the cancel branch
                    ' below from ending the batch.
                    If BatchFlagConvertFiles Then
                        SolverCancelFlag = False
                    Else
                        If FORMMDI.ModelReady = True And ProjectName <> "Untitled" Then
                            ' Export-only runs export from existing output; when the .out file is
                            ' missing the export is still called, but the entry is logged as
                            ' failed.
                            If BatchExportOnly Then
                                If ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).DoesOutFileExist() Then
                                    ExcelExportMgr.ExportBatchRun()
                                Else
                                    ExcelExportMgr.ExportBatchRun()
                                    BatchErrorArrayString = "  - The .out file does not exist or could not be opened. Please rerun this scenario."
                                    Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                                    BatchErrorFound = True
                                    Success = True
                                End If

                            Else
                                ' The checkpoint run reads the first stored time-step file and
                                ' starts the solver in checkpoint mode only when a checkpoint was
                                ' read.
                                If BatchFlagDebugRunFromCheckpointFiles Then
                                    GlobalDeclarations.Checkpoint = Checkpoint.ReadCheckpointFromFile(ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.First)
                                    If GlobalDeclarations.Checkpoint IsNot Nothing Then
                                        CheckpointStopTimeSeconds = TransientControl.StopTimeSeconds
                                        StartSolver(True)
                                    End If
                                Else
                                    If BatchFlagDebugCreateCheckpointFiles Then
                                        StartSolver(False)
                                        ' While creating checkpoints, a cancel that keeps output
                                        ' is treated as a normal finish.
                                        If SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT Then
                                            SolverError = SolverErrorEnum.NO_ERRORS
                                            SolverCancelFlag = False
                                        End If
                                    Else
                                        StartSolver(False)
                                    End If
                                End If
                                ' Either a solver error or, for a transient waterhammer analysis,
                                ' a transient error marks the entry failed; the artificial
                                ' transient error is counted but not written to the log.
                                If SolverError <> SolverErrorEnum.NO_ERRORS Then
                                    BatchErrorFound = True
                                    Success = True
                                ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError <> SolverErrorEnum.NO_ERRORS Then
                                    BatchErrorFound = True
                                    Success = True
                                    If TransientSolverError <> SolverErrorEnum.ARTIFICIAL_TRANSIENT_ERROR Then
                                        Solver3.AddStringToBatchErrorArray(GetErrorMessage(TransientSolverError))
                                    End If

                                Else
                                    ' Only a clean run reaches this save and export.
                                    Dialog_Mod.SaveBuildFile(0, 0, True, False, True, Nothing)
                                    ExcelExportMgr.ExportBatchRun()
                                End If
                            End If
                        ElseIf ProjectName = "Untitled" Then
                            BatchErrorArrayString = "  - Model must be saved before running in Batch Mode - unable to run model."
                            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                            BatchErrorFound = True
                            Success = True
                        Else
                            BatchErrorArrayString = "  - Model could not be run because it is not defined."
                            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                            BatchErrorFound = True
                            Success = True
                        End If

                    End If
                    ' Clears Err state left by the calls above, so only an error that jumps to
                    ' BatchFinished affects the final verdict.
                    Err.Clear()

                    ' CANCEL_SOLVER is excluded here so that a user cancel goes to the cancel-flag
                    ' check instead of being logged as a solver error.
                    If SolverError <> SolverErrorEnum.NO_ERRORS AndAlso Not (SolverError = SolverErrorEnum.CANCEL_SOLVER) Then
                        BatchErrorArrayString = "  - Error occurred while running Solver. " & GetErrorMessage(SolverError)
                        Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                    Else
                        If (SolverCancelFlag = True) Then
                            BatchErrorArrayString = "  - Cancelled"
                            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                            BatchErrorFound = True
                            ' A cancel ends the whole batch, not just this entry; the remaining
                            ' entries are not run.
                            GoTo BatchFinished
                        Else
                            If (Not Success) And (Not BatchFlagConvertFiles) Then
                                ' For AutoVary, success is logged only on the final cycle, so a
                                ' sweep produces one summary instead of one per cycle.
                                If (BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation) And (AutoVaryComplete = True) _
                                  Or (BatchRunTypeSelected <> BatchRunTypeEnum.AutomaticVariation) Then

                                    BatchErrorArrayString = "  - Run Completed Successfully"
                                    Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)

                                    BatchErrorArrayString = "  - Scenario had " & MessageManager.NumMessages & " Warnings and " & MessageManager.NumDesignAlerts & " Design Alerts"
                                    Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)

                                    ' A project file is saved back to its build file, while a
                                    ' scenario run updates the active scenario's settings.
                                    If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                                        Call Dialog_Mod.SaveBuildFile(0, 0, True, False, True, Nothing)
                                    Else
                                        ScenarioMgr.ActiveScenario.UpdateCurrentScenarioSettings(True)
                                    End If

                                End If
                            End If
                        End If
                    End If
                    If BatchFlagConvertFiles Then
                        Dialog_Mod.SaveBuildFile(0, 0, True, False, True, Nothing)
                        BatchErrorArrayString = "  - Model Converted and Saved Successfully"
                        Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)

                        ' Conversion also notes when loading updated the model's fluids.
                        If ModelLoadError = ModelLoadErrorEnum.FluidsHaveBeenUpdated Then
                            BatchErrorArrayString = "  - ** Fluids have been updated **"
                            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                        End If
                    End If
                    BatchErrorArrayString = " "

                    ' The blank separator follows a finished entry: every non-AutoVary entry, the
                    ' final AutoVary cycle, or a failure.
                    If ((BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation) And (AutoVaryComplete = True)) Or (BatchRunTypeSelected <> BatchRunTypeEnum.AutomaticVariation) Or (Success) Then
                        Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
                    End If

                    If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then
                        ' Each AutoVary cycle writes every valve's output under a wait message;
                        ' DoEvents lets the message paint before the writes block.
                        FormGlobalMesssage = New Cancel_Form
                        FormGlobalMesssage.ShowGenericMessage(AFTAppName, "Writing output report file. Please wait.", False)
                        FormGlobalMesssage.Show()
                        System.Windows.Forms.Application.DoEvents()
                        For j = 1 To NumAutoVaryValves
                            AutoVaryWriteOutput(AutoVaryValveJctIndex(j), True)
                        Next
                        AutoVaryCurrentCycleTime_ms = AutoVaryCurrentCycleTime_ms + AutoVaryValveSearchIncrTime_ms
                        FormGlobalMesssage.Close()
                    End If

                Loop While (AutoVaryCurrentCycleTime_ms <= AutoVaryValveSearchMaxTime_ms) And BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation
            End If
' Reached after each entry and directly from a failed AutoVary setup, so valve cleanup and
' progress updates happen either way.
NextScenario:
            If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then
                AutoVaryValveFinish()
            End If
            If SilentBatchRun = True Then
                FormPB.UpdateProgressBar(i)
            End If
        Next i

' Reached after the last entry, by a jump on a runtime error, or by a cancel.
BatchFinished:
        ' A runtime error that jumped here still has its Err.Number, which marks the batch as
        ' having errors.
        If Err.Number <> 0 Then BatchErrorFound = True
        If ErrorTrap Then
            ' From here on, errors are ignored so that the cleanup, dialog and flag resets still
            ' run.
            On Error Resume Next
        End If

        ' After a project-file batch, the last loaded model is cleared and a fresh project is set
        ' up.
        If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
            ClearModelObjects()
            Graphics.ClearOutputWindows(False, False, False, False, False)
            InitializeProjectObjects()
            SetupNewProject()
        End If
        BatchErrorArrayString = " "
        Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
        ' The summary is positive only if no runtime error is pending and no entry flagged an
        ' error.
        If Err.Number = 0 And BatchErrorFound = False Then
            BatchErrorArrayString = "All batch runs completed without errors!"
            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
        Else
            BatchErrorArrayString = "Errors encountered during batch runs..."
            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If SilentBatchRun = True Then
            FormPB.Close()
        End If


        ' JSON is written only when a JSON_EXPORT entry set both flags, and it includes the whole
        ' status log.
        If BatchFlagExportOutput And BatchFlagJSONExport Then
            BatchJSONObject.BatchErrors = BatchErrorArray.ToList()
            Tools.WriteBatchToJSON(BatchJSONObject)
        End If

        FormInfo = New General_Info_Form

        With FormInfo
            ' Only replaces the dialog's default Home topic with the batch-mode topic.
            If .HelpTopic = HelpSource.HelpEnum.Home Then
                .HelpTopic = HelpSource.HelpEnum.Running_Models_in_Batch_Mode
            End If
            .Text = "Batch Run Status"
            .LBL_Header.Text = "Batch Run Status Messages:"
            ' Shows the first NumBatchErrorArray log lines; the dialog is modal, so the log is
            ' reset below only after it closes.
            .ShowDataWithArray(0, 0, BatchErrorArray, NumBatchErrorArray, True, True)
            .ShowDialog(FORMMDI)
        End With

        ReDim BatchErrorArray(1)
        NumBatchErrorArray = 0

        System.Windows.Forms.Cursor.Current = SaveCursor
        ' Batch state is cleared for interactive use; BatchFlagJSONExport is not cleared here but
        ' is reset at the start of the next batch.
        BatchMode = False
        BatchFlagExportOutput = False
        BatchFlagConvertFiles = False
        BatchFlagDebugCreateCheckpointFiles = False
        BatchFlagDebugRunFromCheckpointFiles = False
    End Sub 'RunBatch

#End Region

#Region "General functions"



    Friend Function GetObjCostValue(ByRef TransFileIndex As Integer, ByRef ObjType As objtypesEnum, ByRef ObjIndex As Integer, ByRef CostType As optobjCostTypeEnum, Optional ByRef PipeCostType As objtypesEnum = objtypesEnum.objtypePipe) As Single

    End Function

#End Region



End Module

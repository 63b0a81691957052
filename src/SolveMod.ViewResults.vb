' Builds the Output window after a solve, when a different time step is shown, or when archived
' results are reopened, and also computes positive-displacement pump acceleration head and opens
' or closes the per-scenario transient output files. ViewResults decides whether a batch run keeps
' its results, rebuilds the one-scenario MSOutput tables, and reopens the transient file that is
' shared through MSOutputTransFile(1) and TransOutFile. It then fills the general, pipe, junction
' and design-alert output in a fixed order, archives the results, chooses the tab and graphic to
' show, and finally replays any queued ViewResults requests. OpenMSOutputFiles and
' CloseMSOutputFiles walk the same 1-based MSOutput arrays, from 1 to MSOutputNumScenarios, that
' ViewResults resizes. CalcPDPumpAccHead follows each qualifying pump's suction path pipe by pipe,
' storing one head term per pipe in the pump's list and adding each term to its total.
Option Compare Text
Option Explicit On
Imports System.IO
Imports System.Windows.Forms
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports EpanetFunctions
Imports ImpulseInterface
Imports System.Linq
Imports DevExpress.LookAndFeel
Imports System.Reflection


Imports OutputValues = CodeBase.Output_Form.OutputDataGridView.OutputValues
Partial Module SolveMod
    ' **********************************************************************************
    ' *   SolveMod.bas - impulse analysis mathematical modeling routines               *
    ' **********************************************************************************


    Friend Sub ViewResults(ByVal FromArchiveData As Boolean, ByRef CallFromRun As Boolean, Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        ' LoadingResults stays True for the whole build and is cleared at both exits, the normal
        ' end and the SetUpOutputFailed block, so code that checks it treats the window as loading
        ' until the output is complete.
        FORMOutput.LoadingResults = True

        ' SaveResults decides whether a batch run still fills and writes the output grids. Outside
        ' batch mode it stays False, and the BatchMode = False tests below do the gating instead.
        ' The batch flags are tested in order. For example, the convert flag set together with the
        ' export flag, but without the output-file or PDF flag, leaves SaveResults False, because
        ' the convert test comes first.
        Dim SaveResults As Boolean = False
        If BatchMode = True Then
            If BatchFlagSaveOutputFile = True And CallFromRun = True Then
                SaveResults = True
            ElseIf BatchFlagSavePDFFile = True Then
                SaveResults = True
            ElseIf BatchFlagConvertFiles = True Then
                'do nothing
            ElseIf BatchFlagExportOutput = True Then
                SaveResults = True
            Else

            End If
        End If

        Dim UndisGImpulse As Integer
        Dim LambdaImpulse As Single
        Dim ErrorCode As MultiScenErrorEnum
        Dim UseDefFlag As Boolean
        Dim SolIteration As Integer
        Dim Filename As String

        ' Settling-slurry runs need extra slurry output variables added to both the steady and the
        ' transient parameter lists before any grid is built. Batch runs skip this step.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling And BatchMode = False Then
            'Need to create variables in output to display output for settling slurry
            ChangeSlurryOutputParameters(ComponentData.SlurryOutputParams)
            ChangeSlurryOutputParameters(ComponentData.SlurryTransOutputParams)
        End If

        ' DoEvents after each status message lets the status bar repaint during the long build.
        ' Batch runs post no status text here.
        If BatchMode = False Then
            FORMMDI.displayStatus("Preparing Output -- Setting Up Scenario Information")
            System.Windows.Forms.Application.DoEvents()
        End If

        ' This flag is reset here so that only a multi-scenario warning raised during this build
        ' can later steer the tab choice toward Warnings.
        MultiScenarioOutputWarningExists = False

        ' When the multi-scenario display is on in an interactive session, the MSOutput arrays and
        ' files already set up for each scenario are kept. Otherwise the output is rebuilt around
        ' the current scenario alone.
        If (ComponentData.OutputData.MultiScenDisplay = 1) And (BatchMode = False) Then
            'use set information for each scenario to set MultiScenario Output
        Else
            ' With SetupOutput False the existing one-scenario tables and their warning messages
            ' are reused, and only the transient file is reopened below.
            If SetupOutput = True Then
                ' These steps rebuild the multi-scenario tables as a one-scenario set. Slot 1
                ' points to the current scenario, to transient file 1, to a new message manager
                ' and to no error. The arrays are used from index 1, so only slot 1 is filled.
                Call ClearMSOutputParams()
                MSOutputNumScenarios = 1

                ReDim MSOutputTransFile(1)
                MSOutputTransFile(1) = New TransientOutputFile

                ' The old TransOutFile is closed before it is replaced, further down, by the new
                ' MSOutputTransFile(1) object.
                TransOutFile.CloseFile(False)


                ReDim Preserve MSOutputScenarioIndex(MSOutputNumScenarios)
                ReDim Preserve MSOutputScenarioColor(MSOutputNumScenarios)
                ReDim Preserve MSOutputTransFileIndex(MSOutputNumScenarios)
                ReDim Preserve MSOutputMsgManager(MSOutputNumScenarios)


                MSOutputMsgManager(MSOutputNumScenarios) = New MessageMgr

                MSOutputScenarioIndex(1) = ComponentData.ScenarioMgr.CurrentNumber
                MSOutputTransFileIndex(1) = 1
                ComponentData.ScenarioMgr.MSOutputScenarioError(1) = MultiScenErrorEnum.multiscenerrorNone

            Else
                '---do not reset multi-output warning messages
            End If

            TransOutFile.CloseFile(False)
            ' Steady runs open the file with True as the first argument and always use TimeStep
            ' -1. Transient runs must open the file, or the whole build jumps to the failure
            ' block. In a transient run a caller TimeStep of -1 is replaced with
            ' FORMOutput.CurrentStep, and because TimeStep is ByRef the caller sees that value.
            Select Case FORMMDI.AnalysisType
                Case analysisTypeEnum.analysisTypeSteady
                    Call MSOutputTransFile(1).OpenFile(True, -1, False)
                    TimeStep = -1
                Case Else
                    Call MSOutputTransFile(1).OpenFile(False, -1, False)
                    If MSOutputTransFile(1).FileIsOpen = True Then
                        If TimeStep = -1 Then TimeStep = FORMOutput.CurrentStep
                    Else
                        GoTo SetUpOutputFailed
                    End If
            End Select

            ' In output-file-only mode a file that failed to open also aborts the build. Otherwise
            ' TransOutFile becomes the same object as MSOutputTransFile(1), which the later Disp
            ' calls and the final CloseFile use.
            If (UseOutputFileOnly = True) AndAlso (MSOutputTransFile(1).FileIsOpen = False) Then
                ErrorCode = MultiScenErrorEnum.multiscenerrorNoOutputFile
                GoTo SetUpOutputFailed
            Else
                TransOutFile = MSOutputTransFile(1)
            End If
        End If

        ' CalcFinalDP and CalcFinalKPipe run for the chosen TimeStep only when MultiScenDisplay is
        ' 0.
        If ComponentData.OutputData.MultiScenDisplay = 0 Then
            'single current scenario
            CalcFinalDP(True, TimeStep)
            CalcFinalKPipe(True, TimeStep)
        End If

        ' Grid-data preparation runs only on a full setup. Batch runs that do not save skip
        ' ClearVR and CheckJctDeltas but still sort the output by tag.
        If SetupOutput = True Then 'setup grid output data
            Call CalcFinalDT()
            If (BatchMode = False) Or (SaveResults = True) Then
                Call ClearVR()
                Call CheckJctDeltas()
            End If
            Call SortOutputByTag()
        Else
            'do nothing
        End If

        ' Each grid family gets a new MultiScenarioOutput tagged with its object type, replacing
        ' any object left from an earlier build. A refresh with SetupOutput False keeps the
        ' existing objects.
        If SetupOutput = True Then
            MSPipeOutput = New MultiScenarioOutput
            MSPipeOutput.GridType = objtypesEnum.objtypePipe
            Call ResetOutputGridInformation(MSPipeOutput)
            MSJctOutput = New MultiScenarioOutput
            MSJctOutput.GridType = objtypesEnum.objtypeJct
            Call ResetOutputGridInformation(MSJctOutput)
            MSPumpSumOutput = New MultiScenarioOutput
            MSPumpSumOutput.GridType = objtypesEnum.objtypePumpSummary
            Call ResetOutputGridInformation(MSPumpSumOutput)
            MSValveSumOutput = New MultiScenarioOutput
            MSValveSumOutput.GridType = objtypesEnum.objtypeValveSummary
            Call ResetOutputGridInformation(MSValveSumOutput)
            MSHexSumOutput = New MultiScenarioOutput
            MSHexSumOutput.GridType = objtypesEnum.objtypeHexSummary
            Call ResetOutputGridInformation(MSHexSumOutput)
            MSTankSumOutput = New MultiScenarioOutput
            MSTankSumOutput.GridType = objtypesEnum.objtypeTankSummary
            Call ResetOutputGridInformation(MSTankSumOutput)
            MSOptPipeOutput = New MultiScenarioOutput
            MSOptPipeOutput.GridType = objtypesEnum.objtypePipeOptOutput
            Call ResetOutputGridInformation(MSOptPipeOutput)
            MSSlurryOutput = New MultiScenarioOutput
            MSSlurryOutput.GridType = objtypesEnum.objtypeSlurryOutput
            Call ResetOutputGridInformation(MSSlurryOutput)
        Else
            'do nothing
        End If

        ' Air-valve initial-condition checks apply only to the WH transient analysis.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            'check air valve initial conditions
            Call ChkAirValveInitialConditions()
        End If

        'set general output
        If (BatchMode = True) And (SaveResults = False) Then
            ' Batch runs that do not save still fill the general data, but pass False for both the
            ' save and archive arguments. A refresh with SetupOutput False leaves the general
            ' section as it was.
            Call DispGeneralData(False, False)
        ElseIf SetupOutput = True Then
            FORMMDI.displayStatus("Preparing Output -- General Section Information")
            System.Windows.Forms.Application.DoEvents()
            Call DispGeneralData(SaveResults, FromArchiveData)
        Else
            'cannot reset general data - no out file available
        End If

        'set PFA output
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            ' PFA data is shown only in interactive sessions, even when a batch run saves its
            ' results.
            If BatchMode = False Then Call DispGenPFAData(SetupOutput, TimeStep)
        End If

        ' Each general summary is filled only when its component type exists. The valve test sums
        ' five valve-like types, so a model with a single check valve and no other valves still
        ' gets the valve section.
        If BatchMode = False Or SaveResults = True Then

            'set general pump output
            If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePump) > 0 Then
                Call DispGenPumpData(SetupOutput, TimeStep)
            End If

            'set general valve output (vlvs, flowcntls, chkflow, pressreducing
            '                           prerelief)
            If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeValve) + _
                ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeFlowCntl) + ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeCheckValve) + _
                ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePressReducing) + ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePreRelief) > 0 Then
                Call DispGenVlvData(SetupOutput, TimeStep)
            End If

            'set general hexchange output
            If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeHeatExchanger) > 0 Then
                Call DispGenHexData(SetupOutput, TimeStep)
            End If

            'set pressure tank general output
            If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeTank_Pressurized) > 0 Then
                Call DispGenTankData(SetupOutput, TimeStep)
            End If

            ' The mass and energy balance section appears only when BalanceDetail is BalDtlOn.
            If ComponentData.OutputData.BalanceDetail = BalanceDetailEnum.BalDtlOn Then
                Call DispGenMassEnergyBalance(SetupOutput, TimeStep)
            End If
        Else
            'batch mode does not save grids to output file

        End If

        ' Output is archived only for a real run: CallFromRun and SetupOutput must both be True,
        ' and the data must not have come from the archive.
        If CallFromRun = True And SetupOutput = True Then
            If FromArchiveData = True Then
                'transient soln file data does not need to be archived in output file
            Else
                ' Both branches archive the output. Only the branch for interactive or saving runs
                ' posts a status message first.
                If BatchMode = True And SaveResults = False Then
                    Call ComponentData.ScenarioMgr.ArchiveOutput()
                Else
                    FORMMDI.displayStatus("Preparing Output -- Archiving Results")
                    System.Windows.Forms.Application.DoEvents()
                    Call ComponentData.ScenarioMgr.ArchiveOutput()
                End If
            End If
        End If

        ' Pipe results are filled unless a batch run is not saving. The pipe design alerts below
        ' are computed in every mode.
        If (BatchMode = True) And (SaveResults = False) Then
        Else
            'set pipe output
            FORMMDI.displayStatus("Preparing Output -- Pipe Results")
            System.Windows.Forms.Application.DoEvents()
            Call DispPipeResults(SetupOutput, TimeStep)
        End If

        Call DispPipeDesignAlerts(SetupOutput, TimeStep)

        If (BatchMode = True) And (SaveResults = False) Then
        Else
            'set junction output
            FORMMDI.displayStatus("Preparing Output -- Junction Results")
            System.Windows.Forms.Application.DoEvents()
            Call DispJctResults(SetupOutput, -1)
        End If

        ' Junction design alerts also run in every mode, each right after its results section.
        Call DispJctDesignAlerts(SetupOutput, TimeStep)

        ' Pump, valve and tank alerts run only when at least one such component exists. WH and
        ' force-set alerts run unconditionally.
        If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePump) > 0 Then
            Call DispPumpDesignAlerts(SetupOutput, TimeStep)
        Else
            'do nothing'
        End If

        'reset valve output & warnings
        If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeValve) + _
            ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeFlowCntl) + ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeCheckValve) + _
            ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePressReducing) + ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePreRelief) > 0 Then
            Call DispValveDesignAlerts(SetupOutput, TimeStep)
        Else
            'do nothing
        End If

        If ComponentData.NumberOfComponentTypes(objtypesEnum.objtypeTank_Pressurized) > 0 Then
            Call DispTankDesignAlerts(SetupOutput, TimeStep)
        Else
            'do nothing
        End If

        Call DispWHDesignAlerts()

        Call DispForceSetsDesignAlerts(True, -1)


        If (BatchMode = False) Or (SaveResults = True) Then
            Call DispGenGSCVariables(SetupOutput, TimeStep) 'set general gsc variable ouput
            Call DispGenGSCGoals(SetupOutput, TimeStep) 'set general gsc goals output
        End If

        If (BatchMode = False) Or (SaveResults = True) Then
            Call DispWarnings()
            Call DispDesignAlerts()
        Else
        End If

        ' Message archiving is skipped when results were loaded from the archive. Unlike
        ' ArchiveOutput above, it also runs when CallFromRun is False.
        If (FromArchiveData = False) Then
            Call ComponentData.ScenarioMgr.ArchiveMsgMgrOutput()
        End If

        If (BatchMode = False) Or (SaveResults = True) Then
            If (SetupOutput = True) And ((FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH)) Then
                'need to reset slider values
                'must set up slider here before pipe grid or slider is not set up correctly
                FORMOutput.SetupSlider(TimeStep)
            End If

            'Select the default tab if the previously selected tab is not available (Bug 8905)
            If FORMOutput.TAB_PipeOutput.TabPageFromKey("Transient_MaxMin_Table") IsNot Nothing Then
                FORMOutput.TAB_PipeOutput.SelectedTab = FORMOutput.TAB_PipeOutput.TabPageFromKey("Transient_MaxMin_Table")
            End If

            ' The menus switch to the output area only on a fresh full build, not when archived
            ' data is reloaded.
            If (FromArchiveData = False) And (SetupOutput = True) Then
                Call ChangeMenus(MenuAreaEnum.Menu_Output)
            End If
            FORMMenus.tb_View_SelectGraphData.Enabled = True

            If SetupOutput = True Then
                With FORMOutput
                    Dim BadData As Boolean = False
                    Dim DASbad As Boolean = False
                    Dim CriticalData As Boolean = False
                    ' The tab choice follows message severity. Any critical, warning or error
                    ' message selects Warnings and turns the general list red. Otherwise any
                    ' design alert selects Design Alerts. Otherwise caution or info messages, or a
                    ' multi-scenario warning, select Warnings in the normal color. With none of
                    ' these, General is shown. For example, one design alert plus one caution
                    ' message shows Design Alerts, because the alert test comes first.
                    If (MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelCritical) > 0) _
                        Or (MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelWarning) > 0) _
                        Or (MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelError) > 0) Then
                        BadData = True
                        CriticalData = True
                    ElseIf MessageManager.NumDesignAlerts > 0 Then
                        DASbad = True
                    Else
                        If MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelCaution) > 0 Then
                            BadData = True
                        Else
                            If MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelInfo) > 0 Then
                                BadData = True
                            End If
                        End If

                        If MultiScenarioOutputWarningExists = True Then BadData = True
                    End If
                    If BadData = True Then
                        .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("Warnings")
                    Else
                        If DASbad = True Then
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("Design Alerts")
                        Else
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("General")
                        End If
                    End If
                    If (CriticalData) Then
                        .LST_GeneralOutput.ForeColor = Color.Red
                    Else
                        .LST_GeneralOutput.ForeColor = SystemColors.WindowText
                    End If
                    .Refresh()
                End With
            End If
        End If


        ' The transient file is closed once every section has read from it, and IsThereOutput is
        ' then marked True.
        Call TransOutFile.CloseFile(False)
        ComponentData.OutputData.IsThereOutput = True

        ' Batch runs drop the multi-scenario tables right away. Interactive runs go on to set up
        ' the graphics window and grids.
        If BatchMode = True Then
            Call ClearMSOutputParams()
        Else
            Call FORMOutput.ShowLabelDirections(False)

            ' This picks the visual-report image to show. A negative CurrentVRImage becomes 0. If
            ' image 0 has no parameters, XTS runs (when XTS is enabled) and WH transient runs use
            ' image 2, and all other runs use image 1. For example, a steady run with an empty
            ' image 0 ends on image 1.
            Dim SelectedPlot As Integer = VisualOutput.CurrentVRImage
            If SelectedPlot < 0 Then SelectedPlot = 0

            If Not (ComponentData.OutputData.IsThereOutput) Then
                VisualOutput.CurrentVRImage = 0
                SelectedPlot = 0
            ElseIf VisualOutput.NumTotalParams(SelectedPlot) = 0 Then
                If XTSEnabled And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                    SelectedPlot = 2
                Else
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        SelectedPlot = 2
                    Else
                        SelectedPlot = 1
                    End If
                End If
            End If

            VisualOutput.CurrentVRImage = SelectedPlot

            If CBool(FORMVisual.WindowState <> FormWindowState.Minimized And VisualOutput.AutoRefresh) Then
                If BatchMode = False Then
                    Call RefreshVRGraphics(CallFromRun)
                End If
            End If

            ' When image 2 has parameters or animation is on, this overrides the choice above. WH
            ' runs and enabled XTS runs show image 2, and every other analysis type falls back to
            ' image 1.
            If (VisualOutput.NumTotalParams(2) > 0) Or VisualOutput.AnimateOn Then 'vrVessel
                'If XTS or WH model then display vessel operational profile
                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (XTSEnabled And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS)) Then
                    VisualOutput.CurrentVRImage = 2
                Else
                    VisualOutput.CurrentVRImage = 1
                End If
                ' This second refresh always passes True, while the one above passes CallFromRun.
                If VisualOutput.AutoRefresh And Not (BatchMode) Then
                    Call RefreshVRGraphics(True)
                End If
            Else
                'do nothing'
            End If

            ' Column dragging is enabled on each output grid after SetFormStyles runs. The
            ' list-based junction and summary grids may hold empty slots, and those slots are
            ' skipped.
            Call SetFormStyles(FORMOutput)

            FORMOutput.GRD_CostReport.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_JunctionLoss.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_JunctionTransient.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_PipeOptOutput.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_PipeOutput.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_PipeSlurry.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_PipeSlurryTransient.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_TransientPipeOutput.AllowDragging = AllowDraggingEnum.Columns
            FORMOutput.GRD_PipeHeatTransfer.AllowDragging = AllowDraggingEnum.Columns
            For Each listGrid As AFTGrid In FORMOutput.GRDLST_JunctionOutput
                If listGrid IsNot Nothing Then
                    listGrid.AllowDragging = AllowDraggingEnum.Columns
                End If
            Next
            For Each listGrid As AFTGrid In FORMOutput.GRDLST_Summary
                If listGrid IsNot Nothing Then
                    listGrid.AllowDragging = AllowDraggingEnum.Columns
                End If
            Next

            ' The status bar returns to the scenario name once the output is ready.
            FORMMDI.displayStatus(GetTrimmedScenarioName(ComponentData.ScenarioMgr.CurrentPathName, "Scenario: "))
            System.Windows.Forms.Application.DoEvents()

            ' On a full setup the zoom track's ValueChanged handler is called directly, with a new
            ' EventArgs, as though its value had changed.
            If SetupOutput Then
                Call FORMOutput.tb_ZoomGlobalTrack_ValueChanged(FORMOutput.tb_ZoomGlobalTrack, New System.EventArgs())
            End If
            OutputNotesMgr.RefreshOutputGridNotes()
        End If

        FORMMDI.DisplayAlerts()
        ' LoadingResults is cleared before the queue is drained, so each replayed ViewResults call
        ' starts as a new build and sets it True again.
        FORMOutput.LoadingResults = False

        ' Requests queued while this build ran are replayed in arrival order. The queue is first
        ' emptied into a list, so anything queued during the replay is handled by the nested
        ' call's own drain, not by this loop. The tuple items map to FromArchiveData, CallFromRun,
        ' SetupOutput and TimeStep.
        If (FORMOutput.ViewResultsQueue.Count > 0) Then
            Dim ViewResultsCommands As New List(Of Tuple(Of Boolean, Boolean, Boolean, Integer))
            Do Until FORMOutput.ViewResultsQueue.Count = 0
                ViewResultsCommands.Add(FORMOutput.ViewResultsQueue.Dequeue)
            Loop
            For Each ViewResultsCommand As Tuple(Of Boolean, Boolean, Boolean, Integer) In ViewResultsCommands
                ViewResults(ViewResultsCommand.Item1, ViewResultsCommand.Item2, ViewResultsCommand.Item3, ViewResultsCommand.Item4)
            Next
        End If

        ' When the developer API option is checked, the results are also saved as an initial
        ' guess.
        If FORMMDI.tb_DeveloperAPI.Checked Then
            SaveResultsAsInitialGuess()
        End If

        'reset the impulse file timer for recovery
        FORMMDI.StartRecoveryFileTimer()
        ' The normal path ends here, so the failure block below is reached only through GoTo.
        Exit Sub

' This block is reached when a transient file cannot be opened, or when output-file-only mode
' finds the file closed.
SetUpOutputFailed:
        Call TransOutFile.CloseFile(False)
        ' In output-file-only mode with no output file name, the windows are cleared without a
        ' message. Otherwise the user sees an error, and the windows are cleared with the second
        ' flag True. In both cases the warning level, the status text and LoadingResults are
        ' reset.
        If UseOutputFileOnly = True AndAlso MSOutputTransFile(1).OutFileName Is Nothing Then
            ClearOutputWindows(False, False, False, False, False)
        Else
            Dim ErrorMessage As String = "Error writing results to Output window."
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ShowMessage(ErrorMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ClearOutputWindows(False, True, False, False, False)
        End If

        FORMOutput.ClearWarningLevel()

        FORMMDI.displayStatus(GetTrimmedScenarioName(ComponentData.ScenarioMgr.CurrentPathName, "Scenario: "))
        System.Windows.Forms.Application.DoEvents()
        FORMOutput.LoadingResults = False
    End Sub

    ''' <summary>
    ''' Maps the negative PipeTag codes that CalcPDPumpAccHead stores in a pump's list to message
    ''' text. -1 marks an exception during the walk, -2 a submerged pump, and -3 a junction without
    ''' exactly one open inflow. Any other number, including a real pipe tag, returns Nothing.
    ''' </summary>
    Private Function GetPDPumpAccHeadErrorText(ByRef ErrorNumber As Integer) As String
        Select Case ErrorNumber
            Case -1
                Return "Unable to determine the suction flow path."
            Case -2
                Return "Pump is a submerged pump with no suction piping. Unable to calculate Acceleration Head."
            Case -3
                Return "Junction xxxx has multiple inflows. Unable to calculate Acceleration Head."
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' For each pump with PumpCategory PD, CalcPDAccHead True and SubmergedPump 0, this walks from
    ''' the pump's upstream pipe until it reaches a tank, a reservoir or a submerged-pump junction.
    ''' Each pipe gets one list entry equal to length × |velocity| × PDAccHead_SpeedRPM ×
    ''' PDAccHead_C ÷ PDAccHead_K ÷ 32.17404, and the entries are summed into OutputAccHeadTotal.
    ''' For example, 100 ft at 2 ft/s with 300 rpm, C 0.1 and K 2 gives 60000 × 0.1 ÷ 2 ÷ 32.17404 ≈
    ''' 93.2.
    ''' </summary>
    Private Sub CalcPDPumpAccHead()
        Dim NumPumps As Integer 'define number of pumps system
        Dim i As Integer 'define variable
        Dim j As Integer 'define variable
        Dim SearchCount As Integer 'define variable for counting for loops
        Dim PumpPipeIndex As Integer = 0
        Dim PumpPipeNumber As Integer = 0   'pipe Number refers to pipe tag/number
        Dim NextJctIndex As Integer 'start next jct index at pump upstream junction
        Dim NextPipeIndex As Integer  'define next pipe index variable
        Dim NextPipeNumber As Integer  'define next pipe Number (tag/num)
        Dim PipeLength As Single 'define pipe length
        Dim AccHead As Single 'define acceleration head
        Dim GoDownstream As Boolean
        Dim NumPipesInSuctionFlowPath As Integer
        Dim SuctionFlow As Object
        Dim AccHeadItem As Pump.PDAccHeadItem
        AccHeadItem = Nothing
        ' Flow is sized to MaxPipeIndex and reused for every pipe. After each GetPipeOutputVars
        ' call, only the slot of the requested pipe, holding its velocity in feet/sec, is read.
        Dim Flow(MaxPipeIndex) As Double

        NumPumps = ComponentData.NumberOfComponentTypes(objtypesEnum.objtypePump)
        'loop through all pumps in system
        For i = 1 To NumPumps
            Dim Pump As Pump
            PumpPipeIndex = 0 'reset variable
            Pump = JctPump(i).JPump
            Dim PipeCount As Integer = 0
            Pump.PDAccHeadPipeList.Clear() 'clear pd acc head list
            Try

                If Pump.PumpCategory = PumpCatEnum.PumpCategoryPD And Pump.CalcPDAccHead = True And Pump.SubmergedPump = 0 Then
                    Pump.PDAccHeadPipeList.Clear()
                    Pump.OutputAccHeadTotal = 0.0!
                    PumpPipeIndex = JctPump(i).GetUpstreamPipeIndex 'assign upstream pipe index of pump, pumps should only have one inflow
                    PumpPipeNumber = PipeObj(PumpPipeIndex).Number
                    Call GetPipeOutputVars(Flow, OutputVariables.Velocity, "feet/sec", PumpPipeIndex, False, True)
                    AccHead = CSng(PipeObj(PumpPipeIndex).LengthTotalFeet * Abs(Flow(PumpPipeIndex)) * Pump.PDAccHead_SpeedRPM * Pump.PDAccHead_C / Pump.PDAccHead_K / 32.17404)
                    Pump.OutputAccHeadTotal = Pump.OutputAccHeadTotal + AccHead
                    PipeCount += 1
                    AccHeadItem.PipeTag = PumpPipeNumber
                    AccHeadItem.PDAccHead = AccHead
                    Pump.PDAccHeadPipeList.Add(PipeCount, AccHeadItem)
                    NextJctIndex = PipeObj(PumpPipeIndex).UpstreamJctIndex 'assign upstream junction as next junction on upstream path
                    ' On each pass the code picks the next pipe at NextJctIndex, adds that pipe's
                    ' term to the list and the total, and then moves NextJctIndex to the pipe's
                    ' other end.
                    Do While (JctObj(NextJctIndex).JctType <> JctTypeEnum.JctTypeTank And JctObj(NextJctIndex).JctType <> JctTypeEnum.JctTypeReservoir And IsSubmergedPump(NextJctIndex) = False)
                        SearchCount = 0
                        SuctionFlow = -1
                        ' At a junction with more than two pipes, the next pipe must be the only
                        ' pipe, other than the current one, whose PipeClosedBy is empty and for
                        ' which Sign(PipeNumber(j) × velocity) is positive. If no pipe or several
                        ' pipes qualify, the walk ends with a -3 entry holding the junction index,
                        ' and the total is replaced with the error flag.
                        If JctObj(NextJctIndex).NumberOfPipes > 2 Then
                            For j = 1 To JctObj(NextJctIndex).NumberOfPipes
                                If (JctObj(NextJctIndex).PipeIndex(j) <> PumpPipeIndex) Then
                                    If PipeObj(JctObj(NextJctIndex).PipeIndex(j)).PipeClosedBy.Length = 0 Then
                                        Call GetPipeOutputVars(Flow, OutputVariables.Velocity, "feet/sec", JctObj(NextJctIndex).PipeIndex(j), False, True)
                                        If Sign(JctObj(NextJctIndex).PipeNumber(j) * Flow(JctObj(NextJctIndex).PipeIndex(j))) > 0 Then
                                            SearchCount = SearchCount + 1
                                            SuctionFlow = JctObj(NextJctIndex).PipeIndex(j)
                                        End If
                                    End If
                                End If
                            Next j
                            If (SearchCount = 1) Then
                                PumpPipeIndex = CType(SuctionFlow, Integer)
                                PumpPipeNumber = PipeObj(CType(SuctionFlow, Integer)).Number
                                ' GoDownstream records whether NextJctIndex is the new pipe's
                                ' downstream junction, which decides which end the walk leaves
                                ' from below.
                                If PipeObj(CType(SuctionFlow, Integer)).DownstreamJctIndex = NextJctIndex Then
                                    GoDownstream = True
                                Else
                                    GoDownstream = False
                                End If
                            Else
                                'error - multiple inflows to junction from pipes that are open
                                PipeCount += 1
                                AccHeadItem.PipeTag = -3
                                AccHeadItem.PDAccHead = NextJctIndex
                                Pump.PDAccHeadPipeList.Add(PipeCount, AccHeadItem)
                                Pump.OutputAccHeadTotal = GetSpecialOutputFlags(OutputStatusEnum.AccHeadCalcError, False)
                                Exit Do
                            End If
                        Else
                            ' With two or fewer pipes, the walk takes the pipe that is not the
                            ' current one. With no such pipe, as at a one-pipe junction, the throw
                            ' below is caught and recorded as a -1 entry.
                            NextPipeIndex = PumpPipeIndex
                            For j = 1 To JctObj(NextJctIndex).NumberOfPipes
                                If (JctObj(NextJctIndex).PipeIndex(j) <> PumpPipeIndex) Then
                                    NextPipeIndex = JctObj(NextJctIndex).PipeIndex(j)
                                    NextPipeNumber = PipeObj(NextPipeIndex).Number
                                    If JctObj(NextJctIndex).PipeNumber(j) > 0 Then
                                        GoDownstream = True
                                    Else
                                        GoDownstream = False
                                    End If
                                End If
                            Next j
                            If NextPipeIndex = PumpPipeIndex Then Throw New InvalidOperationException("No further pipe on the suction flow path.")
                            PumpPipeIndex = NextPipeIndex
                            PumpPipeNumber = NextPipeNumber
                        End If
                        Call GetPipeOutputVars(Flow, OutputVariables.Velocity, "feet/sec", PumpPipeIndex, False, True)
                        AccHead = CSng(PipeObj(PumpPipeIndex).LengthTotalFeet * Abs(Flow(PumpPipeIndex)) * Pump.PDAccHead_SpeedRPM * Pump.PDAccHead_C / Pump.PDAccHead_K / 32.17404)
                        Pump.OutputAccHeadTotal = Pump.OutputAccHeadTotal + AccHead
                        PipeCount += 1
                        AccHeadItem.PipeTag = PumpPipeNumber
                        AccHeadItem.PDAccHead = AccHead
                        Pump.PDAccHeadPipeList.Add(PipeCount, AccHeadItem)
                        ' The walk moves to the pipe's far end: when GoDownstream is True it
                        ' continues from the pipe's upstream junction, otherwise from its
                        ' downstream junction.
                        If GoDownstream Then
                            NextJctIndex = PipeObj(PumpPipeIndex).UpstreamJctIndex
                        Else
                            NextJctIndex = PipeObj(PumpPipeIndex).DownstreamJctIndex
                        End If
                    Loop

                Else
                    ' Pumps that do not qualify are not walked. SubmergedPump -1 leaves a single
                    ' -2 entry; any other non-qualifying pump gets an empty list. In both cases
                    ' the total is set to the AccHeadCalcError flag.
                    If JctPump(i).JPump.SubmergedPump = -1 Then
                        PipeCount += 1
                        AccHeadItem.PipeTag = -2
                        AccHeadItem.PDAccHead = 0.0!
                        Pump.PDAccHeadPipeList.Add(PipeCount, AccHeadItem)
                        Pump.OutputAccHeadTotal = GetSpecialOutputFlags(OutputStatusEnum.AccHeadCalcError)
                    Else
                        JctPump(i).JPump.PDAccHeadPipeList.Clear()
                        Pump.OutputAccHeadTotal = GetSpecialOutputFlags(OutputStatusEnum.AccHeadCalcError)
                    End If
                End If
            Catch ex As Exception
                ' Any exception during the walk, including the throw at a dead end, appends a -1
                ' entry after the entries already added and replaces the running total with the
                ' error flag.
                PipeCount += 1
                AccHeadItem.PipeTag = -1
                AccHeadItem.PDAccHead = 0.0!
                Pump.PDAccHeadPipeList.Add(PipeCount, AccHeadItem)
                Pump.OutputAccHeadTotal = GetSpecialOutputFlags(OutputStatusEnum.AccHeadCalcError)
            End Try

            Pump = Nothing
        Next i
    End Sub

    Friend Sub OpenMSOutputFiles()
        Dim I As Integer

        For I = 1 To MSOutputNumScenarios
            If I > 1 And MSOutputScenarioIndex(I) = ComponentData.ScenarioMgr.CurrentNumber And MSOutputScenarioIndex(1) = ComponentData.ScenarioMgr.CurrentNumber And ComponentData.ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentBoth Then
                MSOutputTransFile(MSOutputTransFileIndex(I)) = MSOutputTransFile(1)
            Else
                MSOutputTransFile(MSOutputTransFileIndex(I)).OpenFile(False, MSOutputScenarioIndex(I), False)
            End If
        Next I
    End Sub

    Friend Sub CloseMSOutputFiles()
        Dim I As Integer

        For I = 1 To MSOutputNumScenarios
            Try
                MSOutputTransFile(I).CloseFile()
            Catch ex As Exception
                'this can occur when a scenario transient file is moved, when the multi-scenario
                'file is still open but not in focus
            End Try
        Next I
    End Sub

End Module

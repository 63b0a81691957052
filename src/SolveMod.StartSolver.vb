Option Compare Text
Option Strict Off
Option Explicit On
Imports System.IO
Partial Module SolveMod

    '********************************************************************************************************
'Current Version 7_0 (August 2015)
'********************************************************************************************************
'This Visual Basic Code contains the  NUMERICAL SOLVER AND RELATED FUNCTIONS/PROCEDURES FOR THIS PROGRAM
    '********************************************************************************************************

    'CodeMod Modified from SolverErrors to SolverError (Thread Safe)!

    'CodeMod Modified from SolverCancel to SolverCancelFlag (Thread Sade)!

    'CodeMod Renamed Const p to pCon (Thread Safe)!

    Sub StartSolver(Optional RunIsCheckpointContinuation As Boolean = False)
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("In StartSolver")
        Dim DialogResult As System.Windows.Forms.DialogResult
        Dim Cancel_Op As Boolean
        Dim PathName As String
        FORMMDI.StopRecoveryFileTimer()

        'This flag and actvie flag will probably need to be evaluated more to ensure appropriate functionality in all execution contexts
        CheckpointIsActive = RunIsCheckpointContinuation
        ' Append mode needs both a checkpoint continuation and a valid transient output file. In
        ' that mode existing output is kept and only the output dependent windows are cleared.
        CheckpointAppendMode = CheckpointIsActive AndAlso TransOutFile.ValidOutputFileExists
        CheckpointDisable = True

        'CodeMod Used to be Local
        ErrorTrap = True

        ' The demo checks exit before any output is cleared or the model is marked unsaved.
        If DemoType = 3 Then
            'Exit if calculations are violating demo conditions
            If CheckDemoOK() = 0 Then
                Exit Sub
            End If

        ElseIf DemoType = 1 Then
            ' Exit if model is not approved demo case
            If Not DemoOption1Valid() Then
                ShowMessage("You can only run a valid Walk Through Example model in Demo Option 1.")
                Exit Sub
            End If
        ElseIf DemoType = 2 Then
            ' Exit if Graph objects are copied or link to different type of cases
            If Not DemoOption2Valid() Then
                FORMMDI(8) = False
                FORMMDI(5) = False
                Exit Sub
            End If
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Setting icons")
        With AllJctTypeObj 'incrementing icon for sources and sinks
            ' IconRotation stops increasing once it reaches 10000.
            If .IconRotation < 10000 Then
                .IconRotation = .IconRotation + 1

            End If


            ' This block runs only while IconIndex is at most 1. Setting it to 2 keeps the outputs
            ' from being reseeded on later runs.
            If .IconIndex <= 1 Then
                .OutputPressureStag = .InitialPressure / 1.0#
                .OutputTemperatureStag = .InitialTemperature / 2.0#
                .SolverCost = .InitialCost / 3.0#
                .IconIndex = 2

                If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then WriteDebugLineToFile("AllJctTypeObj.OutputPressureStag = " & .OutputPressureStag)
                If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then WriteDebugLineToFile("AllJctTypeObj.OutputTemperatureStag = " & .OutputTemperatureStag)
                If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then WriteDebugLineToFile("AllJctTypeObj.SolverCost = " & .SolverCost)

            End If
        End With

        'check for save
        If CommonStrings.ToUpperAFT(ProjectName).Trim = "UNTITLED" Then
            SaveProjectAsDialog(Cancel_Op, True)  'get user acknowlegedgement that model results get cleared from screen and must be saved
            If Cancel_Op Then
                Exit Sub
            End If
            'flag this so that you know to reset model name if you cancel solver
        End If

        ' The model is marked as needing its output erased before any output is cleared, so a run
        ' that exits early still leaves that state.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Clearing flags and output")
        FORMWorkspace.UndoFlag = editEnum.EditNone

        ' User Has Access at this point
        ' Modify the model as necessary

        SolverError = SolverErrorEnum.NO_ERRORS

        If Not CheckpointAppendMode Then
            ' Batch runs never prompt and always take the silent clearing path.
            If Not BatchMode And ComponentData.OutputData.IsThereOutput Then '* Ask the user if they want to clear the output or cancel
                ClearOutputWindows(True, True, True, Cancel_Op)
                If Cancel_Op Then
                    Exit Sub
                End If
            Else
                '* There is no output, but clear the rest of the output dependent windows
                ClearOutputWindows(True, True, False, False, False)
            End If
        Else
            ClearOutputDependentWindows()
        End If

        MessageManager.Clear()

        ' SolverError was reset to NO_ERRORS above, so a cancel here can only come from the
        ' clearing calls in between.
        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            Exit Sub
        End If

        '* Stores the time step when the runs terminates prematurely
        RunCompleteFlag = 0
        RunTerminatedTimeStep = 0
        RunTerminatedTime = 0.0!

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Cleaning tag registeries")
        JctTagRegister.CleanUpDeletedTags()
        PipeTagRegister.CleanUpDeletedTags()
        ForceSetManager.ClearAllUnusedTags()

        With TransientControl
            .TimeStep = SectioningData.TimeStep
            .TimeStepSeconds = SectioningData.TimeStep
            .TimeStepUnits = "seconds"
        End With

        ' This allocates 10001 history entries (0 to 10000), which are released at the end of the
        ' run.
        ReDim History(10000)

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Starting to load the Solution Progress form")
        FORMSolutionProgress = New SolutionProgress_Form
        With FORMSolutionProgress
            .Paused = False
            .Cancelled = False
            .LST_Message.Items.Clear()
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    .ActiveFrm = FORMWorkspace
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    .ActiveFrm = FORMInput
                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    .ActiveFrm = FORMOutput
                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    .ActiveFrm = FormGraphTabber
                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    .ActiveFrm = FORMVisual
            End Select

            StartDateAndTime = Now.ToString  '* Store time/date when run Started
            VersionRunForArchive = GetAppVersionString()

            ' A silent batch run calls the solver directly with no dialog. DialogResult is then
            ' set to OK or Cancel from SolverError, so the code below treats both paths the same
            ' way.
            If BatchMode Then
                If SilentBatchRun Then
                    RunSolver(runsolverEnum.runsolver_Iterate, False, "")
                    If SolverError = SolverErrorEnum.NO_ERRORS Then
                        '' for multi-scenario 
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            ' Steady analysis passes -1 and every other analysis type passes 0.
                            ViewResults(False, True, True, -1)
                        Else
                            ViewResults(False, True, True, 0)
                        End If
                        DialogResult = System.Windows.Forms.DialogResult.OK
                    Else
                        '' bypassed this step if the case was error and resulted in  cancel 
                        DialogResult = System.Windows.Forms.DialogResult.Cancel
                    End If
                Else
                    DialogResult = FORMSolutionProgress.ShowDialog(FORMMDI)
                End If
            Else
                DialogResult = FORMSolutionProgress.ShowDialog(FORMMDI)
            End If

            If (DialogResult <> System.Windows.Forms.DialogResult.Cancel And (Not BatchMode)) Then
                ' This is true only when the active form is FORMOutput, FORMWorkspace or
                ' FormGraphTabber.
                If (Not (.ActiveFrm IsNot FORMOutput AndAlso .ActiveFrm IsNot FORMWorkspace) OrElse .ActiveFrm Is FormGraphTabber) Then
                    ExcelExportMgr.ExecuteExcelExport(FORMMDI, True, False)
                End If
            End If

            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW And .ActiveFrm Is FormGraphTabber Then
                FORMMDI.SetActiveForm(FORMWorkspace)
            End If
            FORMMDI.SetActiveForm(.ActiveFrm)

            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("DlgResult = " & DialogResult)
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("FORMIterate.DialogResult = " & FORMSolutionProgress.DialogResult)
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("FORMIterate.Cancelled = " & FORMSolutionProgress.Cancelled)


            '*************
            '* If the solver is cancelled reset any changes made during the run.
            '*************
            If (DialogResult = System.Windows.Forms.DialogResult.Cancel) And Not (SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT) Then
                ' A cancel undoes the changes made during the run, unless the solver asked to keep
                ' its output.
                ResetModelToOnCancel()
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW And .ActiveFrm Is FORMVisual Then
                    FORMMDI.ActiveContentChanged(FORMVisual)
                End If
            End If

            If .Minimized Then Application.DoEvents()
            If Not BatchMode Then
                ' This pumps messages until the progress form's auto timer stops. If the timer is
                ' not in use, the loop exits at once.
                Do
                    If Not (.UseTimer) Or Not (.TIM_Auto.Enabled) Then Exit Do
                    Application.DoEvents()
                Loop
            End If
            SolverCancelFlag = .Cancelled
            Cancel_Op = .Cancelled
        End With

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Unloading the Solutions Progress form")

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Cancel_Op = " & Cancel_Op)
        ' Output survives when the run was not cancelled or kept its output, or when a
        ' multi-scenario warning exists. Otherwise the output flag is zeroed and the transient
        ' output file is closed and deleted.
        If (Not Cancel_Op Or SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT) And ComponentData.OutputData.IsThereOutput Then
            ArrangeFormOutput()
        ElseIf MultiScenarioOutputWarningExists Then
            ' to Keep Graph
            ArrangeFormOutput()
        Else
            ComponentData.OutputData.IsThereOutput = 0
            ClearOutputWindows(False, False, False, False, True)
            TransOutFile.CloseAndDeleteFile()
        End If
        If (Not Cancel_Op) And ComponentData.OutputData.IsThereOutput Then
            ' CodeMod Deleted variables that are no longer used in the legacy projects
            ' To Write the output file automatically
            If Not BatchMode Then
                PrintExternal()
            Else
                ' This skips only the batch file writing. The multi-scenario export and the layer
                ' and colour map refresh below still run.
                If BatchFlagConvertFiles Then GoTo ReexportJump

                'Changes to export the batch exports to one file--SEE CHANGES IN FORMMDI ALSO
                If Not BatchFlagExportOutput Then
                    PrintBatch()
                Else

                    If BatchFlagJSONExport Then
                        Dim json_export As CodeBase.CompareTools.Compare_Export.Model
                        json_export = CompareTools.Tools.GenerateModelExport(BatchJSONObject)
                        ' Dots are stripped from the key. "Model.v2.xyz" gives "Model.v2" without
                        ' the extension, and the key is "Modelv2".
                        BatchJSONObject.Models.Add(Path.GetFileNameWithoutExtension(json_export.FileName).Replace(".", ""), json_export)
                    Else
                        PathName = BuildFilePath(ProjectName, 2)
                        ' This swaps the last three characters for TXT, so "Run.abc" becomes
                        ' "Run.TXT". A path shorter than three characters makes Substring throw.
                        PathName = PathName.Substring(0, Len(PathName) - 3) + "TXT"
                        ExportOutput(PathName, ",", Convert.ToChar(34), BatchFlagExportOutput)

                        PrintBatch()

                        FORMMDI.GraphList.BatchExport(BuildFilePath("", 2), ProjectName)
                    End If

                End If
ReexportJump:
            End If
                'End of output writing code

            'for multiscenario batch export
            If FORMMDI.GraphList.BatchMultiScenarioGraphName <> "" And BatchMode = True Then
                FORMMDI.GraphList.BatchMultiScenario()
            End If


            ' With XTSEnabled, text parameters use index 0 and the workspace slider is set up.
            ' Otherwise index -1 is used.
            If XTSEnabled Then
                LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, 0)
                FORMWorkspace.SetupSlider_WS(0)
            Else
                LayerApplySelectedTextParameters(ComponentData.objtypesEnum.objtypeBoth, -1)
            End If

            Dim colorMapLayerID As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID
            ' The colour map is refreshed only for a positive layer ID that has an entry. Points
            ' are generated before the scale is computed, and the scale before it is applied.
            If colorMapLayerID > 0 Then
                If ColorMapInfoByLayer.ContainsKey(colorMapLayerID) Then
                    GeneratePointsForPipeColoring()
                    GetScaleMaxMin(ColorMapInfoByLayer(colorMapLayerID))
                    ColorMapInfoByLayer(colorMapLayerID).ApplyMapOrAnimationToWorkspace()
                    FORMMDI.WorkspaceLayers.AnimLayerVisibleCheck()
                    If ColorMapInfoByLayer(colorMapLayerID).IsAnimLayer Then
                        FORMWorkspace.SetWorkspaceAnimation()
                    End If

                End If
            End If
            FORMMDI.WorkspaceLayers.UpdateColorMapWarningIcon()
        End If

        If FORMSolutionProgress IsNot Nothing Then FORMSolutionProgress.SolutionFormStatus = SolutionProgress_Form.solutionformEnum.solutionformDone

        History = Nothing
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Leaving StartSolver")
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub ' END StartSolver
    ''' <summary>
    ''' This subtracts the dynamic pressure, scaled by pCon, from the total pressure. For example,
    ''' LocalFlow 10, Density 2 and Area 1 give a velocity of 5, so the dynamic term is 0.5 * 2 * 25
    ''' * pCon = 25 * pCon.
    ''' </summary>
    Friend Function StaticPress(ByVal TotalPressure As Double, ByVal LocalFlow As Double, ByVal Area As Single, ByVal Density As Single) As Single
        'Given totalpressure and local flow, calculate static
        'pressure. Then adjust pressure drop due to change in flow

        'Type declaration statements
        Dim SpecVelocity As Single
        '* Calculate velocity at this point in pipe
        SpecVelocity = LocalFlow / (Density * Area)
        StaticPress = TotalPressure - 0.5 * Density * SpecVelocity ^ 2 * pCon

    End Function

    ''' <summary>
    ''' This returns 64.34808 * f_BH * b and also passes Re_BH and f_BH back through the arguments.
    ''' Any VariableProperties value other than vpNONE or vpPIPES leaves b and C at zero.
    ''' </summary>
    Private Function Stock_f_BH(ByRef Pipe As Integer, ByRef mdot As Double, ByRef Re_BH As Single,
                             ByRef f_BH As Single) As Single
        Dim b As Single
        Dim C As Single
        Dim Velocity As Single

        Select Case SystemData.VariableProperties
            Case VariablePropEnum.vpNONE
                With SystemData.ViscosityData
                    Call Pipe_Mod.GetStockCoeffBH(.PulpType, b)
                    C = .Viscosity(1)
                End With
            Case VariablePropEnum.vpPIPES
                With PipeObj(Pipe).ViscosityData
                    Call Pipe_Mod.GetStockCoeffBH(.PulpType, b)
                    C = .Viscosity(1)
                End With
        End Select
        Dim ptr_ As Pipe_Cls = PipeObj(Pipe)
        'UPGRADE_WARNING: Narrowing conversion may result in wrong answer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F685CDA-3824-476B-9FE5-9A5E6CC016DD"'
        Velocity = mdot / ptr_.Area(diaChangeEnum.diaSolverReduced) / ptr_.rho
        Re_BH = ptr_.IDFeet(diaChangeEnum.diaSolverReduced) ^ 0.205 * Velocity * ptr_.rho / C ^ 1.157
        'UPGRADE_WARNING: Narrowing conversion may result in wrong answer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F685CDA-3824-476B-9FE5-9A5E6CC016DD"'
        f_BH = 3.97 / Re_BH ^ 1.636 ' Hanks and Bennet

        Stock_f_BH = 64.34808 * f_BH * b

    End Function
    ''' <summary>
    ''' This returns a friction factor and passes VMax and Vw, both in m/s, back through the
    ''' arguments.
    ''' </summary>
    Private Function Stock_f_Duffy(ByRef Pipe As Integer, ByRef mdot As Double, ByRef VMax As Single, ByRef Vw As Single) As Single
        Dim b As Single
        Dim Se As Single
        Dim Cv As Single
        Dim Y As Single
        Dim c As Single
        Dim VI As Single
        Dim VF As Single
        Dim IDExp As Single
        Dim temp As Double
        Dim VMETER As Single
        Dim IDMETER As Single
        Dim DeltaPmeter As Single
        Dim Velocity As Single
        Dim VelocityMeter As Single
        Select Case SystemData.VariableProperties
            Case VariablePropEnum.vpNONE
                With SystemData.ViscosityData
                    Call GetStockCoeffDuffy(.PulpType, b, Y, IDExp, c, VF, VI)
                    Se = .Viscosity(1)
                    Cv = .Viscosity(2)
                End With
            Case VariablePropEnum.vpPIPES
                With PipeObj(Pipe).ViscosityData
                    Call GetStockCoeffDuffy(.PulpType, b, Y, IDExp, c, VF, VI)
                    Se = .Viscosity(1)
                    Cv = .Viscosity(2)
                End With
        End Select
        Dim ptr_ As Pipe_Cls = PipeObj(Pipe)
        ' Dividing by 0.00328084 multiplies by 304.8 per foot, so IDMETER holds millimetres, not
        ' metres. For example, 1 ft gives 304.8.
        IDMETER = ptr_.IDFeet(diaChangeEnum.diaSolverReduced) / 0.00328084
        ' A negative Cv means it is worked out from the mean stagnation temperature. The
        ' temperature is taken from Rankine to Celsius, and Cv = 1 + (35 - T) / 100. For example,
        ' 25 °C gives 1.1 and 35 °C gives 1.0.
        If Cv < 0.0! Then
            temp = Avg_D(ptr_.OutputTemperatureStag(1), ptr_.OutputTemperatureStag(2))
            VMETER = temp / 1.8 - 273.15
            Cv = 1.0 + (35.0! - VMETER) / 100.0
        End If
        'UPGRADE_WARNING: Narrowing conversion may result in wrong answer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F685CDA-3824-476B-9FE5-9A5E6CC016DD"'
        Velocity = mdot / ptr_.Area(diaChangeEnum.diaSolverReduced) / ptr_.rho
        ' This converts ft/s to m/s, because VMax and Vw are in m/s.
        VelocityMeter = Velocity / 3.28084
        VMax = VI * Se ^ VF ' m/s
        Vw = 1.22 * Se ^ 1.4 ' m/s
        ' Above Vw the water-type f_factor result is used instead of the Duffy correlation. Before
        ' that call this sets RoughnessType on the pipe itself: 0 when eps is positive, otherwise
        ' 2.
        If VelocityMeter > Vw Then
            If ptr_.eps(diaChangeEnum.diaSolver) > 0.0! Then
                ptr_.RoughnessType = 0
            Else
                ptr_.RoughnessType = 2
            End If

            Stock_f_Duffy = f_factor(Pipe, mdot, -1, True)

            Exit Function
        Else
            If VelocityMeter > VMax Then VelocityMeter = VMax
            ' This floor keeps Velocity ^ 2 in the divisor above zero. It recomputes VelocityMeter
            ' from the floored value, so for this case it overrides the VMax clamp.
            If Velocity < 0.01! Then
                Velocity = 0.01!
                VelocityMeter = Velocity / 3.28084
            End If
            DeltaPmeter = Cv * c * VelocityMeter ^ b * Se ^ Y * IDMETER ^ IDExp
            'UPGRADE_WARNING: Narrowing conversion may result in wrong answer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F685CDA-3824-476B-9FE5-9A5E6CC016DD"'
            Stock_f_Duffy = DeltaPmeter / 100.0 * (2 * ptr_.IDFeet(diaChangeEnum.diaSolverReduced) * 32.17404) / Velocity ^ 2

        End If
    End Function
End Module

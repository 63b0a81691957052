' Rebuilds the graph's legend and animation settings for the form's current usage type, and checks
' the start and stop times typed for transient pipe and junction data. ApplyLegendToCurrentGraph
' validates the form, stops any running animation, marks the titles, legend and Y axis dirty, and
' hands off to the legend routine that matches mFormUsageType. It then clears those dirty flags,
' sets the animation mode and type on FORMGraph, and may show a warning about system curves.
' StartStop_Time_Status checks the time text boxes in a fixed order and stops at the first
' failure. Both methods report success through a Boolean result.
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Math

Imports AFTUserformControls


Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its selected unit name sets the factor that converts the transient control stop time in the
    ''' junction time checks, so the typed junction times are compared in this unit.
    ''' </summary>
    Public WithEvents cmb_TransientJunctionsXUnits As AFTUnitComboBox

    ''' <summary>
    ''' Returns False only when ValidateMe fails, and then nothing on the graph is touched. Once
    ''' validation passes, the result stays True even if the system curve warning is shown at the
    ''' end.
    ''' </summary>
    Private Function ApplyLegendToCurrentGraph() As Boolean

        ' Assumed to succeed. Only the validation failure just below sets the result to False.
        ApplyLegendToCurrentGraph = True

        If ValidateMe() = False Then
            ApplyLegendToCurrentGraph = False
            Exit Function
        End If


        ' Hides the multi-graph panel before the legend is rebuilt for a single usage type.
        FORMGraph.pnlMultiGraph.Visible = False

        ' Passed to each legend routine below. Only one case of the Select runs, so it is still
        ' False whenever one of the "= False" guards is tested.
        Dim DirtySkippedData As Boolean = False

        ' Resets the skip state to its starting values so that the legend routines begin from the
        ' same point on every apply.
        SkippedData = False
        skipdata = 1

        ' Records which usage type was applied on this call.
        GraphTypeLastTime = mFormUsageType

        ' Cleared here and again after the dispatch. Only the system curve case sets it to True in
        ' between.
        FORMGraph.RunningSolverForSystemCurve = False

        ' Any animation that is playing, paused or stepping is terminated before the graph data is
        ' rebuilt. The NotUsed and other modes are left as they are.
        Select Case FORMGraph.AnimationMode
            Case AnimationModeEnum.AnimationModePlay, AnimationModeEnum.AnimationModePause, AnimationModeEnum.AnimationModeStep
                FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeTerminate
        End Select

        ' Copies the animation time units from the profile or gradeline combo before the legend is
        ' built. The same copy is made again after the animation settings below.
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
            Case formusageEnum.formusageGraphGradeline
                FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
        End Select

        ' Each element is flagged dirty so that the legend routines rebuild it. The flags are
        ' cleared once the dispatch below finishes.
        DirtyGraphTitle = True
        DirtyLeftTitle = True
        DirtyBottomTitle = True
        DirtyLegend = True
        DirtyYAxis = True
        ' The design alert flags are reset before the legend routines run.
        MaxDesignAlertExistsY1 = False
        MinDesignAlertExistsY2 = False

        ' Set before the dispatch, so every legend routine starts with EqualXDataPoints True.
        FORMGraph.EqualXDataPoints = True

        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve
                If DirtySkippedData = False Then
                    ' Pump versus system curve data uses the newer default legend routine.
                    SetDefaultLegendNew(DirtySkippedData)

                End If

            Case formusageEnum.formusageGraphSystemCurve
                ' The only case that sets this flag. It stays True just until the reset after the
                ' Select.
                FORMGraph.RunningSolverForSystemCurve = True



            Case formusageEnum.formusageTransientWHPipeData
                If DirtySkippedData = False Then
                    SetDefaultLegendNew(DirtySkippedData)

                End If


            Case formusageEnum.formusageTransientWHJctData
                If DirtySkippedData = False Then
                    SetDefaultLegendNew(DirtySkippedData)

                End If


            ' A transient WH profile gets plot type 0 and the newer default legend. Any other
            ' analysis type rebuilds its scenario list instead.
            Case formusageEnum.formusageGraphProfile
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    FORMGraph.PlotType = 0
                    SetDefaultLegendNew(DirtySkippedData)

                Else
                    ' The list of existing scenario indexes is emptied first, so
                    ' SetupScenarios(True, True) starts from an empty list rather than adding to
                    ' the old one.
                    ScenarioIDXsExisting.Clear()
                    SetupScenarios(True, True)
                    FORMGraph.PlotType = 0
                End If

            Case formusageEnum.formusageTransientXTSData
                If DirtySkippedData = False Then
                    ' XTS transient data uses the older SetDefaultLegend, not SetDefaultLegendNew.
                    SetDefaultLegend(DirtySkippedData)

                End If

            ' The slurry system curve takes no legend action here.
            Case formusageEnum.formusageGraphSlurrySystemCurve

            Case formusageEnum.formusageTransientWHForceData
                ' Force data calls SetDefaultLegend without the DirtySkippedData guard.
                SetDefaultLegend(DirtySkippedData)

            Case formusageEnum.formusagePFA
                ' PFA usage builds its graph through Show_PFAData rather than a default legend
                ' routine.
                Show_PFAData(DirtySkippedData)
        End Select

        ' Always cleared after the dispatch, whichever case ran.
        FORMGraph.RunningSolverForSystemCurve = False

        ' Everything is now rebuilt, so the dirty flags are cleared. DirtyColors is cleared here
        ' too, although it was not set to True above.
        DirtyColors = False
        DirtyGraphTitle = False
        DirtyBottomTitle = False
        DirtyLeftTitle = False
        DirtyLegend = False
        DirtyYAxis = False

        ' Animation is only set up for profile and gradeline graphs. Every other usage type ends
        ' with the mode NotUsed and the type paramValMax.
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                ' A transient WH or XTS analysis animates unless "none" is checked. For example, a
                ' steady analysis always takes the Else branch, giving the mode NotUsed and the
                ' type paramValTime.
                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And
                opt_ProfileAnimateNone.Checked = False Then
                    ' The two checks run in order, so if both options were checked the solver type
                    ' set second would win. If neither is checked, AnimationType keeps its
                    ' previous value.
                    If Opt_ProfileAnimateOutput.Checked Then
                        FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
                    End If
                    If Opt_ProfileAnimateSolver.Checked Then
                        FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
                    End If

                    ' Initialize is set first and Pause second, so the graph is left in Pause mode
                    ' and waits for the user to start playback.
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeInitialize
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePause

                Else
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed

                    FORMGraph.AnimationType = paramValEnum.paramValTime

                End If

                ' The time units are copied again after the animation mode and type are set, from
                ' the same combo as before.
                FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
            Case formusageEnum.formusageGraphGradeline
                ' Follows the same rules as the profile branch, but reads the gradeline option
                ' buttons and the gradeline time units combo.
                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And
                OPT_GradelineAnimateNone.Checked = False Then
                    If OPT_GradelineAnimateOutput.Checked Then
                        FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
                    End If
                    If OPT_GradelineAnimateSolver.Checked Then
                        FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
                    End If


                    ' As in the profile branch, the animation is initialized and then left paused.
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeInitialize
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePause

                Else
                    FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed

                    FORMGraph.AnimationType = paramValEnum.paramValTime

                End If


                FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
            Case Else
                FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed
                FORMGraph.AnimationType = paramValEnum.paramValMax
        End Select

        ' The warning can only appear for the system curve and pump versus system curve types, and
        ' only after an XTS analysis or a run with gscAccessUse.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or
        FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            Select Case mFormUsageType
                Case formusageEnum.formusageGraphSystemCurve, formusageEnum.formusagePumpSystemCurve

                    Dim MsgText As String
                    ' The outer If requires XTS or gscAccessUse, so one of these three branches
                    ' always assigns MsgText before text is appended to it.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS _
                    And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                        MsgText = "System curve and Pump vs. system curve generation after an XTS and/or GSC run" _
                                                & " will show the curves based on the very first time step"
                        MsgText = MsgText & " and initial user values, not the final XTS and/or GSC results."
                    ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        MsgText = "System curve and Pump vs. system curve generation after an XTS run will show" _
                                                 & " the curves at the very first time step."
                    ElseIf FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                        MsgText = "System Curve and Pump vs. System Curve generation after a GSC run will show" _
                                                & " the curves based on the initial user values, not the final" _
                                                & " GSC values."
                    End If


                    ' The step-by-step instructions for showing curves from final results are
                    ' added whichever opening sentence was chosen.
                    MsgText = MsgText & vbCrLf & vbCrLf
                    MsgText = MsgText & "To show the curves based on the final results, do the following:"
                    MsgText = MsgText & vbCrLf
                    MsgText = MsgText & vbCrLf & "1. Change to the Output window"
                    MsgText = MsgText & vbCrLf & "2. Create a Disconnected Scenario from the Tools menu"
                    MsgText = MsgText & vbCrLf & "3. Load that scenario in Scenario Manager"
                    MsgText = MsgText & vbCrLf & "4. Generate the curve again"

                    ' The alternative route is added only for a steady analysis with gscAccessUse.
                    ' An XTS analysis never gets these extra steps.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady _
                    And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then

                        MsgText = MsgText & vbCrLf & vbCrLf
                        MsgText = MsgText & "Alternatively, you can:"
                        MsgText = MsgText & vbCrLf
                        MsgText = MsgText & vbCrLf & "1. Use the 'Transfer Results to Initial' feature on" _
                                                 & " the Edit menu to update the input values to the GSC results"
                        MsgText = MsgText & vbCrLf & "2. Rerun the model (you can turn off GSC)"
                        MsgText = MsgText & vbCrLf & "3. Generate the curve again"


                    End If

                    ' Shown with the exclamation style. The function still returns True after the
                    ' warning.
                    MsgBoxtoErrorMsg(MsgText, vbExclamation, AFTAppName)

                Case Else

            End Select
        End If

    End Function

    Private Function SetupSlurryInfo(ByVal SetGraphFormVariables As Boolean) As AFTGraphFunctions.SlurryInfo

        SetupSlurryInfo = Nothing

    End Function


    ''' <summary>
    ''' Returns True when the time boxes pass every check, and also for usage types other than
    ''' transient pipe or junction data, which are not checked. On the first failure it clears the
    ''' offending box, shows a message, focuses the box and returns False, so later checks are
    ''' skipped.
    ''' </summary>
    Private Function StartStop_Time_Status() As Boolean
        Dim Msg As String
        ' Used only as TryParse outputs. Every comparison after parsing converts the box text
        ' again with CSingle.
        Dim MinTime As Single, MaxTime As Single

        StartStop_Time_Status = True

        Select Case mFormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                With txt_TransientPipeStartTime
                    'if no value the put in the initial 0 value
                    If String.IsNullOrEmpty(.Text) Then
                        .Text = "0"
                    Else
                        ' Text that fails to parse is rejected before CSingle is reached, so the
                        ' CSingle below only converts text that has already parsed.
                        If Single.TryParse(.Text, MinTime) = False Then
                            .Text = ""
                            Msg = "Only real numbers are allowed for the start time. Please enter a new start time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                        'negative start time check
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            Msg = "The start time cannot be negative. Please enter a new start time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                    End If
                End With

                With txt_TransientPipeStoptime
                    'if no value the put in the initial 0 value
                    If String.IsNullOrEmpty(.Text) Then
                        .Text = "0"
                    Else
                        If Single.TryParse(.Text, MaxTime) = False Then
                            .Text = ""
                            Msg = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                        'negative stop time check
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            Msg = "The stop time cannot be negative. Please enter a new stop time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                    End If
                End With

                ' Start must be strictly below stop. For example, start 5 with stop 3 fails the
                ' first test, and start 5 with stop 5 fails the second. Both failures clear the
                ' stop box, not the start box.
                If CSingle(txt_TransientPipeStartTime.Text) > CSingle(txt_TransientPipeStoptime.Text) Then
                    txt_TransientPipeStoptime.Text = ""
                    Msg = "The stop time cannot be less than the start time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CSingle(txt_TransientPipeStartTime.Text) = CSingle(txt_TransientPipeStoptime.Text) Then
                    txt_TransientPipeStoptime.Text = ""
                    Msg = "The stop time must be greater than the start time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If

                ' The transient control stop time is stored in seconds. It is scaled by the factor
                ' between Seconds and the unit selected in the pipe X-units combo, so it can be
                ' compared with the typed times in that unit.
                Dim ControlStopTime As Single = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitsTypeEnum.unitsTypeTIME_s, "Seconds", cmb_TransientPipeXUnits.AFTListSelectedNameText)

                'Check the start time
                If CSingle(txt_TransientPipeStartTime.Text) > ControlStopTime Then
                    txt_TransientPipeStartTime.Text = ""
                    Msg = "The start time must be less than the transient control stop time. Please enter a new start time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If

                ' This is the same value as above, recomputed before the stop time check.
                ControlStopTime = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitsTypeEnum.unitsTypeTIME_s, "Seconds", cmb_TransientPipeXUnits.AFTListSelectedNameText)

                'Check the stop time
                If CSingle(txt_TransientPipeStoptime.Text) > ControlStopTime Then
                    txt_TransientPipeStoptime.Text = ""
                    Msg = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientPipeStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                Else
                    'continue
                End If

            ' Junction data goes through the same checks in the same order as pipe data, but uses
            ' the junction text boxes and the junction X-units combo.
            Case formusageEnum.formusageTransientWHJctData
                With txt_TransientJunctionsStartTime
                    'if no value the put in the initial 0 value
                    If String.IsNullOrEmpty(.Text) Then
                        .Text = "0"
                    Else
                        If Single.TryParse(.Text, MinTime) = False Then
                            .Text = ""
                            Msg = "Only real numbers are allowed for the start time. Please enter a new start time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                        'negative start time check
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            Msg = "The start time cannot be negative. Please enter a new start time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                    End If
                End With

                With txt_TransientJunctionsStoptime
                    'if no value the put in the initial 0 value
                    If String.IsNullOrEmpty(.Text) Then
                        .Text = "0"
                    Else
                        If Single.TryParse(.Text, MaxTime) = False Then
                            .Text = ""
                            Msg = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                        'negative stop time check
                        If CSingle(.Text) < 0 Then
                            .Text = ""
                            Msg = "The stop time cannot be negative. Please enter a new stop time."
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            .Focus()
                            StartStop_Time_Status = False
                            Exit Function
                        End If
                    End If
                End With

                ' Start must be strictly below stop here too, and either failure clears the
                ' junction stop box.
                If CSingle(txt_TransientJunctionsStartTime.Text) > CSingle(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = ""
                    Msg = "The stop time cannot be less than the start time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                ElseIf CSingle(txt_TransientJunctionsStartTime.Text) = CSingle(txt_TransientJunctionsStoptime.Text) Then
                    txt_TransientJunctionsStoptime.Text = ""
                    Msg = "The stop time must be greater than the start time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If

                ' The control stop time in seconds is converted to the unit selected in the
                ' junction X-units combo before it is compared.
                Dim ControlStopTime As Single = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitsTypeEnum.unitsTypeTIME_s, "Seconds", cmb_TransientJunctionsXUnits.AFTListSelectedNameText)

                'Check the start time
                If CSingle(txt_TransientJunctionsStartTime.Text) > ControlStopTime Then
                    txt_TransientJunctionsStartTime.Text = ""
                    Msg = "The start time must be less than the transient control stop time. Please enter a new start time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStartTime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                End If

                ' This is the same value as above, recomputed before the junction stop time check.
                ControlStopTime = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(UnitsTypeEnum.unitsTypeTIME_s, "Seconds", cmb_TransientJunctionsXUnits.AFTListSelectedNameText)

                'Check the stop time
                If CSingle(txt_TransientJunctionsStoptime.Text) > ControlStopTime Then
                    txt_TransientJunctionsStoptime.Text = ""
                    Msg = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    txt_TransientJunctionsStoptime.Focus()
                    StartStop_Time_Status = False
                    Exit Function
                Else
                    'continue
                End If

        End Select


    End Function


End Class

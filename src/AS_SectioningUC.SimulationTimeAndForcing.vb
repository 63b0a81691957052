' Keeps the transient timing held in TransientControl (time step, stop time, output frequency and
' total steps) in step with the sectioning screen, and writes the pulse forcing function onto the
' pulse junction. UpdateSimulationTimeLabels is the central recompute. DetermineStopTimeToDisplay
' checks the stop time against a minimum taken from PFA_Mod.Tc, then calls back into
' UpdateSimulationTimeLabels with ViaDetermineStopTimeFunct set so the two do not call each other
' forever. The shared flags LoadFlag, InUpdateSimulationLabels, StopTimeUnitsChanged and
' StopTimeTextChangedByUser decide which branch each of them takes. ApplyForcingFunction builds
' the pulse, low-pass filtered if asked, and copies it into the junction's transient table. The
' other handlers set output frequency, grid scrolling and tooltips, and the darkened overlay shown
' when sectioning is unavailable.
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic


Partial Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Recomputes the time step, stop time, output frequency and step count from the current
    ''' controls, or resets everything to "Not Determined Yet" when the time step, start time or
    ''' units are missing.
    ''' </summary>
    Private Sub UpdateSimulationTimeLabels(Optional ByVal InLoad As Boolean = False, Optional ByVal ViaDetermineStopTimeFunct As Boolean = False)

        ' Does nothing while the control is loading, so partly filled controls are not read.
        If LoadFlag = True Then Exit Sub

        If FORMMDI.pfaAccess <> pfaAccessEnum.pfaAccessUse Then Exit Sub

        ' DetermineStopTimeToDisplay reads this flag to take its Case True branch and to skip the
        ' non-positive stop time error while this method runs.
        InUpdateSimulationLabels = True

        With SimulationDuration_UC1

            ' AndAlso short-circuits, so CDbl only runs on a non-empty time step label.
            If LBL_TimeStep.Text <> "" AndAlso CDbl(LBL_TimeStep.Text) > 0 AndAlso .TXT_StartTime.Text <> "" AndAlso .CMB_TimeUnits.Text <> "" Then

                ' The time step is always stored in seconds and only converted to the chosen units
                ' for display.
                TransientControl.TimeStepSeconds = CalcTimeStep()
                TransientControl.TimeStep = TransientControl.TimeStepSeconds
                TransientControl.TimeStepUnits = "seconds"

                TransientControl.TimeUnits = .CMB_TimeUnits.Text

                .LBL_TimeStepSizeHeader.Text = "Time Step (" & ShortTimeUnits(TransientControl.TimeUnits) & "):"
                .LBL_TimeStepSize.Text = FormatStandard(TransientControl.TimeStepSeconds * Convert_From_seconds(TransientControl.TimeUnits), True)

                CalculateSectionPipesVariables()
                ' When called from DetermineStopTimeToDisplay this call is skipped, because that
                ' method ends by calling back here.
                If ViaDetermineStopTimeFunct = False Then DetermineStopTimeToDisplay(InLoad)

                ' Read only after DetermineStopTimeToDisplay, which may have rewritten the text to
                ' the minimum.
                Dim StopTimeLocal As Single = CSingle(.TXT_StopTime.Text, False, False)

                ' The start time is always zero, so the step count below depends only on stop time
                ' and step size.
                TransientControl.StartTime = 0.0
                TransientControl.StartTimeSeconds = 0.0

                TransientControl.StopTime = StopTimeLocal
                ' Stop time in seconds is the display value times the units factor; with a factor
                ' of 60 and a stop time of 2, StopTimeSeconds is 120.
                TransientControl.StopTimeSeconds = CSingle(CStr(Convert_To_seconds(.CMB_TimeUnits.Text) * StopTimeLocal), False, False)

                LBL_BlockSizeValue.Text = PressureResponseBlockSize

                ' With a decimation factor, the "Selected" option writes every DecimationFactor-th
                ' step; otherwise every step is written.
                If DecimationFactor > 0 Then
                    OPT_OutFileFrequency_Selected.Text = "Only Required (Every " & DecimationFactor & ") Time Steps"
                    If OPT_OutFileFrequency_Selected.Checked = True Then TransientControl.Frequency = DecimationFactor Else TransientControl.Frequency = 1
                Else
                    OPT_OutFileFrequency_Selected.Text = "Only Required Time Steps"
                    TransientControl.Frequency = 1
                End If

                ' Step count is the duration divided by the step, rounded by NearLong; 120 s at
                ' 0.01 s gives 12000 steps.
                TransientControl.TotalTimeSteps = NearLong((TransientControl.StopTimeSeconds - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds, False)
                .LBL_TotalTimeSteps.Text = CStr(TransientControl.TotalTimeSteps)

                BTN_PFAGraphs.Enabled = UnitsExist(PFAParameters.PFAPulseStartTimeUnits)

            Else

                ' Invalid inputs clear the displays and the stop time text, so no stale estimate
                ' is left showing.
                .LBL_TotalTimeSteps.Text = "Not Determined Yet"

                .LBL_TimeStepSize.Text = "Not Determined Yet"
                LBL_BlockSizeValue.Text = "Not Determined Yet"

                .TXT_StopTime.Text = ""

                LBL_FileSizeValue.Text = "Not Determined Yet"
                LBL_RunTimeValue.Text = "Not Determined Yet"

                BTN_PFAGraphs.Enabled = False

                TransientControl.TimeStep = Nothing
                TransientControl.TimeStepSeconds = Nothing

                TransientControl.StopTime = Nothing

            End If

        End With

        ' Cleared only at the end, so every nested call above sees the flag as set.
        InUpdateSimulationLabels = False

    End Sub

    Private Sub LBL_TimeStep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBL_TimeStep.TextChanged
        ' Any change to the time step recomputes every dependent value.
        UpdateSimulationTimeLabels()
    End Sub

    Private Sub SimulationDuration_UC1_TXTEndTimeChanged() Handles SimulationDuration_UC1.TXTEndTimeChanged
        ' A user edit is checked against the minimum first; the file size estimate then uses the
        ' result.
        DetermineStopTimeToDisplay()

        UpdateFileSizeEstimation()
    End Sub
    Private Sub SimulationDuration_UC1_CMBTimeUnitsChanged() Handles SimulationDuration_UC1.CMBTimeUnitsChanged

        ' The flag makes DetermineStopTimeToDisplay convert the existing stop time from the old
        ' units. PreviousTimeUnits is updated only afterwards, so that conversion still sees the
        ' old units.
        StopTimeUnitsChanged = True
        UpdateSimulationTimeLabels()
        SimulationDuration_UC1.PreviousTimeUnits = SimulationDuration_UC1.CMB_TimeUnits.AFTListSelectedNameText
        StopTimeUnitsChanged = False

    End Sub

    ''' <summary>
    ''' Checks the stop time text against the minimum and rewrites it to that minimum when it is
    ''' invalid or too small, showing a warning unless loading.
    ''' </summary>
    Private Sub DetermineStopTimeToDisplay(Optional ByVal InLoad As Boolean = False)

        Dim MinReqStopTime As Single
        Dim StopTimeLocal As Single

        ' Minimum stop time is Tc converted into the chosen units; with a factor of 0.5 and Tc of
        ' 4 it is 2.
        MinReqStopTime = CSingle(CStr(Convert_From_seconds(SimulationDuration_UC1.CMB_TimeUnits.Text) * PFA_Mod.Tc), False, False)

        Try

            ' A parse failure here, or the throw below, goes to the Catch, which resets the text
            ' to the minimum.
            StopTimeLocal = CSingle(SimulationDuration_UC1.TXT_StopTime.Text, False, False)

            ' A non-positive value counts as invalid only for a user edit; during a recompute it
            ' goes on to the minimum check.
            If StopTimeLocal <= 0 And InUpdateSimulationLabels = False Then
                Throw New Exception
            End If

            ' On a units change the same duration is re-expressed: old units to seconds, then
            ' seconds to new units.
            If StopTimeUnitsChanged = True Then

                With SimulationDuration_UC1
                    Dim StopTimeSeconds As Single = Convert_To_seconds(.PreviousTimeUnits) * StopTimeLocal
                    .TXT_StopTime.Text = CStr(StopTimeSeconds * Convert_From_seconds(.CMB_TimeUnits.Text))

                    If CDbl(.TXT_StopTime.Text) > MinReqStopTime Then
                        LBL_MinReqStopTimeInfoValue.Text = MinReqStopTime & " " & .CMB_TimeUnits.Text
                        LBL_MinStopTimeInfo.Visible = True
                        LBL_MinReqStopTimeInfoValue.Visible = True
                    Else
                        LBL_MinStopTimeInfo.Visible = False
                        LBL_MinReqStopTimeInfoValue.Visible = False
                    End If
                End With

                ' Exits without a recompute because this path runs inside
                ' UpdateSimulationTimeLabels.
                Exit Sub

            End If

        Catch ex As Exception

            ' Messages are suppressed during load; the value is still forced to the minimum.
            If LoadFlag = False Then ShowMessage("The Stop Time must be a valid number equal to or greater than " & MinReqStopTime & " " & SimulationDuration_UC1.CMB_TimeUnits.Text & "!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)

            SimulationDuration_UC1.TXT_StopTime.Text = CStr(MinReqStopTime)
            SimulationDuration_UC1.TXT_StopTime.Focus()

            Exit Sub

        End Try

        ' False means a direct user edit; True means a call from inside
        ' UpdateSimulationTimeLabels.
        Select Case InUpdateSimulationLabels

            Case False
                With SimulationDuration_UC1
                    If StopTimeLocal < MinReqStopTime Then

                        If LoadFlag = False Then ShowMessage("The Stop Time cannot be less than " & MinReqStopTime & " " & SimulationDuration_UC1.CMB_TimeUnits.Text & ".", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)

                        .TXT_StopTime.Text = CStr(MinReqStopTime)

                        ' Records that the user's value was not kept, so later recomputes use the
                        ' minimum.
                        StopTimeTextChangedByUser = False
                    Else

                        ' Marks the value as the user's own so that a nested recompute (Case True)
                        ' keeps it above the minimum.
                        StopTimeTextChangedByUser = True
                        UpdateSimulationTimeLabels()

                    End If
                End With

            Case True
                With SimulationDuration_UC1
                    ' A value is kept only if it came from loading or from a prior valid user edit
                    ' and exceeds the minimum; otherwise it snaps back to the minimum.
                    If (InLoad = True Or StopTimeTextChangedByUser = True) And StopTimeLocal > MinReqStopTime Then
                        .TXT_StopTime.Text = CStr(StopTimeLocal)
                        LBL_MinReqStopTimeInfoValue.Text = MinReqStopTime & " " & .CMB_TimeUnits.Text
                        LBL_MinStopTimeInfo.Visible = True
                        LBL_MinReqStopTimeInfoValue.Visible = True

                    Else
                        .TXT_StopTime.Text = CStr(MinReqStopTime)
                        StopTimeTextChangedByUser = False
                        LBL_MinStopTimeInfo.Visible = False
                        LBL_MinReqStopTimeInfoValue.Visible = False
                        LBL_MinReqStopTimeInfoValue.Text = "Not Determined Yet"
                    End If
                End With
        End Select

        ' Final refresh with ViaDetermineStopTimeFunct set, so the update does not call this
        ' method again.
        UpdateSimulationTimeLabels(, True)

    End Sub

    ''' <summary>
    ''' Generates the pulse from PFAParameters and replaces transient table 0 of the pulse-location
    ''' junction with it.
    ''' </summary>
    Private Sub ApplyForcingFunction()

        ' Stays True unless the junction already holds identical data, which marks the apply as a
        ' no-op for the message.
        ShowForcingFunctionApplicationMessage = True

        ' Setup and section variables are recalculated before GeneratePulse so the pulse uses
        ' current values.
        CalculatePulsationSetupVariables(PFAParameters)

        CalculateSectionPipesVariables()

        Dim FilterStatus As PulseFilteringStatus

        If PFAParameters.PFAUseFiltering = True Then
            FilterStatus = PulseFilteringStatus.FilterPulse
        Else
            FilterStatus = PulseFilteringStatus.NoFilter
        End If

        Dim RawData As RawDataSet

        Select Case FilterStatus

            Case PulseFilteringStatus.NoFilter
                RawData = GeneratePulse(PFAParameters.PFAPulseMagnitudeUnits)

            Case PulseFilteringStatus.FilterPulse
                Dim RawData_Unfiltered As RawDataSet = GeneratePulse(PFAParameters.PFAPulseMagnitudeUnits)
                RawData = LPF(RawData_Unfiltered, PFAParameters.PFAPulseMagnitudeUnits)

        End Select

        RawData.CleanRepeatedDataPoints()

        ' Stores the resolved junction index back into PFAParameters for later use.
        Dim JctNdx As Integer = JctIndexFromTag(PFAParameters.PFAPulseLocationTag)
        PFAParameters.PFAPulseLocationJctIndex = JctNdx

        ' Only transient table 0 is written.
        Dim CntrlPipe As Integer = 0

        ' Only these source types and fixed-flow pumps receive the pulse; other junction types are
        ' left unchanged.
        Select Case JctObj(JctNdx).JctType

            Case JctTypeEnum.Reservoir,
                     JctTypeEnum.UserDefinedSource,
                     JctTypeEnum.AirChamber,
                     JctTypeEnum.SurgeTank

                Dim FlowKnown As AssignedFlow = JctObj(JctNdx).JFlowKnown

                ' Comparison is made before clearing, since the clear and copy below would make
                ' the two equal.
                If FlowKnown.TransientData(CntrlPipe).Equals(RawData) Then
                    ShowForcingFunctionApplicationMessage = False
                End If

                FlowKnown.ClearAllTransientData(CntrlPipe, False)
                FlowKnown.TransientData(CntrlPipe).CopyMeFrom(RawData)

                ' The pulse runs once, as absolute values, with no special condition and no
                ' absolute times.
                FlowKnown.RepeatTransient(CntrlPipe) = False

                FlowKnown.TransientSpecialCondition = TransientFlowSpecialCondition.NoSpecialCondition
                FlowKnown.PctDependentValues = TransientPctDependentValuesEnum.ValuesAreNotPctDependent
                FlowKnown.AbsoluteTime = TransientAbsoluteTimeEnum.TimesNotSpecified

                Dim PFAPulseMagnitudeUnits As String = PFAParameters.PFAPulseMagnitudeUnits

                ' Falls back to "None" when the magnitude units are not recognised.
                If UnitsExist(PFAPulseMagnitudeUnits) = True Then
                    FlowKnown.TransientData(CntrlPipe).YUnits(DataTypeEnum.Dependent) = PFAPulseMagnitudeUnits
                Else
                    FlowKnown.TransientData(CntrlPipe).YUnits(DataTypeEnum.Dependent) = "None"
                End If

                FlowKnown.Periodic = 0
                FlowKnown.ChoppedSine = 0

            Case JctTypeEnum.Pump

                Dim Pump As Pump = JctObj(JctNdx).JPump

                ' A pump that is not fixed-flow is left untouched.
                If Pump.IsFixedFlowPump = True Then

                    If Pump.TransientData(CntrlPipe).Equals(RawData) Then
                        ShowForcingFunctionApplicationMessage = False
                    End If

                    Pump.ClearAllTransientData(CntrlPipe, False)
                    Pump.TransientData(CntrlPipe).CopyMeFrom(RawData)

                    Pump.RepeatTransient(CntrlPipe) = False

                    Pump.TransientSpecialCondition = TransientFlowSpecialCondition.NoSpecialCondition
                    Pump.PctDependentValues = TransientPctDependentValuesEnum.ValuesAreNotPctDependent
                    Pump.AbsoluteTime = TransientAbsoluteTimeEnum.TimesNotSpecified
                    ' A fixed-flow pump gets the constant velocity transient model in addition to
                    ' the settings used for sources.
                    Pump.TransientModel = TransientModelConstantVelocity

                    Dim PFAPulseMagnitudeUnits As String = PFAParameters.PFAPulseMagnitudeUnits

                    If UnitsExist(PFAPulseMagnitudeUnits) = True Then
                        Pump.TransientData(CntrlPipe).YUnits(DataTypeEnum.Dependent) = PFAPulseMagnitudeUnits
                    Else
                        Pump.TransientData(CntrlPipe).YUnits(DataTypeEnum.Dependent) = "None"
                    End If

                    Pump.Periodic = 0
                    Pump.ChoppedSine = 0

                End If

        End Select

    End Sub

    Private Sub OPT_OutFileFrequency_Every_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_OutFileFrequency_Every.CheckedChanged
        ' Ignored during load so restoring saved options does not overwrite the loaded frequency.
        If LoadFlag = True Then Exit Sub

        If OPT_OutFileFrequency_Every.Checked = True Then
            TransientControl.Frequency = 1
        End If
    End Sub
    Private Sub OPT_OutFileFrequency_Selected_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_OutFileFrequency_Selected.CheckedChanged
        If LoadFlag = True Then Exit Sub

        If OPT_OutFileFrequency_Selected.Checked = True Then
            ' Same rule as in UpdateSimulationTimeLabels: use the decimation factor when positive,
            ' otherwise every step.
            If DecimationFactor > 0 Then TransientControl.Frequency = DecimationFactor Else TransientControl.Frequency = 1
        End If
    End Sub
    Private Sub GRD_Sectioning_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Sectioning.MouseEnterCell

        ' The tooltip is shown only on the header cell of column 1 and switched off elsewhere.
        If e.Col = 1 And e.Row = 0 Then
            ToolTip1.SetToolTip(GRD_Sectioning, "Consider this pipe's variance in pipe sectioning calculations.")
            ToolTip1.InitialDelay = 250
            ToolTip1.AutoPopDelay = 5000
            ToolTip1.Active = True
        Else
            ToolTip1.Active = False
        End If
    End Sub
    Private Sub BTN_MaxPFATimeStepHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_MaxPFATimeStepHelp.Click
        Dim Msg As String = "In the PFA module, the maximum time step is determined by the equation 1 / 6 * (Cutoff Frequency)." & vbCrLf & vbCrLf & "If the time step for a specific number of sections in the controlling pipe exceeds this maximum time step, that number of sections is excluded from the section pipes window."
        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.PFA_Section_Pipes)
    End Sub

    Private Sub GRD_SearchOptions_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GRD_SearchOptions.MouseWheel
        With GRD_SearchOptions

            ' Each wheel notch scrolls five rows, up only when past the first row, down only while
            ' rows remain below.
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If

        End With
    End Sub
    Private Sub GRD_Sectioning_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GRD_Sectioning.MouseWheel
        With GRD_Sectioning

            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 5
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 5
            End If

        End With
    End Sub

    ''' <summary>
    ''' Puts the control in disabled mode and covers it with a darkened snapshot and a message
    ''' panel.
    ''' </summary>
    Private Sub ShowSectioningUnavailable()
        UCDisabled = True
        ArrangeForm()
        FillComboNumbers(CMB_MaxSections, 1, 10, 1, "", True)
        ' Small position and width adjustment after the combo is filled.
        CMB_MaxSections.Left += 6
        CMB_MaxSections.Width -= 2

        FRM_NumberOfSections.Visible = False
        FRM_RunTime.Visible = False
        FRM_FileSize.Visible = False

        RefreshOverlay()
    End Sub
    Private Sub AS_SectioningUC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If LoadFlag = False Then
            ' The overlay is a snapshot, so it must be retaken whenever the size changes.
            If UCDisabled = True Then RefreshOverlay()
        End If
    End Sub

    Private Sub RefreshOverlay()
        ' Both overlays are hidden before the capture, so the snapshot shows the real controls
        ' rather than the old overlay.
        PIC_UCDisabled.Visible = False
        PNL_NoPipesJcts.Visible = False

        PIC_UCDisabled.Image = DarkenImage(CaptureControlAsImage(Me), 50)
        PIC_UCDisabled.Visible = True
        PIC_UCDisabled.Dock = DockStyle.Fill
        PNL_NoPipesJcts.BringToFront()

        ' The message panel is 400 pixels smaller than the control in each direction and centred,
        ' with its label centred inside it.
        PNL_NoPipesJcts.Size = New Size(Me.Width - 400, Me.Height - 400)
        PNL_NoPipesJcts.Location = New Point(Int(Me.Width / 2 - PNL_NoPipesJcts.Width / 2), Int(Me.Height / 2 - PNL_NoPipesJcts.Height / 2))
        LBL_UCDisabled.Location = New Point(Int(PNL_NoPipesJcts.Width / 2 - LBL_UCDisabled.Width / 2), Int(PNL_NoPipesJcts.Height / 2 - LBL_UCDisabled.Height / 2))
        PNL_NoPipesJcts.Visible = True
    End Sub
    Private Sub UpdateFileSizeEstimation()
        ' Does nothing until the control is hosted on a form; the estimate itself is computed by
        ' AnalysisSetup_Form.
        If ParentForm Is Nothing Then Exit Sub

        With CType(ParentForm, AnalysisSetup_Form)

            .UpdateFileSizeEstimation()

        End With
    End Sub

End Class

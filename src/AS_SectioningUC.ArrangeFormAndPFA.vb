' Lays out and drives the sectioning user control, switching between the plain transient layout
' and the PFA layout depending on FORMMDI.pfaAccess. ArrangeForm resizes the control, shows or
' hides the collapsible settings panels and shifts the sectioning labels. LoadPFAData then fills
' the PFA labels and output and stop-time fields from PFAParameters and TransientControl. Panel
' event handlers keep at most one of the three collapsible panels open and restack them, each
' returning early while LoadFlag is set. Grid edit handlers change which pipes take part in
' sectioning and reset the search results, and BTN_PFAGraphs_Click assembles parallel lists of
' pulse, FFT and low-pass graphs for display.
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Checks the typed maximum section count when focus leaves the combo box. Empty text is not
    ''' checked, and the check is skipped while ViaTimerLocal is set.
    ''' </summary>
    Private Sub CMB_MaxSections_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_MaxSections.Leave
        Dim Cancel As Boolean = False
        If String.IsNullOrEmpty(CMB_MaxSections.Text) = False Then
            If ViaTimerLocal = False Then
                Call CommonControls.CheckParameterMagnitudeAsValue(CMB_MaxSections.Text, "Max Sections", 1, magnitudeValueTypeEnum.GreaterThanValue, 0, magnitudeValueTypeEnum.AndEqualTo, True, "", Cancel)
            End If
            ' If the check comes back with Cancel set, CloseFormFlag is cleared so the form is not
            ' closed with a rejected value.
            If Cancel = True Then CloseFormFlag = False
        End If
    End Sub

    ''' <summary>
    ''' Empties the search and sectioning results so a new search has to be run. It keeps only row 0
    ''' of both grids, blanks the section count and time step labels, and re-enables the Search
    ''' button.
    ''' </summary>
    Private Sub ClearSearchArea()
        ' In PFA mode SimulationDuration_UC1.Sectioning is set True before the clear and set back
        ' to False after it, so the whole clear happens under that flag.
        If PFAEnabled Then SimulationDuration_UC1.Sectioning = True
        GRD_SearchOptions.Rows = 1
        GRD_Sectioning.Rows = 1
        LBL_NumSections.Text = ""
        LBL_TimeStep.Text = ""
        BTN_Search.Enabled = True
        If PFAEnabled Then SimulationDuration_UC1.Sectioning = False
    End Sub

    ''' <summary>
    ''' Switches between the simple search option (the max sections combo) and the detailed option
    ''' (FRM_NumberOfSections). It moves the Search button to suit each layout.
    ''' </summary>
    Private Sub CHK_ShowDetailedSearchOpt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ShowDetailedSearchOpt.CheckedChanged

        If CHK_ShowDetailedSearchOpt.Checked = True Then
            FRM_NumberOfSections.Visible = True
            FRM_NumberOfSections.Top = 19 : FRM_NumberOfSections.Left = 15
            LBL_MaxSections.Visible = False : CMB_MaxSections.Visible = False : LBL_SectionsInControllingPipe.Visible = False
            BTN_Search.Top = 75 : BTN_Search.Left = 29
        Else
            LBL_MaxSections.Visible = True : CMB_MaxSections.Visible = True : LBL_SectionsInControllingPipe.Visible = True
            FRM_NumberOfSections.Visible = False
            BTN_Search.Top = 57 : BTN_Search.Left = 15
        End If

        ' Any earlier results no longer match the chosen search mode, so they are cleared.
        Call ClearSearchArea()

    End Sub

    ''' <summary>
    ''' Toggles the sectioning details grid and stores the choice in
    ''' GeneralPref.ShowSectioningDetails. In both states the help button stays 72 px above the
    ''' bottom edge (697 - 625 and 508 - 436).
    ''' </summary>
    Private Sub BTN_ShowSectionDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowSectionDetails.Click

        If GRD_Sectioning.Visible = False Then
            GeneralPref.ShowSectioningDetails = True
            BTN_ShowSectionDetails.Text = "<< Hide Sectioning Details"
            GRD_Sectioning.Visible = True : BTN_Copy.Visible = True : LBL_Units.Visible = True
            Me.Height = 697 : BTN_Help.Top = 625


        Else
            GeneralPref.ShowSectioningDetails = False
            BTN_ShowSectionDetails.Text = "Show Sectioning Details >>"
            GRD_Sectioning.Visible = False : BTN_Copy.Visible = False : LBL_Units.Visible = False
            Me.Height = 508 : BTN_Help.Top = 436
        End If

    End Sub

    Private Sub BTN_RuntimeWarningHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_RuntimeWarningHelp.Click

        HelpSource.AFTHelp(HelpSource.HelpEnum.Section_Pipes).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Adjusts the control for its mode. In PFA use it widens and heightens the control, shows the
    ''' advanced, output-file and PFA panels stacked 2 px apart, locks the start time at 0 and moves
    ''' the sectioning labels. Otherwise it shows only the advanced panel and hides the PFA-only
    ''' controls.
    ''' </summary>
    Private Sub ArrangeForm()

        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            ' The click handler is a toggle, so it is called only when the grid is hidden. This
            ' way it can only show the details, never hide them.
            If GRD_Sectioning.Visible = False Then BTN_ShowSectionDetails_Click(BTN_ShowSectionDetails, New System.EventArgs) 'automatically show section details if PFA active
            Dim StartW As Integer = Me.Width
            Dim StartH As Integer = Me.Height
            ' The actual change is measured from the size before and after, not assumed to be 80
            ' and 22. EndW and EndH are later used to shift the help button and read-only label
            ' with the new right and bottom edges.
            Me.Width += 80 : Me.Height += 22 'adjust my overall width
            Dim EndW As Integer = Me.Width - StartW
            Dim EndH As Integer = Me.Height - StartH


            FRM_AdvancedSettings.Visible = True
            FRM_AdvSettings.CollapsedImage = My.Resources.chevrondown
            FRM_AdvSettings.ExpandedImage = My.Resources.chevronup
            FRM_AdvSettings.Visible = True
            FRM_AdvSettings.IsExpanded = False
            FRM_AdvSettings.HasHeader = True
            FRM_AdvSettings.BorderColor = System.Drawing.Color.Transparent
            FRM_AdvSettings.BorderStyle = BorderStyle.None
            FRM_AdvSettings.ExpandedHeight = 237

            FRM_OutputFileSettings.Left = FRM_AdvSettings.Left
            FRM_OutputFileSettings.Visible = True
            FRM_OutputFileSettings.CollapsedImage = My.Resources.chevrondown
            FRM_OutputFileSettings.ExpandedImage = My.Resources.chevronup
            FRM_OutputFileSettings.IsExpanded = False
            FRM_OutputFileSettings.HasHeader = True
            FRM_OutputFileSettings.BorderColor = System.Drawing.Color.Transparent
            FRM_OutputFileSettings.BorderStyle = BorderStyle.None
            FRM_OutputFileSettings.ExpandedHeight = 100
            ' Without filtering, only the "every step" output frequency can be chosen. LoadPFAData
            ' relies on this disabled state to force TransientControl.Frequency back to 1.
            If PFAParameters.PFAUseFiltering = False Then OPT_OutFileFrequency_Selected.Enabled = False
            OPT_OutFileFrequency_Every.Checked = True

            FRM_PFASettings.Left = FRM_AdvSettings.Left
            FRM_PFASettings.Visible = True
            FRM_PFASettings.IsExpanded = True
            FRM_PFASettings.HasHeader = True
            FRM_PFASettings.BorderColor = System.Drawing.Color.Transparent
            FRM_PFASettings.BorderStyle = BorderStyle.None
            FRM_PFASettings.ExpandedHeight = 235

            'make sure form is set to average PFA load format
            SimulationDuration_UC1.TXT_StartTime.Enabled = False : SimulationDuration_UC1.TXT_StartTime.Text = 0 : TransientControl.StartTime = 0
            SimulationDuration_UC1.TXT_StopTime.Text = ""
            With SimulationDuration_UC1
                Call Load_Time_Units(.CMB_TimeUnits)
            End With

            ' The panels are stacked top to bottom, with 2 px between each bottom edge and the
            ' next panel's top. The expand and contract handlers redo this stacking whenever a
            ' panel changes height.
            FRM_OutputFileSettings.Top = FRM_AdvSettings.Bottom + 2
            FRM_PFASettings.Top = FRM_OutputFileSettings.Bottom + 2

            ' AndAlso keeps CDbl from running on empty text. The time step handler is re-run only
            ' when a positive step is already shown.
            If LBL_TimeStep.Text <> "" AndAlso CDbl(LBL_TimeStep.Text) > 0 Then Call LBL_TimeStep_TextChanged(Me, Nothing)
            'now, moving everything below sectioning pipes button
            Dim DeltY As Integer = BTN_ShowSectionDetails.Top - LBL_ControllingPipe.Top
            LBL_Sectioning.Top += DeltY
            LBL_ControllingPipeHeader.Top += DeltY : LBL_ControllingPipe.Top += DeltY
            LBL_NumSectionsHeader.Top += DeltY : LBL_NumSections.Top += DeltY
            LBL_TimeStepHeader.Top += DeltY : LBL_TimeStep.Top += DeltY
            GRD_Sectioning.Width = 725
            BTN_ShowHideSettings.Visible = False
            BTN_ShowSectionDetails.Visible = False
            BTN_Copy.Top = BTN_ShowSectionDetails.Top
            ' Right-aligns the Copy button with the grid's right edge, on the row where the
            ' details button was.
            BTN_Copy.Left = GRD_Sectioning.Right - BTN_Copy.Width
            BTN_Help.Left += EndW
            BTN_Help.Top += EndH
            LBL_ReadOnly.Top += EndH : LBL_ReadOnly.Left += EndW
            BTN_PFAGraphs.Visible = True

            FRM_Estimates.Visible = False

            FRM_FileSize.Left = BTN_PFAGraphs.Right + 5
            FRM_FileSize.Top += 6 : FRM_FileSize.Height += 5
            FRM_RunTime.Left = FRM_FileSize.Right + 5
            FRM_RunTime.Top = FRM_FileSize.Top : FRM_RunTime.Height += 5

            LBL_InformUserToUpdate.Visible = False

            FRM_Lump.Width = FRM_Lump.Width + 20


        Else 'transient analysis, make sure the fixed top stays correct

            ' Transient-only layout: the PFA graphs button, output-file panel, PFA panel and
            ' estimates frame are hidden. The file size frame is aligned with the grid's left
            ' edge, and the run time frame sits 5 px to its right.
            BTN_PFAGraphs.Visible = False : LBL_InformUserToUpdate.Visible = False
            BTN_ShowHideSettings.Visible = False
            FRM_AdvSettings.CollapsedImage = My.Resources.chevrondown
            FRM_AdvSettings.ExpandedImage = My.Resources.chevronup
            FRM_AdvSettings.Visible = True
            FRM_AdvSettings.IsExpanded = False
            FRM_AdvSettings.HasHeader = True
            FRM_AdvSettings.BorderColor = System.Drawing.Color.Transparent
            FRM_AdvSettings.BorderStyle = BorderStyle.None
            FRM_AdvSettings.ExpandedHeight = 237
            FRM_OutputFileSettings.Visible = False
            FRM_PFASettings.Visible = False
            FRM_Estimates.Visible = False
            FRM_FileSize.Left = GRD_Sectioning.Left
            FRM_FileSize.Top += 6 : FRM_FileSize.Height += 5
            FRM_RunTime.Left = FRM_FileSize.Right + 5
            FRM_RunTime.Top = FRM_FileSize.Top : FRM_RunTime.Height += 5

        End If

    End Sub

    ''' <summary>
    ''' Fills the PFA controls from PFAParameters and TransientControl. It recalculates the setup
    ''' values when a time step exists, then shows the cutoff-based maximum time step, pulse
    ''' junction, block size, output frequency, stop time and time units.
    ''' </summary>
    Private Sub LoadPFAData()

        ' The calculations run only when TimeStepSeconds converts to True, that is, when it is
        ' nonzero.
        If TransientControl.TimeStepSeconds Then
            Call CalculatePulsationSetupVariables(PFAParameters)
            Call CalculateSectionPipesVariables() 'make sure to call this after the above line, it depends on PFADuration calculated above
        End If
        If PFAParameters.PFACutoffFrequency > 0 Then
            ' With a 50 Hz cutoff this gives 1 / 300 = 0.003333 s, which shows as "0.003333
            ' seconds". A cutoff of zero or less sets the step to 0, and the label is then hidden.
            MaxPFATimeStep = 1 / (6 * PFAParameters.PFACutoffFrequency)
        Else
            MaxPFATimeStep = 0
        End If

        If MaxPFATimeStep > 0 Then
            LBL_MaxPFATimeStep.Text = "Maximum Time Step Based On Cutoff Frequency: " & Format(MaxPFATimeStep, "###0.000000") & " seconds"
            LBL_MaxPFATimeStep.Visible = True : BTN_MaxPFATimeStepHelp.Visible = True
            ' Shrinks the search options grid so it ends 8 px above the maximum time step label.
            GRD_SearchOptions.Height = LBL_MaxPFATimeStep.Top - GRD_SearchOptions.Top - 8
        Else
            LBL_MaxPFATimeStep.Visible = False : BTN_MaxPFATimeStepHelp.Visible = False
        End If

        Dim TempIndex As Integer = JctIndexFromTag(PFAParameters.PFAPulseLocationTag)
        ' Only an index above zero counts as a found junction. Otherwise the label shows that the
        ' location is not set yet.
        If TempIndex > 0 Then
            LBL_PFAJunctionValue.Text = JctObj(TempIndex).NumberAndName(True, 1, False)
        Else
            LBL_PFAJunctionValue.Text = "Not Determined Yet"
        End If

        ' A block size that converts to False (zero) is shown as not determined.
        If PressureResponseBlockSize Then
            LBL_BlockSizeValue.Text = PressureResponseBlockSize
        Else
            LBL_BlockSizeValue.Text = "Not Determined Yet"
        End If

        ' A frequency of 1 selects "every". When the "selected" option is disabled, the frequency
        ' is also reset to 1, so a stored frequency cannot survive with filtering off.
        If TransientControl.Frequency = 1 Or OPT_OutFileFrequency_Selected.Enabled = False Then
            OPT_OutFileFrequency_Every.Checked = True
            TransientControl.Frequency = 1
        Else
            OPT_OutFileFrequency_Selected.Checked = True
        End If

        ' A stop time of zero or less leaves the box empty instead of showing 0.
        If TransientControl.StopTime > 0 Then
            SimulationDuration_UC1.TXT_StopTime.Text = TransientControl.StopTime.ToString
        Else
            SimulationDuration_UC1.TXT_StopTime.Text = ""
        End If

        ' The stored units are selected in the combo only if they are known units. Otherwise the
        ' combo keeps whatever Load_Time_Units selected.
        If UnitsExist(TransientControl.TimeUnits) Then
            SimulationDuration_UC1.CMB_TimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)
        End If

    End Sub

    ''' <summary>
    ''' Works as an accordion: opening the advanced panel closes whichever other panel is open. Then
    ''' FRM_AdvancedSettings is shown and the two panels below are restacked under the new bottom
    ''' edge.
    ''' </summary>
    Private Sub FRM_AdvSettings_PanelExpanded(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_AdvSettings.PanelExpanded

        If LoadFlag = True Then Exit Sub

        If FRM_PFASettings.IsExpanded = True Then
            FRM_PFASettings.IsExpanded = False
        ElseIf FRM_OutputFileSettings.IsExpanded = True Then
            FRM_OutputFileSettings.IsExpanded = False
        End If

        FRM_AdvancedSettings.Visible = True

        FRM_OutputFileSettings.Top = FRM_AdvSettings.Bottom + 2
        FRM_PFASettings.Top = FRM_OutputFileSettings.Bottom + 2

    End Sub

    ''' <summary>
    ''' Hides FRM_AdvancedSettings together with the collapsed panel and moves the two lower panels
    ''' up under its new bottom.
    ''' </summary>
    Private Sub FRM_AdvSettings_PanelContracted(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_AdvSettings.PanelContracted

        If LoadFlag = True Then Exit Sub

        FRM_AdvancedSettings.Visible = False

        FRM_OutputFileSettings.Top = FRM_AdvSettings.Bottom + 2
        FRM_PFASettings.Top = FRM_OutputFileSettings.Bottom + 2

    End Sub

    ''' <summary>
    ''' Closes whichever other panel is open. Only the PFA panel lies below this one, so only it is
    ''' restacked.
    ''' </summary>
    Private Sub FRM_OutputFileSettings_PanelExpanded(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_OutputFileSettings.PanelExpanded

        If LoadFlag = True Then Exit Sub

        If FRM_PFASettings.IsExpanded = True Then
            FRM_PFASettings.IsExpanded = False
        ElseIf FRM_AdvSettings.IsExpanded = True Then
            FRM_AdvSettings.IsExpanded = False
        End If

        FRM_PFASettings.Top = FRM_OutputFileSettings.Bottom + 2

    End Sub

    Private Sub FRM_OutputFileSettings_PanelContracted(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_OutputFileSettings.PanelContracted

        If LoadFlag = True Then Exit Sub

        FRM_PFASettings.Top = FRM_OutputFileSettings.Bottom + 2

    End Sub

    ''' <summary>
    ''' The PFA panel is at the bottom of the stack, so opening it closes the other panels and
    ''' nothing needs restacking.
    ''' </summary>
    Private Sub FRM_PFASettings_PanelExpanded(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_PFASettings.PanelExpanded

        If LoadFlag = True Then Exit Sub

        If FRM_AdvSettings.IsExpanded = True Then
            FRM_AdvSettings.IsExpanded = False
        ElseIf FRM_OutputFileSettings.IsExpanded = True Then
            FRM_OutputFileSettings.IsExpanded = False
        End If

    End Sub

    Private Sub FRM_PFASettings_PanelContracted(ByVal p As CodeBase.AFTPanelXpand) Handles FRM_PFASettings.PanelContracted

        If LoadFlag Then Exit Sub

    End Sub

    ''' <summary>
    ''' Builds two graphs (pulse and its FFT), or four when low-pass filtering applies, and shows
    ''' them together. The fifteen lists run in parallel: each AddQuickGraphDataToArray call appends
    ''' one entry to every list, so index i in every list describes graph i.
    ''' </summary>
    Private Sub BTN_PFAGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_PFAGraphs.Click

        Me.Cursor = Cursors.WaitCursor

        Dim VFRDS As New RawDataSet 'Variable Flow Rate Data Set
        Dim VFRDSLPF As New RawDataSet, FFTVFRD As New RawDataSet, FFTLPFVFRD As New RawDataSet
        Dim ShowPulse As Boolean = False, ShowPulseFFT As Boolean = False, ShowLPF As Boolean = False, ShowLPFFFT As Boolean = False

        Dim RawDataSetList As New List(Of RawDataSet), TabTitleList As New List(Of String), XTitleList As New List(Of String), YTitleList As New List(Of String)
        Dim GraphTitleList As New List(Of String), OverlayColumnList As New List(Of Integer), OverlayTitleList As New List(Of String)
        Dim Legend1List As New List(Of String), Legend2List As New List(Of String)
        Dim SizeScaleList As New List(Of Single), MaxXValList As New List(Of Single), MinXValList As New List(Of Single)
        Dim MajorXTickList As New List(Of Single), MinorXTickList As New List(Of Single)

        ' A magnitude of -1 means no pulse is defined, so a message is shown instead of graphs.
        If PFAParameters.PFAPulseMagnitudeValue = -1 Then ' None defined yet
            Me.Cursor = Cursors.Default
            Call Common_Mod.ShowMessage("No Graphs available. You must define the Pulsation Setup group first.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
        Else

            ShowPulse = True : ShowPulseFFT = True
            ' The LPF graphs need filtering on, a positive cutoff and a positive ripple.
            If PFAParameters.PFAUseFiltering And PFAParameters.PFACutoffFrequency > 0 And PFAParameters.PFAFilterRipple > 0 Then ShowLPF = True : ShowLPFFFT = True

            Dim RangeT As New Single
            RangeT = CSingle(Convert_From_seconds(TransientControl.TimeUnits), False, False)
            ' Converts the pulse start time from its own units to the transient time units, so the
            ' pulse sits on the same time axis as RangeT.
            Dim StartTpulse As Single = PFAParameters.PFAPulseStartTime * GetConversionFactor(24, PFAParameters.PFAPulseStartTimeUnits, TransientControl.TimeUnits)
            Dim vfrLabel As String
            If IsUnitsInFamily(4, PFAParameters.PFAPulseMagnitudeUnits) Then
                vfrLabel = "Volumetric Flow Rate ("
            Else : vfrLabel = "Mass Flow Rate ("
            End If

            If ShowPulse Then
                Dim PulseTemp As New RawDataSet
                ' GeneratePulse is called twice. The True result is only graphed, while the False
                ' result (VFRDS) is the input for the FFT and the low-pass filter below.
                ' ShowPulseFFT and ShowLPF are only set when ShowPulse is, so VFRDS always exists
                ' before they use it.
                PulseTemp = PFA_Mod.GeneratePulse(PFAParameters.PFAPulseMagnitudeUnits, True)
                VFRDS = PFA_Mod.GeneratePulse(PFAParameters.PFAPulseMagnitudeUnits, False)
                ' The time axis runs from StartTpulse - 0.01*RangeT to StartTpulse + 0.3*RangeT,
                ' with major ticks at 0.05*RangeT and minor ticks at 0.01*RangeT. For example,
                ' with RangeT = 1 and a start of 0.5 it spans 0.49 to 0.8.
                AddQuickGraphDataToArray(PulseTemp, RawDataSetList, TabTitleList, XTitleList, YTitleList, GraphTitleList, OverlayColumnList, OverlayTitleList, Legend1List, Legend2List, SizeScaleList, MaxXValList, MinXValList, MajorXTickList, MinorXTickList, "Pulse", "Time (" & TransientControl.TimeUnits & ")", vfrLabel & PFAParameters.PFAPulseMagnitudeUnits & ")", "Pulse", 0, "", "", "", 1, StartTpulse + RangeT * 0.3, StartTpulse - RangeT * 0.01, RangeT * 0.05, RangeT * 0.01)
            End If

            If ShowPulseFFT Then
                FFTVFRD = PFA_Mod.FFTPulse(VFRDS)
                Dim FFTPulseTemp As New RawDataSet
                ' Row 1 is removed from FFTPulseTemp before graphing; FFTVFRD itself is not edited
                ' here.
                FFTPulseTemp.CopyMeFrom(FFTVFRD) : FFTPulseTemp.RemoveRow(1)
                ' The frequency axis maximum is twice the cutoff, so a 50 Hz cutoff shows up to
                ' 100 Hz. The minimum is passed as 100000, the same as the parameter's default.
                AddQuickGraphDataToArray(FFTPulseTemp, RawDataSetList, TabTitleList, XTitleList, YTitleList, GraphTitleList, OverlayColumnList, OverlayTitleList, Legend1List, Legend2List, _
                                       SizeScaleList, MaxXValList, MinXValList, MajorXTickList, MinorXTickList, "FFT of Pulse", "Frequency (Hz)", vfrLabel & PFAParameters.PFAPulseMagnitudeUnits & ")", "Pulse FFT", 0, , , , 1, 2 * PFAParameters.PFACutoffFrequency, 100000)
            End If

            If ShowLPF Then
                VFRDSLPF = PFA_Mod.LPF(VFRDS, PFAParameters.PFAPulseMagnitudeUnits, False)
                Call AddQuickGraphDataToArray(VFRDSLPF, RawDataSetList, TabTitleList, XTitleList, YTitleList, GraphTitleList, OverlayColumnList, OverlayTitleList, Legend1List, Legend2List, SizeScaleList, MaxXValList, MinXValList, MajorXTickList, MinorXTickList, "LPF of Pulse", "Time (" & TransientControl.TimeUnits & ")", vfrLabel & PFAParameters.PFAPulseMagnitudeUnits & ")", "Forcing Function (LPF)", 0, , , , 1, StartTpulse + RangeT * 0.3, StartTpulse - RangeT * 0.01, RangeT * 0.05, RangeT * 0.01)
            End If

            If ShowLPFFFT Then
                ' The FFT of the filtered pulse needs VFRDSLPF from the step above. ShowLPFFFT is
                ' only True together with ShowLPF.
                FFTLPFVFRD = PFA_Mod.FFTLPF(VFRDSLPF)
                Dim FFTLPFTemp As New RawDataSet
                FFTLPFTemp.CopyMeFrom(FFTLPFVFRD) : FFTLPFTemp.RemoveRow(1)
                Call AddQuickGraphDataToArray(FFTLPFTemp, RawDataSetList, TabTitleList, XTitleList, YTitleList, GraphTitleList, OverlayColumnList, OverlayTitleList, Legend1List, Legend2List, _
                                              SizeScaleList, MaxXValList, MinXValList, MajorXTickList, MinorXTickList, "FFT of LPF", "Frequency (Hz)", vfrLabel & PFAParameters.PFAPulseMagnitudeUnits & ")", "Forcing Function FFT", _
                                              0, , , , 1, 2 * PFAParameters.PFACutoffFrequency, 100000)
            End If

            ' The wait cursor is reset before the graphs window opens, so the default cursor
            ' returns once the data is ready.
            Me.Cursor = Cursors.Default

            Call CommonControls.DisplayMultiQuickGraphsData(Me, RawDataSetList, TabTitleList, XTitleList, YTitleList, GraphTitleList, OverlayColumnList, OverlayTitleList, Legend1List, Legend2List, SizeScaleList, MaxXValList, MinXValList, MajorXTickList, MinorXTickList)

        End If

    End Sub

    ''' <summary>
    ''' Appends one graph's data and settings to the end of each parallel list, keeping every list
    ''' the same length. Omitted optional values go in as their defaults: empty titles, overlay
    ''' column 0, scale 1, max X -1, min X 100000 and ticks -1.
    ''' </summary>
    Private Sub AddQuickGraphDataToArray(ByRef LocalRawDataObj As RawDataSet, ByRef RawDataSetList As List(Of RawDataSet), ByRef TabTitleList As List(Of String), _
                                         ByRef XTitleList As List(Of String), ByRef YTitleList As List(Of String), _
                                         ByRef GraphTitleList As List(Of String), ByRef OverlayColumnList As List(Of Integer), _
                                         ByRef OverlayTitleList As List(Of String), ByRef Legend1List As List(Of String), _
                                         ByRef Legend2List As List(Of String), _
                                         ByRef SizeScaleList As List(Of Single), ByRef MaxXValList As List(Of Single), ByRef MinXValList As List(Of Single), ByRef MajorXTickList As List(Of Single), ByRef MinorXTickList As List(Of Single), _
                                         ByRef TabTitle As String, _
                                         Optional ByRef XTitle As String = "", Optional ByRef YTitle As String = "", Optional ByRef GraphTitle As String = "", _
                                         Optional ByRef OverlayColumn As Integer = 0, Optional ByRef OverlayTitle As String = "", _
                                         Optional ByRef Legend1 As String = "", Optional ByRef Legend2 As String = "", _
                                         Optional ByVal SizeScale As Single = 1, Optional ByVal MaxXVal As Single = -1, Optional ByVal MinXVal As Single = 100000, Optional ByVal MajorXTick As Single = -1, Optional ByVal MinorXTick As Single = -1)

        'LocalRawDataObj gets added to RawDataSetList together with its graph details
        RawDataSetList.Add(LocalRawDataObj)
        TabTitleList.Add(TabTitle) : XTitleList.Add(XTitle) : YTitleList.Add(YTitle) : GraphTitleList.Add(GraphTitle) : OverlayColumnList.Add(OverlayColumn) : OverlayTitleList.Add(OverlayTitle)
        Legend1List.Add(Legend1) : Legend2List.Add(Legend2)

        SizeScaleList.Add(SizeScale)

        MaxXValList.Add(MaxXVal) : MinXValList.Add(MinXVal)

        MajorXTickList.Add(MajorXTick) : MinorXTickList.Add(MinorXTick)

    End Sub

    ''' <summary>
    ''' Allows editing only in column 1, the include checkbox, and only after that column has been
    ''' set up (IncludeInSectiontioningColumn nonzero).
    ''' </summary>
    Private Sub GRD_Sectioning_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Sectioning.BeforeEdit

        If LoadFlag = True Then Exit Sub

        If e.Col <> 1 Then

            e.Cancel = True

        ElseIf IncludeInSectiontioningColumn = 0 Then 'column headings not shown yet

            e.Cancel = True

        Else

            Try
                ' Column 0 holds the pipe tag. Junction connector pipes cannot be unticked or
                ' ticked. If the tag text is not an integer or the lookup fails, the exception is
                ' swallowed and the edit is allowed.
                If PipeObj(PipeIndexFromTag(CInt(GRD_Sectioning.TextMatrix(e.Row, 0)))).isJctConnector = True Then e.Cancel = True
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub GRD_Sectioning_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Sectioning.AfterEdit

        If LoadFlag = True Then Exit Sub
        If e.Col <> 1 Then

            e.Cancel = True

        ElseIf IncludeInSectiontioningColumn = 0 Then 'column headings not shown yet

            e.Cancel = True

        Else

            With GRD_Sectioning

                ' A checked box includes the pipe and paints the row white from column 1 to the
                ' last column. An unchecked box excludes it and greys the row. Any other check
                ' state changes nothing.
                If .Cell(CellPropertySettings.flexcpChecked, e.Row, e.Col) = CellCheckedSettings.flexChecked Then 'was changed and person wants it checked
                    PipeObj(.RowData(e.Row)).IncludeInSectioning = True
                    .Cell(CellPropertySettings.flexcpBackColor, e.Row, 1, e.Row, .Cols - 1) = Color.White
                ElseIf .Cell(CellPropertySettings.flexcpChecked, e.Row, e.Col) = CellCheckedSettings.flexUnchecked Then 'person wants it unchecked
                    PipeObj(.RowData(e.Row)).IncludeInSectioning = False
                    .Cell(CellPropertySettings.flexcpBackColor, e.Row, 1, e.Row, .Cols - 1) = Color.LightGray
                End If

            End With

            With GRD_Sectioning

                ' The controlling pipe can change when pipes are added or removed from sectioning,
                ' so it is looked up again and its number shown.
                ControllingPipeIndex = FindControllingPipeIndex() 'find again after the above change
                Dim ControllingPipeNumber As Integer = PipeObj(ControllingPipeIndex).Number
                LBL_ControllingPipe.Text = ControllingPipeNumber

                ' Columns 4 onward hold results from the last search, which no longer apply, so
                ' they are hidden.
                For j As Integer = 4 To .Cols - 1
                    .ColHidden(j) = True
                Next j

                'we are going to move the InformUserToUpdate right next to the grid
                Dim GridUsedWidth As Integer, GridVisibleWidth As Integer, SpaceOnRight As Integer, RightSpace As Integer
                LBL_InformUserToUpdate.Visible = True
                GridUsedWidth = 0
                ' Centres the update notice in the empty part of the grid to the right of the
                ' visible columns 0-3. Example: grid width 725, used width 300, label width 200
                ' gives (425 - 200) / 2 = 112.5. Assigned to an Integer this rounds to 112, so
                ' Left = grid Left + 412.
                For j As Integer = 0 To 3
                    If .ColHidden(j) = False Then GridUsedWidth += .ColWidth(j)
                Next j
                GridVisibleWidth = .Width - GridUsedWidth
                SpaceOnRight = (GridVisibleWidth - LBL_InformUserToUpdate.Width) / 2
                LBL_InformUserToUpdate.Left = .Left + SpaceOnRight + GridUsedWidth
                RightSpace = (.Height - LBL_InformUserToUpdate.Height) / 2
                LBL_InformUserToUpdate.Top = .Top + RightSpace

                ' Clears the old search results and re-enables Search, then flashes the button so
                ' the user reruns the search.
                GRD_SearchOptions.Rows = 1 : LBL_TimeStep.Text = "" : LBL_NumSections.Text = "" : BTN_Search.Enabled = True
                Call ButtonFlash(True)


            End With
        End If


    End Sub

    ''' <summary>
    ''' Returns the section count that keeps the controlling pipe's section travel time within the
    ''' cutoff-based maximum time step: ceiling(length / (max step × wave speed)). It depends on
    ''' ControllingPipeIndex already being set and on PFACutoffFrequency being above zero.
    ''' </summary>
    Private Function DetermineStartingSection() As Integer

        Dim ControllingPipeLength As Single = PipeObj(ControllingPipeIndex).LengthTotalFeet
        Dim MaxTimeStep As Single = 1 / (6 * PFAParameters.PFACutoffFrequency)
        ' The wave speed is converted to feet per second so its units match the length in feet.
        Dim ControllingPipeWaveSpeed As Single = PipeObj(ControllingPipeIndex).Wavespeed * Convert_to_FPS(PipeObj(ControllingPipeIndex).WavespeedUnits)

        ' Example: length 1050 ft, 50 Hz cutoff (step 1/300 s) and wave speed 4000 ft/s give 13.33
        ' ft per step. Then 1050 / 13.33 = 78.75, which rounds up to 79 sections.
        Dim NA As Integer = CInt(Math.Ceiling(ControllingPipeLength / (MaxTimeStep * ControllingPipeWaveSpeed))) 'this is the Number of Acceptable computational Sections in the controlling pipe at the starting number of sections
        Return NA

    End Function

End Class

''' <summary>
''' Lets the user set up a pulsation analysis: the pulse junction, start time, pulse magnitude,
''' pulse source, low-pass filtering, cutoff frequency and the pipes included in sectioning. The
''' constructor stores two copies of the incoming data, and LoadData then fills the controls from
''' PFAParameters while Loadflag is set. Once Loadflag is cleared, the option, Leave and change
''' handlers call TransferData, which writes every control back into PFAParameters, updates pipe
''' flags, recalculates magnitude, cutoff and setup values, and syncs PFAData. ValidateControlInputs
''' runs after these changes and shows or hides an undefined icon beside each enabled input.
''' </summary>
Public Class AS_PFAPulsationSetupUC

    ''' <summary>
    ''' Snapshot of the incoming data, filled once in the constructor and not written by any other
    ''' code in this class.
    ''' </summary>
    Friend InitialPFAData As AnalysisSetup.PulsationData
    ''' <summary>
    ''' Working copy of the incoming data; TransferData ends by calling SyncInternalData on it.
    ''' </summary>
    Friend PFAData As AnalysisSetup.PulsationData
    ''' <summary>
    ''' Stop time value and its units name. The value sets the upper limit for the pulse start time,
    ''' and 0 or less means the stop time is undefined.
    ''' </summary>
    Private StopTime As Tuple(Of Single, String)
    ''' <summary>
    ''' True from the constructor until the end of LoadData. While set, handlers skip TransferData
    ''' and validation, so filling controls does not write half-loaded values back.
    ''' </summary>
    Private Loadflag As Boolean = False

    ''' <summary>
    ''' The copies are made before Loadflag is set. Setting CHK_Filtering below raises
    ''' CheckedChanged, and Loadflag keeps that event from transferring or validating.
    ''' </summary>
    Friend Sub New(ByVal PFADataIn As AnalysisSetup.PulsationData, ByVal StopTimeIn As Single, ByVal TimeUnitsIn As String)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        InitialPFAData = New AnalysisSetup.PulsationData
        InitialPFAData.CopyMeFrom(PFADataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        PFAData = New AnalysisSetup.PulsationData
        PFAData.CopyMeFrom(PFADataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        Loadflag = True

        StopTime = New Tuple(Of Single, String)(StopTimeIn, TimeUnitsIn)

        ' Add any initialization after the InitializeComponent() call.
        PIC_StopTimeUndefined.Image = My.Resources.aft16_AnalysisSetup_Undefined
        ' With the filter option hidden, filtering is always on; TransferData and
        ' ValidateControlInputs both treat a hidden option as checked.
        If Not ShowPFAFilterOption Then
            'hide low-pass filter options checkbox
            CHK_Filtering.Visible = False
            'check low-pass filter ON
            CHK_Filtering.Checked = True
            FRM_Filtering.Text = "Low-Pass Filtering"
        End If
        ' LoadData clears Loadflag when it finishes, so this must be the last step of
        ' construction.
        LoadData()
    End Sub

    ''' <summary>
    ''' Fills every control from PFAParameters in a fixed order. It calls each option handler
    ''' directly because a radio button raises CheckedChanged only when its value changes.
    ''' </summary>
    Private Sub LoadData()

        With PFAParameters

            ' Each entry's key is a junction index and its value is the display name. Each index
            ' becomes the combo item's value, which TransferData turns back into a junction
            ' number.
            Dim ValidJunctionList As Dictionary(Of Integer, String) = GetValidPFAJunctionList()
            With CMB_PulseLocation
                .BindStart()
                For Each JctKey As String In ValidJunctionList.Keys
                    .AFTListAdd(ValidJunctionList(CInt(JctKey)), CInt(JctKey))
                Next
                .BindEnd()
                If .Items.Count > 0 Then
                    'Make sure something is selected
                    Dim PulseLocationIndex As Integer = JctIndexFromTag(PFAParameters.PFAPulseLocationTag)
                    If .AFTListGetIndex(PulseLocationIndex) <> -1 Then
                        .AFTListSetSelectedItem(PulseLocationIndex, True)
                    Else
                        ' If the stored junction is not in the list, the first item is selected
                        ' and its number is written back, so the setup always points at a listed
                        ' junction.
                        .SelectedIndex = 0
                        If .AFTListSelectedValue <= MaxJctIndex Then
                            PFAParameters.PFAPulseLocationTag = JctObj(.AFTListSelectedValue).Number
                        End If
                    End If
                Else 'No valid pumps or assigned flow junctions
                    ' With no valid junctions the tag becomes -1, which the check below treats as
                    ' "no location" and which blanks the magnitude units.
                    CMB_PulseLocation.Enabled = False
                    LBL_NoJunctions.Visible = True
                    PIC_PulseJctUndefined.Image = My.Resources.aft16_AnalysisSetup_Undefined
                    PIC_PulseJctUndefined.Visible = True
                    PFAParameters.PFAPulseLocationTag = -1
                End If
            End With

            ' Only a positive tag gives a magnitude. Empty units later make UpdateSteadyStateLabel
            ' show the "Not Set" text.
            If .PFAPulseLocationTag > 0 Then
                Dim PulseLocationIndex As Integer = JctIndexFromTag(.PFAPulseLocationTag)
                CalculatePulseMagnitude(PFAParameters)
            Else
                .PFAPulseMagnitudeUnits = ""

            End If


            'Load Pulse Start Time
            If .PFAPulseStartTime > 0.0 Then
                TXT_PulseStartTime.Text = .PFAPulseStartTime
            Else
                TXT_PulseStartTime.Text = "0"
            End If
            Load_Time_Units(CMB_PulseStartTimeUnits)
            ' A stop time of 0 or less is shown as undefined, matching the check in
            ' ValidateControlInputs.
            If Me.StopTime.Item1 > 0.0 Then
                LBL_PulseStopTime.Text = "Stop Time:   " & Me.StopTime.Item1 & " " & GetCustomDisplayUnit(24, Me.StopTime.Item2)
            Else
                LBL_PulseStopTime.Text = "Stop Time: Undefined"
            End If
            ' If the stored units are not recognised, the start time falls back to 0 and no unit
            ' is selected.
            If UnitsExist(.PFAPulseStartTimeUnits) Then
                TXT_PulseStartTime.Text = .PFAPulseStartTime
                CMB_PulseStartTimeUnits.AFTListSetSelectedItem(.PFAPulseStartTimeUnits, True)
            Else
                TXT_PulseStartTime.Text = 0
            End If


            'Load the pulsation source
            If .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump Then
                OPT_PulseSourcePD.Checked = True
                ' The explicit call sets the cutoff and pump fields for the source. Loadflag keeps
                ' the handler from calling TransferData.
                OPT_PulseSourcePD_CheckedChanged(OPT_PulseSourcePD, Nothing)
            ElseIf .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourceOther Then
                OPT_PulseSourceOther.Checked = True
                OPT_PulseSourceOther_CheckedChanged(OPT_PulseSourceOther, Nothing)
            End If

            LBL_PulseMagUnits.Text = .PFAPulseMagnitudeUnits
            TXT_PulseMagUserValue.Text = ""
            ' In both branches the magnitude is recalculated before the steady-state label is
            ' built from its units.
            If .PFAPulseMagnitudeType = PFAPulseMagnitudeTypeEnum.PFAPulseMagnitudeTypeAuto Then
                'Calculate the pulse magnitude
                CalculatePulseMagnitude(PFAParameters)
                UpdateSteadyStateLabel()

                OPT_PulseMagAuto.Checked = True
                OPT_PulseMagAuto_CheckedChanged(OPT_PulseMagAuto, Nothing)
            Else 'Pulse Magnitude is User Specified
                OPT_PulseMagUser.Checked = True
                If UnitsExist(.PFAPulseMagnitudeUnits) Then
                    If .PFAUserPulseMagnitudeValue >= 0 Then
                        TXT_PulseMagUserValue.Text = .PFAUserPulseMagnitudeValue.ToString
                    Else
                        TXT_PulseMagUserValue.Text = ""
                    End If

                    'Calculate the pulse magnitude
                    CalculatePulseMagnitude(PFAParameters)
                    UpdateSteadyStateLabel()

                    ' During load this handler calls the Leave handler, which refreshes the peak
                    ' text without transferring.
                    OPT_PulseMagUser_CheckedChanged(OPT_PulseMagUser, Nothing)

                End If
            End If

            'Populate the Filtering frame
            With CMB_FilterType
                .BindStart()
                ' Chebyshev is the only filter type offered.
                .AFTListAdd("Chebyshev", PFAFilterTypeEnum.PFAChebyshev1stKind)
                .BindEnd()
            End With
            With CMB_FilterOrder
                .BindStart()
                ' Filter orders 1 through 10 are offered, each stored with its own number as the
                ' value.
                For i As Integer = 1 To 10
                    .AFTListAdd(i.ToString, i)
                Next
                .BindEnd()
            End With
            If .PFAUseFiltering Then
                CHK_Filtering.Checked = True
                CHK_Filtering_CheckedChanged(CHK_Filtering, Nothing)
                CMB_FilterType.AFTListSetSelectedItem(.PFAFilterType, True)
                If .PFAFilterRipple > 0.0 Then
                    TXT_FilterRippleAllowed.Text = .PFAFilterRipple.ToString
                Else
                    TXT_FilterRippleAllowed.Text = ""
                End If
            Else
                ' When filtering is off in the data, the box is still checked if the option is
                ' hidden, so filtering is forced on.
                CHK_Filtering.Checked = Not ShowPFAFilterOption
                CHK_Filtering_CheckedChanged(CHK_Filtering, Nothing)
            End If
            ' The order is selected even when filtering is off, so the stored order shows if
            ' filtering is switched on later.
            CMB_FilterOrder.AFTListSetSelectedItem(.PFAFilterOrder, True)

            'Populate the Cutoff Frequency Frame
            Select Case .PFACutoffFequencyType
                Case pfacutofftypeEnum.pfacutofftypeUser
                    OPT_CutoffFreqUser.Checked = True
                    OPT_CutoffFreqUser_CheckedChanged(OPT_CutoffFreqUser, Nothing)
                    If .PFACutoffFrequency > 0.0 Then
                        TXT_CutoffFreqValue.Text = .PFACutoffFrequency.ToString
                    Else
                        TXT_CutoffFreqValue.Text = ""
                    End If
                Case pfacutofftypeEnum.pfacutofftypePDPump
                    OPT_CutoffFreqPDPump.Checked = True
                    ' For a PD pump cutoff the value is derived, not entered, so it is
                    ' recalculated before it is shown.
                    OPT_CutoffFreqPDPump_CheckedChanged(OPT_CutoffFreqPDPump, Nothing)

                    'Calculate the cutoff frequency
                    CalculateCutoffFrequency(PFAParameters)

                    If .PFACutoffFrequency > 0.0 Then
                        TXT_CutoffFreqValue.Text = .PFACutoffFrequency.ToString
                    Else
                        TXT_CutoffFreqValue.Text = ""
                    End If
            End Select

            LoadPipesIntoList(LST_IncludePipes, False, False, False, pipeListLoadType.All, -1)
            ' Loading the list first gives each entry a pipe index, which SelectPipes uses to set
            ' its check state.
            SelectPipes()

            Loadflag = False

            ' ValidateControlInputs returns at once while Loadflag is set, so this call after
            ' clearing it is the one that first shows the icons.
            ValidateControlInputs(Nothing, Nothing)

        End With
    End Sub

    ''' <summary>
    ''' Copies each pipe's IncludeInSectioning flag into the list's check boxes. TransferData copies
    ''' them back the other way.
    ''' </summary>
    Private Sub SelectPipes()
        'This routine will check the pipes which are marked for inclusion in time step size calculations
        Dim pipeIndex As Integer
        With LST_IncludePipes
            For listIndex As Integer = 0 To .AFTList.Count - 1
                ' Each list entry's value is the pipe's index into PipeObj.
                pipeIndex = LST_IncludePipes.AFTList(listIndex).Value
                .SetItemChecked(listIndex, PipeObj(pipeIndex).IncludeInSectioning)
            Next listIndex
            'Remove highlight in list used to move item
            .SelectedIndex = -1
        End With

        ' The count label is based on the checked entries out of MaxPipeIndex pipes.
        LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_IncludePipes, MaxPipeIndex, "Selected:")

    End Sub

    ''' <summary>
    ''' Writes every control into PFAParameters. Blank inputs are stored as -1, which
    ''' RetrievePFAVarialbes shows again as an empty box. Magnitude, cutoff frequency and setup
    ''' values are then recalculated, and PFAData is synced.
    ''' </summary>
    Friend Sub TransferData()
        With PFAParameters
            'Get the pulse location (Pump or Assigned flow junction)
            Dim JctIndex As Integer = CMB_PulseLocation.AFTListSelectedValue
            ' An index of 0 or less means nothing usable is selected, and this is stored as tag
            ' -1.
            If JctIndex > 0 Then
                .PFAPulseLocationTag = JctObj(JctIndex).Number
            Else
                .PFAPulseLocationTag = -1
            End If
            'Get the Pulse Start Time
            If ControlDefined(TXT_PulseStartTime) Then
                ' The text is assigned with implicit conversion. A blank unit selection is stored
                ' as "seconds".
                .PFAPulseStartTime = TXT_PulseStartTime.Text
                If CMB_PulseStartTimeUnits.AFTListSelectedNameText <> "" Then
                    .PFAPulseStartTimeUnits = CMB_PulseStartTimeUnits.AFTListSelectedNameText
                Else
                    .PFAPulseStartTimeUnits = "seconds"
                End If
            Else
                ' An undefined start time is stored as 0 with units "None", which UnitsExist
                ' rejects when the data is loaded again.
                .PFAPulseStartTime = 0.0
                .PFAPulseStartTimeUnits = "None"
            End If

            'Get the pulse magnitude type
            If OPT_PulseMagAuto.Checked Then
                .PFAPulseMagnitudeType = PFAPulseMagnitudeTypeEnum.PFAPulseMagnitudeTypeAuto
                CalculatePulseMagnitude(PFAParameters)
                UpdatePeakMagnitudeText()
            Else 'The pulse magnitude is user specified
                .PFAPulseMagnitudeType = PFAPulseMagnitudeTypeEnum.PFAPulseMagnitudeTypeUser
                If ControlDefined(TXT_PulseMagUserValue) Then
                    ' A blank user magnitude is stored as -1.
                    .PFAUserPulseMagnitudeValue = CSingle(TXT_PulseMagUserValue.Text, False, False)
                Else
                    .PFAUserPulseMagnitudeValue = -1.0
                End If
                CalculatePulseMagnitude(PFAParameters)
                UpdatePeakMagnitudeText()
            End If

            'Get the pulsation source
            If OPT_PulseSourcePD.Checked Then
                .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourcePDPump
                If ControlDefined(TXT_CutoffFreqPDPumpNumHeads) Then
                    ' The heads text is read as a single-precision value and converted to an
                    ' integer, so "4" gives 4.
                    .PFAPumpNumHeads = CInt(CSingle(TXT_CutoffFreqPDPumpNumHeads.Text, False, False))
                Else
                    .PFAPumpNumHeads = -1
                End If
                If ControlDefined(TXT_CutoffFreqPumpSpeed) Then
                    .PFAPumpSpeed = CSingle(TXT_CutoffFreqPumpSpeed.Text, False, False)
                Else
                    .PFAPumpSpeed = -1.0!
                End If
                If ControlDefined(TXT_CutoffFreqSpeedBuffer) Then
                    .PFAPumpSpeedBuffer = CSingle(TXT_CutoffFreqSpeedBuffer.Text, False, False)
                Else
                    ' A blank speed buffer defaults to 15, not -1.
                    .PFAPumpSpeedBuffer = 15.0
                End If
            ElseIf OPT_PulseSourceOther.Checked Then
                ' Pump values are cleared for the other source, with the buffer reset to its
                ' default of 15.
                .PFAPulseSource = PFAPulseSourceEnum.PFAPulseSourceOther
                .PFAPumpNumHeads = -1
                .PFAPumpSpeed = -1.0
                .PFAPumpSpeedBuffer = 15.0
            End If

            'Get the filtering data
            If CHK_Filtering.Checked Or Not ShowPFAFilterOption Then
                ' Filtering is used when it is checked or when the option is hidden. Otherwise
                ' fixed defaults are stored: Chebyshev, order 10, ripple 1.0.
                .PFAUseFiltering = True
                .PFAFilterType = CMB_FilterType.AFTListSelectedValue
                .PFAFilterOrder = CMB_FilterOrder.AFTListSelectedValue
                If ControlDefined(TXT_FilterRippleAllowed) Then
                    .PFAFilterRipple = CSingle(TXT_FilterRippleAllowed.Text, False, False)
                Else
                    .PFAFilterRipple = -1.0
                End If
            Else
                .PFAUseFiltering = False
                .PFAFilterType = PFAFilterTypeEnum.PFAChebyshev1stKind
                .PFAFilterOrder = 10
                .PFAFilterRipple = 1.0
            End If

            'Get the cutoff frequency data
            If OPT_CutoffFreqUser.Checked Then
                .PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypeUser
                If ControlDefined(TXT_CutoffFreqValue) Then
                    .PFACutoffFrequency = CSingle(TXT_CutoffFreqValue.Text, False, False)
                Else
                    .PFACutoffFrequency = -1.0
                End If
            ElseIf OPT_CutoffFreqPDPump.Checked Then
                .PFACutoffFequencyType = pfacutofftypeEnum.pfacutofftypePDPump
            End If
            ' Runs for both cutoff types. For a PD pump it derives the frequency; the result is
            ' then written back to the text box, and -1 shows as blank.
            CalculateCutoffFrequency(PFAParameters)
            If Not .PFACutoffFrequency = -1 Then TXT_CutoffFreqValue.Text = .PFACutoffFrequency Else TXT_CutoffFreqValue.Text = ""

            'Get pipes to include in small time step
            For listIndex As Integer = 0 To LST_IncludePipes.AFTList.Count - 1
                'Update the pipe data
                Dim PipeIndex As Integer = LST_IncludePipes.AFTList(listIndex).Value
                ' Writes each list check state back to its pipe, the reverse of SelectPipes.
                PipeObj(PipeIndex).IncludeInSectioning = LST_IncludePipes.GetItemChecked(listIndex)
            Next listIndex
            ' Setup values are recalculated only after all fields and pipe flags are stored.
            CalculatePulsationSetupVariables(PFAParameters)
            PFAData.SyncInternalData()
        End With
    End Sub

    Private Sub OPT_PulseMagAuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PulseMagAuto.CheckedChanged
        ' Unchecking one radio button also raises this event, so only the button being checked
        ' does any work.
        If Not OPT_PulseMagAuto.Checked Then Exit Sub

        EnableTextBox(TXT_PulseMagUserValue, False, False, True)
        LBL_PulseMagUnits.Enabled = False
        LBL_NotePulseAdditive.Visible = False
        ' The auto magnitude depends on the other fields, so it is recalculated through
        ' TransferData before the peak text is refreshed.
        If Not Loadflag Then
            'Update the flow
            TransferData()
        End If


        LBL_AutoPulseMagValue.Visible = False
        LBL_UserSpecPulseMagValue.Visible = False
        UpdatePeakMagnitudeText()

        ValidateControlInputs(Nothing, Nothing)
    End Sub

    Private Sub OPT_PulseMagUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PulseMagUser.CheckedChanged
        If Not OPT_PulseMagUser.Checked Then Exit Sub

        EnableTextBox(TXT_PulseMagUserValue, True, False, False)
        LBL_PulseMagUnits.Enabled = True
        LBL_AutoPulseMagValue.Visible = False
        UpdatePeakMagnitudeText()
        ' During load the Leave handler only refreshes the peak text, because it skips
        ' TransferData while Loadflag is set.
        If Me.Loadflag Then Me.TXT_PulseMagUserValue_Leave(Me.TXT_PulseMagUserValue, e)
        ValidateControlInputs(Nothing, Nothing)
    End Sub

    Private Sub UpdatePeakMagnitudeText()
        ' A user magnitude with an empty box has no value yet, so a prompt is shown instead of a
        ' number.
        If OPT_PulseMagUser.Checked And TXT_PulseMagUserValue.Text = "" Then
            LBL_PeakMagValue.Text = "Peak: Enter Value to Calculate"
        Else
            'Add zeros to the magnitude
            Dim PulseMag As Double = decimal.Round(PFAParameters.PFAPulseMagnitudeValue, 2, MidpointRounding.AwayFromZero)
            ' The magnitude is rounded to two places, with halves rounded away from zero, and
            ' formatted with two decimals. For example, 12.345 becomes 12.35 and 7 becomes 7.00.
            Dim PulseMagStr As String = FormatNumber(PulseMag, 2)
            LBL_PeakMagValue.Text = "Peak: " & PulseMagStr & " " & PFAParameters.PFAPulseMagnitudeUnits
        End If

    End Sub

    ''' <summary>
    ''' This event is also handled by ValidateControlInputs.
    ''' </summary>
    Private Sub CHK_Filtering_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Filtering.CheckedChanged
        If CHK_Filtering.Checked Then
            FRM_Filtering.Enabled = True

            'Enable the filtering defaults
            OPT_CutoffFreqUser_CheckedChanged(OPT_CutoffFreqUser, Nothing)
            ' Both cutoff handlers are called, and each returns unless its option is checked, so
            ' only the active cutoff mode is applied.
            OPT_CutoffFreqPDPump_CheckedChanged(OPT_CutoffFreqPDPump, Nothing)
            ' Restores the order, and the ripple if positive, from PFAParameters when the frame is
            ' enabled.
            CMB_FilterOrder.AFTListSetSelectedItem(PFAParameters.PFAFilterOrder, True)
            If PFAParameters.PFAFilterRipple > 0.0 Then TXT_FilterRippleAllowed.Text = PFAParameters.PFAFilterRipple.ToString
        Else
            FRM_Filtering.Enabled = False
        End If
        ' Changing filtering after load is stored at once.
        If Not Loadflag Then TransferData()
    End Sub

    ''' <summary>
    ''' The user cutoff value is entered in the box and stored when the box is left, so no transfer
    ''' happens here.
    ''' </summary>
    Private Sub OPT_CutoffFreqUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CutoffFreqUser.CheckedChanged
        If Not OPT_CutoffFreqUser.Checked Then Exit Sub

        LBL_CutoffFrequency.Enabled = True
        EnableTextBox(TXT_CutoffFreqValue, True, False, False)
        LBL_CutoffFreqUnits.Enabled = True
        ValidateControlInputs(Nothing, Nothing)
    End Sub

    Private Sub OPT_CutoffFreqPDPump_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CutoffFreqPDPump.CheckedChanged
        If Not OPT_CutoffFreqPDPump.Checked Then Exit Sub

        LBL_CutoffFrequency.Enabled = True
        ' The PD pump cutoff is derived, so the box is not editable.
        EnableTextBox(TXT_CutoffFreqValue, False, False, True)
        LBL_CutoffFreqUnits.Enabled = True
        ' The transfer recalculates the cutoff frequency and puts it in the box.
        If Not Loadflag Then
            TransferData()
        End If

        ValidateControlInputs(Nothing, Nothing)
    End Sub

    Private Sub TXT_CutoffFreqPDPumpNumHeads_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CutoffFreqPDPumpNumHeads.Leave
        ' The harmonic headers flag is raised only for a non-empty numeric entry that differs from
        ' the stored heads count. With 3 stored, typing 5 sets it and typing 3 does not.
        If TXT_CutoffFreqPDPumpNumHeads.Text.Length > 0 AndAlso IsNumeric(TXT_CutoffFreqPDPumpNumHeads.Text) AndAlso CDbl(TXT_CutoffFreqPDPumpNumHeads.Text) <>
            PFAParameters.PFAPumpNumHeads Then
            'reset the flag for harmonic headers
            ChangeHarmonicHeaders = True
        End If

        TransferData()
    End Sub

    Private Sub TXT_CutoffFreqPumpSpeed_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CutoffFreqPumpSpeed.Leave
        TransferData()
    End Sub

    Private Sub TXT_CutoffFreqSpeedBuffer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CutoffFreqSpeedBuffer.Leave
        TransferData()
    End Sub

    ''' <summary>
    ''' TransferData stores the typed value and recalculates the magnitude before the peak label is
    ''' refreshed.
    ''' </summary>
    Private Sub TXT_PulseMagUserValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PulseMagUserValue.Leave
        If Not Loadflag Then
            TransferData()
        End If
        LBL_UserSpecPulseMagValue.Visible = False
        UpdatePeakMagnitudeText()
        If Not Loadflag Then
            TransferData()
        End If
    End Sub

    Private Sub TXT_CutoffFreqValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CutoffFreqValue.Leave
        TransferData()
    End Sub

    Private Sub OPT_PulseSourcePD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PulseSourcePD.CheckedChanged
        If Not OPT_PulseSourcePD.Checked Then Exit Sub

        OPT_CutoffFreqPDPump.Enabled = True
        ' Checking the PD cutoff option raises its handler, so after load the cutoff is derived as
        ' well.
        OPT_CutoffFreqPDPump.Checked = True
        LBL_CutoffFrequency.Enabled = True
        EnableTextBox(TXT_CutoffFreqValue, False, False, True)
        LBL_CutoffFreqUnits.Enabled = True
        LBL_CutoffFreqPDPumpHeads.Enabled = True
        EnableTextBox(TXT_CutoffFreqPDPumpNumHeads, True, False, False)
        LBL_CutoffFreqPumpSpeed.Enabled = True
        EnableTextBox(TXT_CutoffFreqPumpSpeed, True, False, False)
        LBL_CutoffFreqPumpSpeedUnits.Enabled = True
        LBL_CutoffFreqSpeedBuffer.Enabled = True
        EnableTextBox(TXT_CutoffFreqSpeedBuffer, True, False, False)
        LBL_CutoffFreqSpeedBufferUnits.Enabled = True
        ' A stored -1 shows as an empty box; any other value is shown as stored.
        TXT_CutoffFreqPDPumpNumHeads.Text = RetrievePFAVarialbes(PFAParameters.PFAPumpNumHeads)
        TXT_CutoffFreqPumpSpeed.Text = RetrievePFAVarialbes(PFAParameters.PFAPumpSpeed)
        TXT_CutoffFreqSpeedBuffer.Text = RetrievePFAVarialbes(PFAParameters.PFAPumpSpeedBuffer)
        If Not Loadflag Then
            TransferData()
        End If

    End Sub

    ''' <summary>
    ''' The PD cutoff option is disabled and user entry is forced, because a derived cutoff needs PD
    ''' pump data.
    ''' </summary>
    Private Sub OPT_PulseSourceOther_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PulseSourceOther.CheckedChanged
        If Not OPT_PulseSourceOther.Checked Then Exit Sub
        OPT_CutoffFreqPDPump.Enabled = False
        OPT_CutoffFreqUser.Checked = True
        LBL_CutoffFrequency.Enabled = True
        EnableTextBox(TXT_CutoffFreqValue, True, False, False)
        LBL_CutoffFreqUnits.Enabled = True
        LBL_CutoffFreqPDPumpHeads.Enabled = False
        EnableTextBox(TXT_CutoffFreqPDPumpNumHeads, False, False, True)
        LBL_CutoffFreqPumpSpeed.Enabled = False
        EnableTextBox(TXT_CutoffFreqPumpSpeed, False, False, True)
        LBL_CutoffFreqPumpSpeedUnits.Enabled = False
        LBL_CutoffFreqSpeedBuffer.Enabled = False
        EnableTextBox(TXT_CutoffFreqSpeedBuffer, False, False, True)
        LBL_CutoffFreqSpeedBufferUnits.Enabled = False
        ' Each pump value is reset to -1. The TransferData call below then sets the speed buffer
        ' to 15.
        CleanPFAVariables(PFAParameters.PFAPumpNumHeads, -1)
        CleanPFAVariables(PFAParameters.PFAPumpSpeed, -1)
        CleanPFAVariables(PFAParameters.PFAPumpSpeedBuffer, -1)
        If Not Loadflag Then
            TransferData()
        End If

    End Sub

    ''' <summary>
    ''' Assigns through ByRef. When a property is passed, Visual Basic copies the new value back to
    ''' it after the call.
    ''' </summary>
    Private Sub CleanPFAVariables(ByRef PFAVariable As Object, ByRef ValueToInsert As Object)
        PFAVariable = ValueToInsert
    End Sub

    ''' <summary>
    ''' Turns a stored value into box text, where -1 means blank.
    ''' </summary>
    Private Function RetrievePFAVarialbes(ByRef PFAVariable As Object) As Object
        With TransientControl
            Try
                ' This comparison is late-bound. If it throws, for example for a non-numeric
                ' string, the value is compared with "None" instead.
                If PFAVariable <> -1 Then
                    Return PFAVariable
                Else
                    Return ""
                End If
            Catch ex As Exception
                If PFAVariable <> "None" Then
                    Return PFAVariable
                Else
                    Return ""
                End If
            End Try
        End With
    End Function

    Private Sub TXT_PulseStartTime_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PulseStartTime.Leave
        If Not Loadflag Then
            TransferData()
        End If
    End Sub

    ''' <summary>
    ''' The start time's upper limit depends on the selected units, so the start time is validated
    ''' again.
    ''' </summary>
    Private Sub CMB_PulseStartTimeUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_PulseStartTimeUnits.SelectedIndexChanged
        If Loadflag Then Exit Sub

        ValidateControlInputs(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A new junction changes the steady-state flow, so the magnitude and the flow label are
    ''' refreshed.
    ''' </summary>
    Private Sub CMB_PulseLocation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_PulseLocation.SelectedIndexChanged
        If Loadflag Then Exit Sub
        'Re-calculate the steady state flow at the location
        CalculatePulseMagnitude(PFAParameters)
        UpdateSteadyStateLabel()
    End Sub

    Private Sub UpdateSteadyStateLabel()
        ' A flow of -1 or missing units means the junction has no steady-state flow to show.
        If GetSteadyStateFlow <> -1 And PFAParameters.PFAPulseMagnitudeUnits <> "" Then
            LBL_PFAJunctionSSFlow.Text = "Steady-State Flow: " & FormatNumber(GetSteadyStateFlow, 2) & " " &
                PFAParameters.PFAPulseMagnitudeUnits
        Else
            LBL_PFAJunctionSSFlow.Text = "Steady-State Flow: Not Set at Junction"
        End If
    End Sub

    ''' <summary>
    ''' Turns off transient output for every pipe and junction. Both loops start at 1 and stop at
    ''' their Max index.
    ''' </summary>
    Private Sub SetUpPipesAndJunctionsForPFA()

        'Set the transient output type for all pipes to none
        Dim X As Integer
        For X = 1 To MaxPipeIndex
            PipeObj(X).TransientOutputType = PipeTransientOutputTypeEnum.PipeOutputNone
        Next

        'Set the junction transient output to none
        For y As Integer = 1 To MaxJctIndex
            JctObj(y).TransientOutput = JctTransientOutputEnum.JctNoOutput
        Next y

    End Sub

    ''' <summary>
    ''' Handles every text input and the filtering check box. It shows an undefined icon beside each
    ''' enabled input whose text fails its range check, and hides the icon for disabled inputs.
    ''' </summary>
    Private Sub ValidateControlInputs(ByVal Sender As System.Object, ByVal EventArg As EventArgs) Handles TXT_FilterRippleAllowed.TextChanged,
        TXT_PulseStartTime.TextChanged, TXT_PulseMagUserValue.Textchanged, CHK_Filtering.CheckedChanged, TXT_CutoffFreqValue.TextChanged,
        TXT_CutoffFreqPDPumpNumHeads.TextChanged, TXT_CutoffFreqPumpSpeed.TextChanged, TXT_CutoffFreqSpeedBuffer.TextChanged
        ' Skipped during load; LoadData calls it once after clearing Loadflag.
        If Loadflag Then Exit Sub

        'Validate the Pulse Start Time
        If Not StopTime.Item1 > 0 Then
            'hide invalid input warning if it's set and turn on 'undefined' icon.
            PIC_StopTimeUndefined.Visible = True
            ' With an undefined stop time, any start time from 0 up to Single.MaxValue passes the
            ' check.
            HideControlUndefinedIcon(TXT_PulseStartTime)
            If Not ValueOK(CStr(TXT_PulseStartTime.Text), CStr(0), True, CStr(Single.MaxValue), True, ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_PulseStartTime, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_PulseStartTime)
            End If
        Else
            PIC_StopTimeUndefined.Visible = False
            ' The junction icon is turned on or off only when the stop time is defined; it shows
            ' when the location list is empty.
            PIC_PulseJctUndefined.Visible = (CMB_PulseLocation.Items.Count = 0)
            ' The limit is the stop time converted into the start time units. For example, a stop
            ' time of 2 and a factor of 60 give a limit of 120.
            If Not ValueOK(CStr(TXT_PulseStartTime.Text), CStr(0), True,
                CStr(StopTime.Item1 * GetConversionFactor(24, StopTime.Item2, CMB_PulseStartTimeUnits.AFTListSelectedNameText)), True, ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_PulseStartTime, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_PulseStartTime)
            End If
        End If

        'Only validate the pulse magnitude is the user option is selected
        If OPT_PulseMagUser.Checked Then
            ' The user magnitude uses False as the third argument where the start time uses True;
            ' the pump heads and speed checks also use False.
            If Not ValueOK(CStr(TXT_PulseMagUserValue.Text), CStr(0), False, CStr(Single.MaxValue), True,
                ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_PulseMagUserValue, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_PulseMagUserValue)
            End If
        Else
            HideControlUndefinedIcon(TXT_PulseMagUserValue)
        End If

        'Only validate the cutoff frequency if the user defined check is true
        If OPT_CutoffFreqUser.Checked Then
            If Not ValueOK(CStr(TXT_CutoffFreqValue.Text), CStr(0), True, CStr(Single.MaxValue), True,
                ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_CutoffFreqValue, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_CutoffFreqValue)
            End If
        Else
            HideControlUndefinedIcon(TXT_CutoffFreqValue)
        End If

        'Only validate the filter ripple value if the filtering check is on
        If Not ShowPFAFilterOption OrElse CHK_Filtering.Checked Then
            ' The ripple is checked whenever filtering applies, including when the option is
            ' hidden and filtering is forced on.
            If Not ValueOK(CStr(TXT_FilterRippleAllowed.Text), CStr(0), True, CStr(Single.MaxValue), True,
                ValidationDataType.Float) Then
                ShowControlUndefinedIcon(TXT_FilterRippleAllowed, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_FilterRippleAllowed)
            End If
        Else
            HideControlUndefinedIcon(TXT_FilterRippleAllowed)
        End If

        'Only validate the pulsation source section if pd pump is selected
        If OPT_PulseSourcePD.Checked Then
            ' Pump heads and speed must be integers.
            If Not ValueOK(CStr(TXT_CutoffFreqPDPumpNumHeads.Text), CStr(0), False, CStr(Integer.MaxValue), True, ValidationDataType.Int) Then
                ShowControlUndefinedIcon(TXT_CutoffFreqPDPumpNumHeads, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_CutoffFreqPDPumpNumHeads)
            End If
            If Not ValueOK(CStr(TXT_CutoffFreqPumpSpeed.Text), CStr(0), False, CStr(Integer.MaxValue), True, ValidationDataType.Int) Then
                ShowControlUndefinedIcon(TXT_CutoffFreqPumpSpeed, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_CutoffFreqPumpSpeed)
            End If
            ' The speed buffer must be an integer from 0 to 100.
            If Not ValueOK(CStr(TXT_CutoffFreqSpeedBuffer.Text), CStr(0), True, CStr(100), True, ValidationDataType.Int) Then
                ShowControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer, ArrowDirection.Right, Nothing, "")
            Else
                HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)
            End If
        Else
            HideControlUndefinedIcon(TXT_CutoffFreqPDPumpNumHeads)
            HideControlUndefinedIcon(TXT_CutoffFreqPumpSpeed)
            HideControlUndefinedIcon(TXT_CutoffFreqSpeedBuffer)

        End If

    End Sub

End Class

' Handles the events of a force-file export dialog. On load it sets up the time-unit, output-unit
' and output-frequency controls, and it shows or hides options based on the pipe stress program
' name held in GlobalDeclarations. Whenever the time units or output frequency change,
' SetTimeSteps_NumberOfPoints recomputes the start and stop seconds, NumPoints and DisplayPoints,
' and UpdateNumberDataPointsSelected is then called to show the result. StartStop_Time_Status
' checks the user-entered start and stop times against each other and against the transient
' control range, and it stops at the first failure. LoadFlag stays True from early in the Load
' handler until its last line.
Option Strict Off
Option Explicit On


Partial Friend Class CaesarIIForceFileForm
	Inherits System.Windows.Forms.Form

    ' flag to signify form is loading
	
	Private Function StartStop_Time_Status() As Boolean
		' The result starts as True, and each failed check sets it to False after showing one
		' message, so a caller learns only about the first problem found.
		StartStop_Time_Status = True
        Dim message As String

		With TXT_StartTimeForce
			' An empty start time is taken as zero. Non-numeric or negative text is cleared and
			' focused, and the function exits, so the stop time is not checked at all.
			If String.IsNullOrEmpty(.Text) Then
				.Text = "0"
            ElseIf Not IsNumeric(.Text) Then
                .Text = ""
                message = "Only real numbers are allowed for the start time. Please enter a new start time."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            ElseIf CSingle(.Text, False, False) < 0.0! Then
                .Text = ""
                message = "The start time cannot be negative. Please enter a new start time."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
        End With

		With TXT_StopTimeforce
			' The stop time follows the same rules as the start time, but it is checked only after
			' the start time has passed.
			If String.IsNullOrEmpty(.Text) Then
				.Text = "0"
            ElseIf Not IsNumeric(.Text) Then
                .Text = ""
                message = "Only real numbers are allowed for the stop time. Please enter a new stop time."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            ElseIf CSingle(.Text, False, False) < 0.0! Then
                .Text = ""
                message = "The stop time cannot be negative. Please enter a new stop time."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                .Focus()
                StartStop_Time_Status = False
                Exit Function
            End If
		End With
		
        Dim ConversionFactor As Single
		
		' By this point both fields hold non-negative numbers. Equal times get their own message,
		' so start 5 and stop 5 gives "must be greater" rather than "cannot be less". Both
		' branches clear and focus the stop field and leave the start field alone.
		If CSingle(TXT_StartTimeForce.Text, False, False) > CSingle(TXT_StopTimeforce.Text, False, False) Then
			TXT_StopTimeforce.Text = ""
            message = "The stop time cannot be less than the start time. Please enter a new stop time."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            TXT_StopTimeforce.Focus()
            StartStop_Time_Status = False
        ElseIf CSingle(TXT_StartTimeForce.Text, False, False) = CSingle(TXT_StopTimeforce.Text, False, False) Then
            TXT_StopTimeforce.Text = ""
            message = "The stop time must be greater than the start time. Please enter a new stop time."
            ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            TXT_StopTimeforce.Focus()
            StartStop_Time_Status = False
        Else
            ' The transient control stop time is kept in seconds, so it is scaled into the units
            ' selected in CMB_TimeUnits to match the typed values. For example, a stop of 2 s with
            ' a factor of 1000 gives a limit of 2000. A start time equal to that limit is allowed.
            ConversionFactor = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(24, "Seconds", CMB_TimeUnits.Text)
            If CSingle(TXT_StartTimeForce.Text, False, False) > ConversionFactor Then
                TXT_StartTimeForce.Text = ""
                message = "The start time must be less than the transient control stop time. Please enter a new start time."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                TXT_StartTimeForce.Focus()
                StartStop_Time_Status = False
            Else
                ' The same limit is recomputed for the stop time, which is checked only when the
                ' start time is within range. A stop time equal to the limit also passes.
                ConversionFactor = ComponentData.TransientControl.StopTimeSeconds * GetConversionFactor(24, "Seconds", CMB_TimeUnits.Text)
                If CSingle(TXT_StopTimeforce.Text, False, False) > ConversionFactor Then
                    TXT_StopTimeforce.Text = ""
                    message = "The stop time must be less than the transient control stop time. Please enter a new stop time."
                    ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0)
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    TXT_StopTimeforce.Focus()
                    StartStop_Time_Status = False
                Else
                End If
            End If
        End If
		
	End Function
	
    Private Sub BTN_Done_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Done.Click
        ' Closes the dialog without running StartStop_Time_Status and without creating a file.
        Close()
    End Sub
	
	Private Sub BTN_Help_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.Exporting_Force_Data).OpenHelpFile()
    End Sub
	
	
	Private Sub BTN_IncludeFriction_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_IncludeFriction.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.Including_Friction_And_Momentum).OpenHelpFile()
    End Sub

    Private Sub CHK_Friction_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles CHK_Friction.CheckStateChanged

    End Sub

    Private Sub CMB_OutputFrequency_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles CMB_OutputFrequency.SelectedIndexChanged

        ' The every-step option forces a frequency of 1 whatever the combo shows, and the
        ' intermediate option takes the combo's text as a Short. If neither option is checked, the
        ' previous value is kept.
        If OPT_OutFileFrequency_EveryStep.Checked = True Then

            ForceFileOutputFrequency = 1

        ElseIf OPT_OutFileFrequency_IntermediateSteps.Checked = True Then

            ForceFileOutputFrequency = CShort(CMB_OutputFrequency.Text)

        End If

        ' The Boolean result is ignored. The call matters because it refreshes NumPoints and
        ' DisplayPoints, which must happen before UpdateNumberDataPointsSelected shows them.
        Dim OK As Boolean = SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

    End Sub

    Private Sub CMB_TimeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged

        Dim OK As Boolean

        '*** display a new time step ***
        LBL_TimeStepSizeHeader.Text = "Time Step Size (" + CMB_TimeUnits.Text + "):"
        ' SectioningData.TimeStep is stored in seconds, so it is multiplied by the
        ' seconds-to-display factor. SetTimeSteps_NumberOfPoints divides by the same factor to go
        ' the other way.
        LBL_TimeStepSize.Text = FormatStandard(ComponentData.SectioningData.TimeStep * Convert_From_seconds(CMB_TimeUnits.Text), True)

        '*** display new number of points ***
        OK = SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

    End Sub

    Private Sub CaesarIIForceFileForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim eKeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' 112 is the value of Keys.F1, so pressing F1 opens the same help topic as the Help
        ' button.
        If eKeyCode = 112 Then
            'Display User Manual for this screen
            BTN_Help_Click(BTN_Help, New System.EventArgs())
            eKeyCode = 0
        End If

    End Sub


    Private Sub CaesarIIForceFileForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' When the preference is set, pressing Enter triggers the create-force-file button instead
        ' of doing nothing.
        If ComponentData.GeneralPref.EnterToCloseForm = True Then
            Me.AcceptButton = Me.BTN_CreateForceFile
        Else
            Me.AcceptButton = Nothing
        End If

        If EXE_Mode = True Then
            ' In EXE mode, any runtime error later in this handler is skipped and execution
            ' continues with the next statement, so the setup below can finish partly.
            On Error Resume Next
        End If

        SetFormStyles(Me, 0)

        SetFonts(Me)

        ' LoadFlag is set before any control values change and is cleared on the handler's last
        ' line.
        LoadFlag = True

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Me.Text = "Export " & GlobalDeclarations.ForceFilePipeStressSoftwareName & " Force File"
        Dim OK As Boolean

        '*** Turn off forces component checkboxes ***
        SetupForceSetGrid(False)

        '*** setup time-related combo boxes ***

        '*** time units ***
        LoadUnitsInCombo(Me.CMB_TimeUnits, 24)
        ' The preferred time unit is selected if it is in the list. The success flag is not
        ' checked.
        OK = Change_ComboBox_ListIndex(Me.CMB_TimeUnits, ComponentData.ParameterData.PreferredUnits(24), False, False, False)
        LBL_TimeStepSizeHeader.Text = "Time Step Size (" & CMB_TimeUnits.AFTListSelectedNameDisplayText() & "):"
        LBL_TimeStepSize.Text = FormatStandard(ComponentData.SectioningData.TimeStep * Convert_From_seconds(CMB_TimeUnits.Text), True)

        LBL_TransientControlFrequency.Text = "Transient Output Frequency:" & vbNewLine & "(From Transient Control)"
        LBL_TransientControlStepSize.Text = "Every " & CStr(ComponentData.TransientControl.Frequency) & " Steps"

        ' The defaults are all times and every step. Because every step is checked, the frequency
        ' combo is filled, set to its first entry and disabled.
        OPT_StartStopTimeForce_AllTimes.Checked = True
        OPT_OutFileFrequency_EveryStep.Checked = True
        FillComboNumbers(CMB_OutputFrequency, 2, 4, 1, "", True)
        FillComboNumbers(CMB_OutputFrequency, 5, 25, 5, "", False)
        CMB_OutputFrequency.SelectedIndex = 0
        CMB_OutputFrequency.Enabled = False

        ' The output units depend on the target program name. For one program, a single fixed
        ' force unit and time unit are added and selected. For the other three, the full unit
        ' lists are loaded, with the preferred force unit and seconds selected. Any other name
        ' leaves both combos untouched.
        Select Case GlobalDeclarations.ForceFilePipeStressSoftwareName
            Case "AutoPIPE" & Convert.ToChar(174)
                CMB_OutputForceUnits.BindStart()
                CMB_OutputForceUnits.AFTListAdd(GetCustomDisplayUnit(36, "lbf"), "lbf", 1)
                CMB_OutputForceUnits.BindEnd()
                CMB_OutputForceUnits.SelectedItem = CMB_OutputForceUnits.AFTList(0)

                CMB_OutputTimeUnits.BindStart()
                CMB_OutputTimeUnits.AFTListAdd(GetCustomDisplayUnit(24, "seconds"), "seconds", 1)
                CMB_OutputTimeUnits.BindEnd()
                CMB_OutputTimeUnits.SelectedItem = CMB_OutputTimeUnits.AFTList(0)

            Case "CAESAR II" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                LoadUnitsInCombo(Me.CMB_OutputForceUnits, 36)
                OK = Change_ComboBox_ListIndex(Me.CMB_OutputForceUnits, ComponentData.ParameterData.PreferredUnits(36), False, False, False)

                LoadUnitsInCombo(Me.CMB_OutputTimeUnits, 24)
                OK = Change_ComboBox_ListIndex(Me.CMB_OutputTimeUnits, "seconds", False, False, False)
        End Select

        LBL_ForcePairsSelected.Text = "Force Sets Selected:" & vbNewLine & "(" & CStr(249) & " pairs maximum)"
        LBL_DataPoints.Text = "Number of Data Points:" & vbNewLine & "(" & CStr(2500) & " points maximum)"

        ' The counts are computed only after the grid, the time units and the frequency defaults
        ' are set, because SetTimeSteps_NumberOfPoints reads CMB_TimeUnits and the option buttons.
        UpdateNumberForceSetsSelected()
        OK = SetTimeSteps_NumberOfPoints()
        UpdateNumberDataPointsSelected()

        'hide the export unit vector checkbox if not CAESAR II
        Select Case GlobalDeclarations.ForceFilePipeStressSoftwareName
            ' For one program, the unit-vector box is checked only when every force set has unit
            ' vectors. For the other three programs the box is hidden, and the frame, label and
            ' time-unit combo grow by 24 so the space is used. One of those three also forces the
            ' box on before hiding it.
            Case "CAESAR II" & Convert.ToChar(174)
                If AllForceSetsHaveUnitVectors() Then
                    CHK_Export_Unit_Vector.Checked = True
                Else
                    CHK_Export_Unit_Vector.Checked = False
                End If
            Case "AutoPIPE" & Convert.ToChar(174)
                CHK_Export_Unit_Vector.Checked = True
                CHK_Export_Unit_Vector.Hide()
                With FRM_TimeFrameForce
                    .Height += 24
                End With
                With LBL_TimeUnits
                    .Height += 24
                End With
                With CMB_TimeUnits
                    .Height += 24
                End With
            Case "TRIFLEX" & Convert.ToChar(174), "ROHR2" & Convert.ToChar(174)
                CHK_Export_Unit_Vector.Hide()
                With FRM_TimeFrameForce
                    .Height += 24
                End With
                With LBL_TimeUnits
                    .Height += 24
                End With
                With CMB_TimeUnits
                    .Height += 24
                End With
        End Select

        Select Case GlobalDeclarations.ForceFilePipeStressSoftwareName
            ' The analysis-type frame is shown only for the first program name.
            Case "CAESAR II" & Convert.ToChar(174)
                FRM_ForceAnalysisType.Visible = True
            Case "AutoPIPE" & Convert.ToChar(174), "TRIFLEX" & Convert.ToChar(174)
                FRM_ForceAnalysisType.Visible = False
            Case "ROHR2" & Convert.ToChar(174)
                FRM_ForceAnalysisType.Visible = False
        End Select

        SetCheckBox(CHK_Momentum, ForceFileIncludeMomentum)
        SetCheckBox(CHK_Friction, ForceFileIncludeFriction)
        ' If friction or momentum is excluded, the shared ShowForceComponentsCheckboxes setting is
        ' switched on. This changes ComponentData itself, not just this form.
        If Not (ForceFileIncludeFriction And ForceFileIncludeMomentum) Then
            ComponentData.TransientControl.ShowForceComponentsCheckboxes = True
        End If

        ' When the momentum frame is hidden, the output-units and analysis-type frames move left
        ' to line up with FRM_DataPoints. Otherwise they sit 10 pixels to the right of the
        ' momentum frame.
        If ComponentData.TransientControl.ShowForceComponentsCheckboxes = False Then
            FRM_ApplyMomentum.Visible = False
            FRM_OutputUnits.Left = FRM_DataPoints.Left
            FRM_ForceAnalysisType.Left = FRM_DataPoints.Left
        Else
            FRM_ApplyMomentum.Visible = True
            FRM_OutputUnits.Left = FRM_ApplyMomentum.Right + 10
            FRM_ForceAnalysisType.Left = FRM_ApplyMomentum.Right + 10
        End If

        '   put the not reliable message in the listbox, and make it visible if needed
        If ComponentData.TransientControl.CavitationModel > 0 AndAlso ForceSetManager.NumberofForceSets > 0 AndAlso MessageManager.GetAllMessages(MessageMgr.messageTypeEnum.PipeUnreliableForceCalcs).Count > 0 Then
            With LST_ForceWarnings
                If .AFTList.Count = 0 Then
                    .AFTListAdd("WARNINGS", -1)
                End If
                .AFTListAdd("", -1)
                .AFTListAdd("Pipe force calculations are not reliable", -1)
                .AFTListAdd("when cavitation occurs during the simulation", -1)
                .AFTListAdd("as occurred in this simulation", -1)
                .Visible = True
                CMD_ForceWarningHelp.Visible = True
            End With
        End If


        '*** Hack: need to do this so that the .Row value fetches correct value! ***
        With GRD_ForcePairData
            ' A cell is selected only when the grid has a row after row 0.
            If .Rows > 1 Then
                .Select(1, 1)
            End If
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Cleared last, after the cursor is restored, so LoadFlag stays True for the whole setup.
        LoadFlag = False

    End Sub

    Private Sub CMD_ForceWarningHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMD_ForceWarningHelp.Click

        HelpSource.AFTHelp(HelpSource.HelpEnum.WarningsAboutForceCalculations).OpenHelpFile()

    End Sub

    '   determine the relationship between the time steps and the number of steps to display.
    Private Function SetTimeSteps_NumberOfPoints() As Boolean
        ' A zero frequency is treated as 1, because DisplayPoints divides by it below.
        If Me.ForceFileOutputFrequency = 0 Then Me.ForceFileOutputFrequency = 1

        Dim dbl_time_factor As Single
        Dim StartTimeInUnits As Single
        Dim StopTimeInUnits As Single

        ' This factor converts seconds to the selected display units, so typed times are divided
        ' by it to get seconds.
        dbl_time_factor = Convert_From_seconds(CMB_TimeUnits.Text)

        With ComponentData.TransientControl
            '  get the start and stop times
            If OPT_StartStopTimeForce_AllTimes.Checked = True Then
                'use the current combo box units to display the actual transient control times
                Me.StartTimeSeconds = .StartTimeSeconds
                Me.StopTimeSeconds = .StopTimeSeconds

            ElseIf OPT_StartStopTimeForce_UserSpecified.Checked Then

                'use the current combo box units to display the actual transient control times
                Me.StartTimeSeconds = CSingle(TXT_StartTimeForce.Text, False, False) / dbl_time_factor
                Me.StopTimeSeconds = CSingle(TXT_StopTimeforce.Text, False, False) / dbl_time_factor

                If StartTimeSeconds < .StartTimeSeconds Then
                    Me.StartTimeSeconds = .StartTimeSeconds
                End If

                If Me.StopTimeSeconds > .StopTimeSeconds Then
                    Me.StopTimeSeconds = .StopTimeSeconds
                End If

            End If

            '   round the start/stop times to the nearest output time
            StartTimeInUnits = GetNearestTimeStep(StartTimeSeconds, False)
            StopTimeInUnits = GetNearestTimeStep(StopTimeSeconds, False)

            '   force files are only produced at the transient control rate
            Me.NumPoints = NearLong(((StopTimeInUnits - StartTimeInUnits) / .Frequency) + 1, False)

            '   if the user wants more output, that effects the ack file output, but not the force print output.
            Me.DisplayPoints = NearLong(((StopTimeInUnits - StartTimeInUnits) / .Frequency) / ForceFileOutputFrequency + 1, False)

        End With
    End Function

End Class

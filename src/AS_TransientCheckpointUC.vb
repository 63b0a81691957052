' A user control that edits transient checkpoint settings. It fills its checkbox, text boxes and
' four frequency combo boxes from its own TransientData instance, then re-checks entries whenever
' a watched text or selection changes. TransferData is the only code here that stores screen
' values, writing them to ComponentData.TransientControl. The defaults button only changes the
' controls, so those values are stored only if TransferData runs afterwards. Loadflag holds
' validation off while LoadData fills the controls, so UpdateControls runs once at the end, after
' every combo has its final selection.
Option Explicit On

Public Class AS_TransientCheckpointUC
    ''' <summary>
    ''' Filled in the constructor from the caller's data; LoadData reads every initial value through
    ''' its hl member.
    ''' </summary>
    Friend CheckpointData As AnalysisSetup.TransientData
    ''' <summary>
    ''' True only while LoadData runs. Setting SelectedIndex and Text raises the handlers that call
    ''' UpdateControls, and this flag makes those calls return at once.
    ''' </summary>
    Private Loadflag As Boolean = False

    ''' <summary>
    ''' InitializeComponent has to run first so the controls exist before LoadData assigns to them.
    ''' </summary>
    Friend Sub New(ByVal CheckpointDataIn As AnalysisSetup.TransientData)
        InitializeComponent()

        'Make a copy of the Input data
        CheckpointData = New AnalysisSetup.TransientData
        ' The control reads from this new instance across ALL_SECTIONS_IN_GROUP rather than
        ' holding the caller's object.
        CheckpointData.CopyMeFrom(CheckpointDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

        'Load Form Controls
        LoadData()

        'Update Enabled Status and Validate data on Screeen
        UpdateControls()

        ' The diagnostic section starts collapsed each time the control is built, after data and
        ' validation icons are already in place.
        Xpand_DiagnosticCheckpoints.IsExpanded = False

    End Sub
    ''' <summary>
    ''' Runs once from the constructor. It sets the button caption, builds the option lists, selects
    ''' stored values and then validates.
    ''' </summary>
    Private Sub LoadData()

        Loadflag = True

        Dim Sys As String = ""
        ' App number 20 or 9 picks the defaults button caption; any other number keeps the
        ' designer's text.
        If (Common_Mod.GetAppNumber(Sys) = 20) Then
            BTN_AppDefaults.Text = "xStream Defaults"
        Else
            ' Sys is cleared so the second call starts from the same empty input as the first.
            Sys = ""
            If (Common_Mod.GetAppNumber(Sys) = 9) Then
                BTN_AppDefaults.Text = "Impulse Defaults"
            End If
        End If

        'Populate all the combo boxes
        Units_Mod.Load_Time_Units(CMB_CheckpointSpecifiedTimeUnits)

        ' Each combo gets the same list, one entry per CheckpointDiagFreq member in enum order,
        ' with display text from ComponentData.Text. BindStart and BindEnd bracket the adds.
        CMB_SpecifiedTime.BindStart()
        CMB_SpecifiedTimeStep.BindStart()
        CMB_PeriodicSteps.BindStart()
        CMB_FinalSteps.BindStart()
        For Each FreqType As ComponentData.CheckpointDiagFreq In [Enum].GetValues(GetType(ComponentData.CheckpointDiagFreq))
            CMB_SpecifiedTime.AFTListAdd(ComponentData.Text(FreqType), FreqType)
            CMB_SpecifiedTimeStep.AFTListAdd(ComponentData.Text(FreqType), FreqType)
            CMB_PeriodicSteps.AFTListAdd(ComponentData.Text(FreqType), FreqType)
            CMB_FinalSteps.AFTListAdd(ComponentData.Text(FreqType), FreqType)
        Next
        CMB_SpecifiedTime.BindEnd()
        CMB_SpecifiedTimeStep.BindEnd()
        CMB_PeriodicSteps.BindEnd()
        CMB_FinalSteps.BindEnd()

        'Make a selection in combo boxes
        CMB_SpecifiedTime.SelectedIndex = 0
        ' Each combo holds a selection before the stored options are applied, so SelectedItem is
        ' set when UpdateControls reads it.
        CMB_SpecifiedTimeStep.SelectedIndex = 0
        CMB_PeriodicSteps.SelectedIndex = 0
        CMB_FinalSteps.SelectedIndex = 0

        ' Values come from CheckpointData. TransferData writes ComponentData.TransientControl and
        ' then resyncs this copy from it.
        With CheckpointData.hl
            CHK_CheckpointWriteAtEndOfRun.Checked = .CheckpointWriteAtEndOfRun
            TXT_CheckpointOnErrorFileLimit.Text = .CheckpointOnErrorFileLimit.ToString

            CMB_SpecifiedTime.AFTListSetSelectedItem(.CheckpointCreateAtTimeOpt, True)
            TXT_CheckpointSpecifiedTime.Text = .CheckpointSpecifiedTime.ToString
            ' The units combo is positioned by the stored unit value through
            ' Change_ComboBox_ListIndex, while the defaults button uses AFTListSetSelectedItem for
            ' the same combo.
            Change_ComboBox_ListIndex(CMB_CheckpointSpecifiedTimeUnits, .CheckpointSpecifiedTimeUnits, False, False, False)


            CMB_SpecifiedTimeStep.AFTListSetSelectedItem(.CheckpointCreateAtStepOpt, True)
            TXT_CheckpointSpecifiedStep.Text = .CheckpointSpecifiedStep.ToString

            CMB_PeriodicSteps.AFTListSetSelectedItem(.CheckpointCreateAtPeriodicStepOpt, True)
            TXT_CheckpointSpecifiedStepInterval.Text = .CheckpointSpecifiedStepInterval.ToString

            CMB_FinalSteps.AFTListSetSelectedItem(.CheckpointCreateForFinalStepsOpt, True)
            ' Assigned without ToString; the implicit conversion to String compiles because Option
            ' Strict is not turned on in this file.
            TXT_CheckpointSpecifiedFinalStepCount.Text = .CheckpointSpecifiedFinalStepCount
        End With

        ' The flag is cleared before the final UpdateControls, otherwise that call would return
        ' without setting enable states or icons.
        Loadflag = False

        'Update Enabled Status and Validate data on Screeen
        UpdateControls()
    End Sub
    ''' <summary>
    ''' Every TryParse writes its result straight into the target field, and on failure that field
    ''' becomes 0. For example, a blank file limit or the text "abc" stores 0, and an empty time
    ''' stores 0.0.
    ''' </summary>
    Friend Sub TransferData()
        With ComponentData.TransientControl
            .CheckpointWriteAtEndOfRun = CHK_CheckpointWriteAtEndOfRun.Checked
            Int32.TryParse(TXT_CheckpointOnErrorFileLimit.Text, .CheckpointOnErrorFileLimit)

            ' AFTListSelectedValue returns the CheckpointDiagFreq value attached to the entry in
            ' LoadData.
            .CheckpointCreateAtTimeOpt = CMB_SpecifiedTime.AFTListSelectedValue
            Double.TryParse(TXT_CheckpointSpecifiedTime.Text, .CheckpointSpecifiedTime)
            ' Units are stored as the selected entry's name text, not as a list index.
            .CheckpointSpecifiedTimeUnits = CMB_CheckpointSpecifiedTimeUnits.AFTListSelectedNameText

            .CheckpointCreateAtStepOpt = CMB_SpecifiedTimeStep.AFTListSelectedValue
            Int32.TryParse(TXT_CheckpointSpecifiedStep.Text, .CheckpointSpecifiedStep)

            .CheckpointCreateAtPeriodicStepOpt = CMB_PeriodicSteps.AFTListSelectedValue
            Int32.TryParse(TXT_CheckpointSpecifiedStepInterval.Text, .CheckpointSpecifiedStepInterval)

            .CheckpointCreateForFinalStepsOpt = CMB_FinalSteps.AFTListSelectedValue
            Int32.TryParse(TXT_CheckpointSpecifiedFinalStepCount.Text, .CheckpointSpecifiedFinalStepCount)
        End With
        CheckpointData.SyncInternalData()
    End Sub

    'Validation
    Private Sub ValidateControlInputs() Handles TXT_CheckpointSpecifiedStep.TextChanged, TXT_CheckpointSpecifiedTime.TextChanged,
                                                TXT_CheckpointSpecifiedFinalStepCount.TextChanged, TXT_CheckpointSpecifiedStepInterval.TextChanged,
                                                TXT_CheckpointOnErrorFileLimit.TextChanged,
                                                CMB_SpecifiedTime.SelectedIndexChanged,
                                                CMB_SpecifiedTimeStep.SelectedIndexChanged,
                                                CMB_PeriodicSteps.SelectedIndexChanged,
                                                CMB_FinalSteps.SelectedIndexChanged
        'Update Enabled Status and Validate data on Screeen
        UpdateControls()
    End Sub

    ''' <summary>
    ''' For each of the four frequency options, Never disables the matching text box and hides its
    ''' warning icon, so a bad value left there raises no warning. Any other choice enables the box
    ''' and validates its text.
    ''' </summary>
    Private Sub UpdateControls()
        If Loadflag = True Then Exit Sub

        ' Reads the Value of the selected entry, so the combo must have a selection; LoadData
        ' ensures this before the flag is cleared.
        If CMB_SpecifiedTime.SelectedItem.Value = ComponentData.CheckpointDiagFreq.Never Then
            TXT_CheckpointSpecifiedTime.Enabled = False
            CMB_CheckpointSpecifiedTimeUnits.Enabled = False
            Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedTime)
        Else
            TXT_CheckpointSpecifiedTime.Enabled = True
            CMB_CheckpointSpecifiedTimeUnits.Enabled = True
            ' The range is -1E+100 to 1E+100 with both ends passed as True, so "-5" passes while
            ' "abc" shows the icon. The units combo shares the enable state of the time box.
            If CommonNumbers.ValueOK(TXT_CheckpointSpecifiedTime.Text, CStr(-1.0E+100), True, CStr(1.0E+100), True, CommonNumbers.ValidationDataType.DoubleFloat) = False Then
                Graphics.ShowControlUndefinedIcon(TXT_CheckpointSpecifiedTime, ArrowDirection.Right, ToolTip, "Time must be a real number.")
            Else
                Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedTime)
            End If
        End If

        If CMB_SpecifiedTimeStep.SelectedItem.Value = ComponentData.CheckpointDiagFreq.Never Then
            TXT_CheckpointSpecifiedStep.Enabled = False
            Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedStep)
        Else
            TXT_CheckpointSpecifiedStep.Enabled = True
            ' Lower bound 0 goes with False and upper bound Int32.MaxValue with True. The same
            ' pairing is used for every integer field below, and the messages describe it as a
            ' positive integer.
            If CommonNumbers.ValueOK(TXT_CheckpointSpecifiedStep.Text, CStr(0), False, CStr(Int32.MaxValue), True, CommonNumbers.ValidationDataType.Int) = False Then
                Graphics.ShowControlUndefinedIcon(TXT_CheckpointSpecifiedStep, ArrowDirection.Right, ToolTip, "Time step must be a postive integer.")
            Else
                Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedStep)
            End If
        End If

        If CMB_PeriodicSteps.SelectedItem.Value = ComponentData.CheckpointDiagFreq.Never Then
            TXT_CheckpointSpecifiedStepInterval.Enabled = False
            Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedStepInterval)
        Else
            TXT_CheckpointSpecifiedStepInterval.Enabled = True
            If CommonNumbers.ValueOK(TXT_CheckpointSpecifiedStepInterval.Text, CStr(0), False, CStr(Int32.MaxValue), True, CommonNumbers.ValidationDataType.Int) = False Then
                Graphics.ShowControlUndefinedIcon(TXT_CheckpointSpecifiedStepInterval, ArrowDirection.Right, ToolTip, "Time step interval must be a positive integer.")
            Else
                Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedStepInterval)
            End If
        End If

        If CMB_FinalSteps.SelectedItem.Value = ComponentData.CheckpointDiagFreq.Never Then
            TXT_CheckpointSpecifiedFinalStepCount.Enabled = False
            Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedFinalStepCount)
        Else
            TXT_CheckpointSpecifiedFinalStepCount.Enabled = True
            If CommonNumbers.ValueOK(TXT_CheckpointSpecifiedFinalStepCount.Text, CStr(0), False, CStr(Int32.MaxValue), True, CommonNumbers.ValidationDataType.Int) = False Then
                Graphics.ShowControlUndefinedIcon(TXT_CheckpointSpecifiedFinalStepCount, ArrowDirection.Right, ToolTip, "Final time steps count must be a positive integer.")
            Else
                Graphics.HideControlUndefinedIcon(TXT_CheckpointSpecifiedFinalStepCount)
            End If
        End If

        ' The file limit has no option combo, so it is always enabled and always validated.
        TXT_CheckpointOnErrorFileLimit.Enabled = True
        If CommonNumbers.ValueOK(TXT_CheckpointOnErrorFileLimit.Text, CStr(0), False, CStr(Int32.MaxValue), True, CommonNumbers.ValidationDataType.Int) = False Then
            Graphics.ShowControlUndefinedIcon(TXT_CheckpointOnErrorFileLimit, ArrowDirection.Right, ToolTip, "File count must be at least 1.")
        Else
            Graphics.HideControlUndefinedIcon(TXT_CheckpointOnErrorFileLimit)
        End If

    End Sub

    Private Sub ValidateControlInputs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_CheckpointSpecifiedStep.TextChanged, TXT_CheckpointSpecifiedTime.TextChanged,
                                                TXT_CheckpointSpecifiedFinalStepCount.TextChanged, TXT_CheckpointSpecifiedStepInterval.TextChanged,
                                                TXT_CheckpointOnErrorFileLimit.TextChanged,
                                                CMB_SpecifiedTime.SelectedIndexChanged,
                                                CMB_SpecifiedTimeStep.SelectedIndexChanged,
                                                CMB_PeriodicSteps.SelectedIndexChanged,
                                                CMB_FinalSteps.SelectedIndexChanged

    End Sub

    'Expand or Contract Controls
    Private Sub Xpand_DiagnosticCheckpoints_PanelExpanded() Handles Xpand_DiagnosticCheckpoints.PanelExpanded,
                                                                    Xpand_DiagnosticCheckpoints.PanelContracted
        ' Both expand and contract run this, keeping the button 10 pixels below the expander's
        ' current bottom edge.
        BTN_AppDefaults.Left = Xpand_DiagnosticCheckpoints.Left
        BTN_AppDefaults.Top = Xpand_DiagnosticCheckpoints.Bottom + 10
    End Sub

    'Application Defaults Button
    Private Sub BTN_AppDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_AppDefaults.Click
        ' Defaults are loaded into a fresh TransientControlStyle and copied only into the
        ' controls. Loadflag is not set, so every change below triggers validation.
        Dim Data As New ComponentData.TransientControlStyle
        With Data
            ComponentData.LoadTransientControlDefaults(Data)

            'Pre-select the selection 
            CMB_PeriodicSteps.AFTListSetSelectedItem(.CheckpointCreateAtPeriodicStepOpt, True)
            CMB_SpecifiedTimeStep.AFTListSetSelectedItem(.CheckpointCreateAtStepOpt, True)
            CMB_SpecifiedTime.AFTListSetSelectedItem(.CheckpointCreateAtTimeOpt, True)
            CMB_FinalSteps.AFTListSetSelectedItem(.CheckpointCreateForFinalStepsOpt, True)

            'Load the controls
            TXT_CheckpointOnErrorFileLimit.Text = .CheckpointOnErrorFileLimit.ToString()
            TXT_CheckpointSpecifiedFinalStepCount.Text = .CheckpointSpecifiedFinalStepCount.ToString
            TXT_CheckpointSpecifiedStep.Text = .CheckpointSpecifiedStep.ToString
            TXT_CheckpointSpecifiedStepInterval.Text = .CheckpointSpecifiedStepInterval.ToString
            TXT_CheckpointSpecifiedTime.Text = .CheckpointSpecifiedTime.ToString
            ' Here the time units are selected by value with AFTListSetSelectedItem.
            CMB_CheckpointSpecifiedTimeUnits.AFTListSetSelectedItem(.CheckpointSpecifiedTimeUnits, True)

            CHK_CheckpointWriteAtEndOfRun.Checked = .CheckpointWriteAtEndOfRun

        End With
    End Sub

    Private Sub BTN_LastStepHelp_Click(sender As Object, e As EventArgs) Handles BTN_LastStepHelp.Click
        ' Opens a message box titled for checkpoint files, using the TransientCheckpoint help
        ' topic.
        ShowMessage("Create a Checkpoint File for the last step of the run. This allows continuation of an existing transient run. Load the created Checkpoint from the Analysis menu.", MessageBoxButtons.OK, MessageBoxIcon.None, Nothing, HelpSource.HelpEnum.TransientCheckpoint, MessageBoxDefaultButton.Button1, "Create a Checkpoint File", CType(0, MessageBoxOptions))
    End Sub

    Private Sub BTN_DiagCheckpointHelp_Click(sender As Object, e As EventArgs) Handles BTN_DiagCheckpointHelp.Click
        ' Uses the same TransientCheckpoint help topic as the last-step help button, with a
        ' different message and title.
        ShowMessage("Diagnostic Checkpoint files allow troubleshooting of complex issues during a transient run. Primarily, these are useful to send to Fabrikam Support along with your model to facilitate expedited turnaround.", MessageBoxButtons.OK, MessageBoxIcon.None, Nothing, HelpSource.HelpEnum.TransientCheckpoint, MessageBoxDefaultButton.Button1, "Create Diagnostic Checkpoint Files", CType(0, MessageBoxOptions))
    End Sub
End Class

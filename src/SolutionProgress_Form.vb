' The Solution Progress window (FORMSolutionProgress): shown while the solver runs. When it opens it
' starts the run (RunSolver); the solver writes its messages and progress here, and reads Cancelled
' and Paused. When the run ends, the View buttons close the window with the window to go to.
Friend Class SolutionProgress_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SolutionFormStatus holds one of these, and BTN_Cancel_Click treats Done as one of the cases
    ''' that closes the window.
    ''' </summary>
    Friend Enum solutionformEnum
        solutionformRunning = 0
        solutionformDone = 1
    End Enum

    Friend Cancelled, Paused, UseTimer As Boolean
    Friend SolutionFormStatus As solutionformEnum = solutionformEnum.solutionformRunning
    'The primary window to show when the window closes
    Friend ActiveFrm As Form

    Friend WithEvents LST_Message As New AFTListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True}
    Friend WithEvents FRM_Transient As New GroupBox With {.Text = "Transient", .Dock = DockStyle.Bottom, .Height = 70}
    Friend WithEvents PRG_Transient As New ProgressBar With {.Dock = DockStyle.Top, .Maximum = 100}
    Friend WithEvents LBL_PercentComplete As New Label With {.Dock = DockStyle.Left, .Width = 60}
    Friend WithEvents LBL_Time As New Label With {.Text = "Time", .Dock = DockStyle.Left, .Width = 40}
    Friend WithEvents TXT_Time As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Left, .Width = 140}
    Friend WithEvents LBL_EstimatedTimeToDone As New Label With {.Text = "Time to finish", .Dock = DockStyle.Left, .Width = 90}
    Friend WithEvents TXT_EstimatedTimeToDone As New TextBox With {.ReadOnly = True, .Dock = DockStyle.Left, .Width = 120}
    Friend WithEvents IMG_SlowRunWarning As New PictureBox With {.Dock = DockStyle.Left, .Width = 20, .Visible = False}
    Friend WithEvents LBL_Relaxation As New Label With {.AutoSize = True}
    Friend WithEvents LBL_Flow As New Label With {.AutoSize = True}
    Friend WithEvents PNL_Pulse As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28}
    Friend WithEvents TXT_SSPulseRunNumber As New TextBox With {.ReadOnly = True, .Width = 60}
    Friend WithEvents TXT_SSPulseTolValue As New TextBox With {.ReadOnly = True, .Width = 120}
    'The run's maximum iterations, relaxation and the tolerances (flow, pressure) its solution meets
    Private ReadOnly FRM_Settings As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2}
    'The steady solution: iterations and the largest change of each parameter
    Friend WithEvents FRM_Steady As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 4}
    Friend WithEvents LBL_MaxIter As New Label With {.AutoSize = True}
    Friend WithEvents LBL_Pressure As New Label With {.AutoSize = True}
    Friend WithEvents LBL_TemperatureEnthalpy As New Label With {.Text = "Temperature", .AutoSize = True}
    ''' <summary>
    ''' These are declared without an initializer; the constructor creates each box with the Box
    ''' helper before placing it in FRM_Steady.
    ''' </summary>
    Friend WithEvents TXT_P_Iter, TXT_Q_Iter, TXT_TH_Iter As TextBox
    Friend WithEvents TXT_P_Out_Abs, TXT_P_Out_Rel, TXT_Q_Out_Abs, TXT_Q_Out_Rel As TextBox
    Friend WithEvents TXT_TH_Out_Abs, TXT_TH_Out_Rel, TXT_Concentration_Out_Abs, TXT_Concentration_Out_Rel As TextBox
    Friend WithEvents PNL_Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
    Friend WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .AutoSize = True}
    Friend WithEvents BTN_Pause As New Button With {.Text = "Pause", .AutoSize = True}
    ''' <summary>
    ''' The View buttons start disabled; their Enabled state is read by the Shown handler, by Cancel
    ''' and by the auto-close timer.
    ''' </summary>
    Friend WithEvents BTN_ViewGraphs As New Button With {.Text = "View Graphs", .AutoSize = True, .Enabled = False}
    Friend WithEvents BTN_ViewWorkspace As New Button With {.Text = "View Workspace", .AutoSize = True, .Enabled = False}
    Friend WithEvents BTN_ViewOutput As New Button With {.Text = "View Output", .AutoSize = True, .Enabled = False}
    Friend WithEvents TIM_Auto As New Timer
    Private ReadOnly TTP_SlowRun As New ToolTip

    Public Sub New()
        Text = "Solution Progress"
        ClientSize = New Size(560, 560)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        ' Box returns a new TextBox on each call, so every field gets its own read-only box of the
        ' same width.
        Dim Box = Function() New TextBox With {.ReadOnly = True, .Width = 110}
        TXT_P_Iter = Box() : TXT_Q_Iter = Box() : TXT_TH_Iter = Box()
        TXT_P_Out_Abs = Box() : TXT_P_Out_Rel = Box() : TXT_Q_Out_Abs = Box() : TXT_Q_Out_Rel = Box()
        TXT_TH_Out_Abs = Box() : TXT_TH_Out_Rel = Box() : TXT_Concentration_Out_Abs = Box() : TXT_Concentration_Out_Rel = Box()
        Dim Caption = Function(Text As String) New Label With {.Text = Text, .AutoSize = True, .Margin = New Padding(3, 6, 3, 0)}
        ' With two columns, controls fill row by row, so each caption sits to the left of its
        ' value label.
        FRM_Settings.Controls.AddRange(New Control() {Caption("Maximum Iterations"), LBL_MaxIter, Caption("Relaxation"), LBL_Relaxation,
            Caption("Flow Rate Tolerance"), LBL_Flow, Caption("Pressure/Head Tolerance"), LBL_Pressure})
        ' There are four columns: a header row with an empty corner label, then one row per
        ' parameter. Concentration has an empty label in the Iterations column, so its two boxes
        ' fall under the absolute and relative headings.
        FRM_Steady.Controls.AddRange(New Control() {New Label, Caption("Iterations"), Caption("Absolute change"), Caption("Relative change"),
            Caption("Flow"), TXT_Q_Iter, TXT_Q_Out_Abs, TXT_Q_Out_Rel,
            Caption("Pressure"), TXT_P_Iter, TXT_P_Out_Abs, TXT_P_Out_Rel,
            LBL_TemperatureEnthalpy, TXT_TH_Iter, TXT_TH_Out_Abs, TXT_TH_Out_Rel,
            Caption("Concentration"), New Label, TXT_Concentration_Out_Abs, TXT_Concentration_Out_Rel})
        ' The values get the captions' top margin, so each value lines up with the caption beside
        ' it.
        For Each Value As Label In {LBL_MaxIter, LBL_Relaxation, LBL_Flow, LBL_Pressure, LBL_TemperatureEnthalpy}
            Value.Margin = New Padding(3, 6, 3, 0)
        Next
        ' Docked controls are laid out from last to first, so the progress bar spans the top and
        ' the left-docked items read left to right: percent, Time, its box, Time to finish, its
        ' box, then the warning icon.
        FRM_Transient.Controls.AddRange(New Control() {IMG_SlowRunWarning, TXT_EstimatedTimeToDone, LBL_EstimatedTimeToDone, TXT_Time, LBL_Time, LBL_PercentComplete, PRG_Transient})
        PNL_Pulse.Controls.AddRange(New Control() {Caption("Steady-State Pulsation Run"), TXT_SSPulseRunNumber, Caption("Tolerance"), TXT_SSPulseTolValue})
        PNL_Buttons.Controls.AddRange(New Control() {BTN_Cancel, BTN_Pause, BTN_ViewGraphs, BTN_ViewWorkspace, BTN_ViewOutput})
        ' Docking runs from last to first: PNL_Buttons takes the bottom, then FRM_Settings,
        ' FRM_Steady and PNL_Pulse stack down from the top, FRM_Transient sits above the buttons,
        ' and LST_Message fills what remains.
        Controls.AddRange(New Control() {LST_Message, FRM_Transient, PNL_Pulse, FRM_Steady, FRM_Settings, PNL_Buttons})
        CancelButton = BTN_Cancel
    End Sub

    Friend ReadOnly Property Minimized As Boolean
        Get
            Return WindowState = FormWindowState.Minimized
        End Get
    End Property

    'Starts the run once the window shows
    Private Sub SolutionProgress_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The window processes its pending messages and paints before RunSolver is called directly
        ' from this handler.
        Application.DoEvents()
        RunSolver(runsolverEnum.runsolver_Iterate, False, "")
        ' After a failed run with View Output still disabled, Cancel is relabelled Close;
        ' BTN_Cancel_Click checks that label to close the window.
        If SolverError <> SolverErrorEnum.NO_ERRORS AndAlso Not BTN_ViewOutput.Enabled Then BTN_Cancel.Text = "Close"
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        ' Paused is cleared so that a paused run is not left waiting after a cancel.
        Cancelled = True
        Paused = False
        SolverCancelFlag = True
        ' Each of these conditions marks a run that has ended; in that case DialogResult is set,
        ' which closes the modal window.
        If SolutionFormStatus = solutionformEnum.solutionformDone OrElse BTN_ViewOutput.Enabled OrElse BTN_Cancel.Text = "Close" Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub BTN_Pause_Click(sender As Object, e As EventArgs) Handles BTN_Pause.Click
        Paused = Not Paused
        BTN_Pause.Text = If(Paused, "Resume", "Pause")
    End Sub

    Private Sub BTN_View_Click(sender As Object, e As EventArgs) Handles BTN_ViewOutput.Click, BTN_ViewWorkspace.Click, BTN_ViewGraphs.Click
        ' The timer is stopped so a pending auto-close cannot fire after a button has been chosen.
        TIM_Auto.Enabled = False
        'The results of a run without errors are loaded into the output, as the batch run does
        If SolverError = SolverErrorEnum.NO_ERRORS Then ViewResults(False, True, True, If(FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady, -1, 0))
        ' One handler serves all three buttons; sender picks the window that ActiveFrm names for
        ' the caller, and the graphs button falls to the Else.
        If sender Is BTN_ViewOutput Then
            ActiveFrm = FORMOutput
        ElseIf sender Is BTN_ViewWorkspace Then
            ActiveFrm = FORMWorkspace
        Else
            ActiveFrm = FormGraphTabber
        End If
        DialogResult = DialogResult.OK
    End Sub

    'After a run with printer or file output the window closes itself after Seconds
    Friend Sub StartTimer(ByVal Seconds As Integer)
        ' A Timer interval must be at least 1 ms, so a Seconds of 0 or less becomes 1 s; for
        ' example, 5 gives 5000 ms.
        TIM_Auto.Interval = Math.Max(1, Seconds) * 1000
        TIM_Auto.Enabled = True
    End Sub

    Private Sub TIM_Auto_Tick(sender As Object, e As EventArgs) Handles TIM_Auto.Tick
        ' The timer is disabled first so the tick acts only once.
        TIM_Auto.Enabled = False
        ' Both statements after Then belong to the single-line If: with View Output enabled, the
        ' tick acts as that button and returns.
        If BTN_ViewOutput.Enabled Then BTN_View_Click(BTN_ViewOutput, EventArgs.Empty) : Exit Sub
        'A batch run's View buttons are off: its results are loaded as a silent batch run loads them
        If BatchMode AndAlso SolverError = SolverErrorEnum.NO_ERRORS Then ViewResults(False, True, True, If(FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady, -1, 0))
        ' Without View Output enabled, the window closes with OK and ActiveFrm left as it was.
        DialogResult = DialogResult.OK
    End Sub

    'Tells that the transient run will take long
    Friend Sub ShowLongRuntimeFlyout()
        IMG_SlowRunWarning.Visible = True
        ' The tip appears 40 pixels above the icon's top-left corner and stays for 8000 ms.
        TTP_SlowRun.Show("This run may take a long time. The time step or the duration can be changed in Transient Control.", IMG_SlowRunWarning, 0, -40, 8000)
    End Sub

End Class

' Lets the user pick a saved checkpoint of the active scenario and a new stop time, then continue
' the transient run from that checkpoint. The constructor fills the list and the parallel step and
' time lists, and UpdateLabels re-checks the inputs whenever the selection, stop time or time unit
' changes. Continue is enabled only when the stop time parses and lies at least one time step past
' the selected checkpoint. On Continue, LoadCheckpoint stores the chosen checkpoint globally,
' deletes later checkpoint files and closes with OK.
Imports System.IO

Public Class CheckpointForm
    ''' <summary>
    ''' StartSteps and StartTimes are filled in the same loop as LST_Checkpoints, so one list index
    ''' points to the same checkpoint in all three.
    ''' </summary>
    Private StartSteps As List(Of Integer)
    Private StartTimes As List(Of Single)
#Region " Windows Form Designer generated code "

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Units must be loaded before the list is filled, because selecting a list item runs
        ' UpdateLabels, which reads CMB_TimeUnits.Text.
        Units_Mod.LoadUnitsInCombo(CMB_TimeUnits, RENVEVIAUnitType.TIME)

        Dim Result As String = ""

        ' The app number only decides which of the two icons the form shows.
        If GetAppNumber(Result) = 9 Then
            Me.Icon = My.Resources.RENVEVIA_Impulse_64x64_ico
        Else
            Me.Icon = My.Resources.RENVEVIA_XStream_64x64_ico
        End If

        PopulateGridWithValidFiles()
        UpdateLabels()

    End Sub

#End Region

    Private Sub PopulateGridWithValidFiles()

        ' When no valid output file exists, the Integer.MinValue sentinel matches no checkpoint
        ' step, so no item gets the existing-data tag.
        Dim ExistingDataExists As Boolean = TransOutFile.ValidOutputFileExists()
        Dim StepsInExistingData As Integer = Integer.MinValue
        If ExistingDataExists Then
            StepsInExistingData = TransOutFile.GetActualNumTimeSteps
        End If

        StartTimes = New List(Of Single)
        StartSteps = New List(Of Integer)
        Dim MaxStartTime As Single = 0
        For Each CheckpointStep As Integer In ComponentData.ScenarioMgr.ActiveScenario.CheckpointFileTimeSteps.ToArray
            ' A checkpoint that reads back as Nothing is left out of all three lists, so the
            ' indexes stay aligned.
            Dim LoadedCheckpoint As Checkpoint = Checkpoint.ReadCheckpointFromFile(CheckpointStep)
            If LoadedCheckpoint IsNot Nothing Then
                StartTimes.Add(LoadedCheckpoint.AnalysisData.CurrentTime)
                StartSteps.Add(CInt(LoadedCheckpoint.AnalysisData.CurrentStep))
                If LoadedCheckpoint.AnalysisData.CurrentTime > MaxStartTime Then
                    MaxStartTime = LoadedCheckpoint.AnalysisData.CurrentTime
                End If
                Dim IsExistingDataStopTime As Boolean = StepsInExistingData = LoadedCheckpoint.AnalysisData.CurrentStep
                LST_Checkpoints.Items.Add("Time: " & LoadedCheckpoint.AnalysisData.CurrentTime.ToString() & " seconds, Step:" &
                                          LoadedCheckpoint.AnalysisData.CurrentStep.ToString() & If(IsExistingDataStopTime, " [Existing data stops at this time]", ""))
            End If
        Next

        ' The suggested stop time is the larger of the latest checkpoint time and the setup stop
        ' time. For example, checkpoints at 2.5 s and 5 s with a 10 s setup stop suggest 10.
        If ComponentData.TransientControl.StopTimeSeconds > MaxStartTime Then MaxStartTime = ComponentData.TransientControl.StopTimeSeconds

        If LST_Checkpoints.Items.Count > 0 Then
            ' Selecting the last, latest-added checkpoint fires SelectedIndexChanged, and setting
            ' the text fires TextChanged, so UpdateLabels runs here before the constructor's own
            ' call.
            LST_Checkpoints.SelectedIndex = LST_Checkpoints.Items.Count - 1
            TXT_StopTime.Text = MaxStartTime.ToString()
        End If
    End Sub
    Private Sub LoadCheckpoint()

        If LST_Checkpoints.Items.Count > 0 Then
            ' The checkpoint is read from file again by its step. SelectedIndex is valid because
            ' Continue is enabled only when an item is selected.
            GlobalDeclarations.Checkpoint = Checkpoint.ReadCheckpointFromFile(StartSteps(LST_Checkpoints.SelectedIndex))
            ' Continue is enabled only after the stop time parses, so this conversion follows the
            ' same value and unit factor that UpdateLabels checked.
            CheckpointStopTimeSeconds = CSng(Units_Mod.Convert_To_seconds(CMB_TimeUnits.Text) * CDbl(TXT_StopTime.Text))
            DialogResult = DialogResult.OK

            'Delete/invalidate subsequent files
            Checkpoint.DeleteCheckpointFilesLaterThanTimestep(CInt(GlobalDeclarations.Checkpoint.AnalysisData.CurrentStep))
            Close()
        End If
    End Sub

    Private Sub UpdateLabels()
        ' Layout is suspended while the labels and visibility change, and it is resumed at the
        ' end.
        Me.SuspendLayout()
        TXT_StopTime.Focus()

        'Update output and checkpoint labels
        If ComponentData.ScenarioMgr.ActiveScenario.DoesOutFileExist Then
            LBL_OutputFileName.Text = "Output file name: """ & "<b>" & ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileName & "</b>" & """."
        Else
            LBL_OutputFileName.Text = "Output file name: """ & "<b>" & ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileName & "</b>" & """ (<color=red>does not currently exist</color>)."
        End If
        ' A placeholder step of 12345 builds a real file name, and its numeric tail is then
        ' replaced to show the naming pattern with XXX.
        LBL_CheckpointFileName.Text = "Checkpoint file name: """ & "<b>" & Checkpoint.GenerateCheckpointFileNameWithTimestep(12345, ComponentData.ScenarioMgr.CurrentNumber).Replace("12345.checkpoint", "XXX.checkpoint") & "</b>" & """ ('XXX' = checkpoint step)."


        'Analysis Setup and Existing Data stop times
        Dim TimeStopTime As String = "<b>" & ComponentData.TransientControl.StopTimeSeconds.ToString() & " seconds</b>"
        LBL_ExistingStopTime.Text = "Analysis Setup stop time: " & TimeStopTime & "."

        'Checkpoint and Continue From information
        If LST_Checkpoints.Items.Count = 0 Then
            LBL_BlueNote.Text = "No checkpoint files are available."
            Me.LayoutControlItem11.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            Me.BTN_ContinueRun.Enabled = False
        Else
            'Check if selection is made from list
            If LST_Checkpoints.SelectedIndex < 0 Then
                LBL_BlueNote.Text = "No checkpoint file is selected."
                Me.LayoutControlItem11.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                Me.BTN_ContinueRun.Enabled = False
            Else
                Dim ContinueTime As String = "<b>" & StartTimes(LST_Checkpoints.SelectedIndex).ToString() & " seconds</b>"

                'Evaluate the number of time steps added
                Dim StopTimeAsNumber As Single
                Dim StopTimeInSeconds As Single
                Dim StopTimeSeconds As String
                Dim TimeAdded As Single
                Dim StepsAdded As Integer
                Dim TimeAddedString As String

                'Stop time should be more than start time
                If Not Single.TryParse(TXT_StopTime.Text, StopTimeAsNumber) Then
                    LBL_BlueNote.Text = "Enter a real numeric value for the stop time."
                    Me.LayoutControlItem11.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                    LBL_SimContinueFromTime.Text = "Simulation will continue from: " & ContinueTime & "."
                    BTN_ContinueRun.Enabled = False

                Else
                    ' Stop time text is turned into seconds with the selected unit's factor before
                    ' it is compared with the checkpoint time, which is stored in seconds.
                    StopTimeInSeconds = CSng(TXT_StopTime.Text) * Units_Mod.Convert_To_seconds(CMB_TimeUnits.Text)
                    StopTimeSeconds = StopTimeInSeconds.ToString & " seconds"

                    TimeAdded = StopTimeInSeconds - StartTimes(LST_Checkpoints.SelectedIndex)
                    Try
                        ' CInt rounds to the nearest step, and a quotient too large for Integer is
                        ' clamped to Integer.MaxValue, or to Integer.MinValue when negative. For
                        ' example, a stop of 10 s from a 2.5 s start with a 0.01 s step gives 750 steps.
                        StepsAdded = CInt(TimeAdded / ComponentData.TransientControl.TimeStepSeconds)
                    Catch ex As OverflowException
                        StepsAdded = If(TimeAdded < 0, Integer.MinValue, Integer.MaxValue)
                    End Try
                    ' The added time is rebuilt from the rounded step count, so it shows a whole
                    ' number of steps. For example, 10.004 s from 2.5 s with a 0.01 s step gives
                    ' 750.4, which rounds to 750 steps and 7.5 s.
                    TimeAdded = StepsAdded * ComponentData.TransientControl.TimeStepSeconds
                    TimeAddedString = "<b>" & TimeAdded.ToString & " seconds, " & StepsAdded.ToString & " time steps.</b>"

                    ' Rounding is part of this check, so a stop time within half a step of the
                    ' start gives 0 steps and is rejected. For example, 2.504 s from 2.5 s gives
                    ' 0.4, which rounds to 0.
                    If StepsAdded <= 0 Then 'stop time at start or less than start
                        LBL_BlueNote.Text = "The stop time must be at least one time step later than the start time."
                        Me.LayoutControlItem11.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LBL_SimContinueFromTime.Text = "Simulation will continue from: " & ContinueTime & "."
                        BTN_ContinueRun.Enabled = False
                    Else
                        BTN_ContinueRun.Enabled = True
                        Me.LayoutControlItem11.Visibility = Global.DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        LBL_SimContinueFromTime.Text = "Simulation will continue from: " & ContinueTime & "."
                        LBL_BlueNote.Text = "Ready to continue. Total simulation time added: " & TimeAddedString
                    End If
                End If
            End If
        End If
        Me.ResumeLayout()
    End Sub
    Private Sub BTN_ContinueRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_ContinueRun.Click
        LoadCheckpoint()
    End Sub
    ''' <summary>
    ''' The same handler serves list selection and stop-time typing, so every edit re-checks the
    ''' inputs.
    ''' </summary>
    Private Sub LST_Checkpoints_SelectedIndexChanged(ByVal sender As Object, ByVal E As EventArgs) Handles LST_Checkpoints.SelectedIndexChanged, TXT_StopTime.TextChanged
        UpdateLabels()
    End Sub

    ''' <summary>
    ''' Focus is set again once the form is visible, because the constructor's Focus call runs
    ''' before the control can take focus.
    ''' </summary>
    Private Sub CheckpointForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TXT_StopTime.Focus()
    End Sub

    ''' <summary>
    ''' Changing the unit changes the stop time in seconds, so the steps added and the Continue
    ''' state are recomputed.
    ''' </summary>
    Private Sub CMB_TimeUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_TimeUnits.SelectedIndexChanged
        UpdateLabels()
    End Sub
End Class

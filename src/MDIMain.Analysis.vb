Imports DevExpress.XtraBars

' The main window's Analysis Setup items: each opens the Analysis Setup window on its own panel.
Partial Class MDIMain

    Friend WithEvents tb_Analysis_ContinueFromCheckpoint As New AFTBarButtonItem With {.Name = "tb_Analysis_ContinueFromCheckpoint", .Caption = "Continue Run From Checkpoint..."}

    Private Sub tb_AnalysisSetup_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Common_SystemProperties.ItemClick, tb_Common_EnvironmentalProps.ItemClick,
            tb_Common_MOCTransient.ItemClick, tb_Common_SimMode.ItemClick, tb_Common_SolCtrl.ItemClick, tb_Common_Forces.ItemClick, tb_Common_Pulsation.ItemClick,
            tb_Analysis_SolutionControl.ItemClick, tb_Analysis_Steady.ItemClick, tb_Analysis_TransientControl.ItemClick,
            MNU_ANALYSIS_Pipes.ItemClick, MNU_ANALYSIS_Transients.ItemClick, MNU_ANALYSIS_ValveTransient.ItemClick
        Dim Section As AnalysisSetup.Section
        Select Case True
            Case e.Item Is tb_Common_SystemProperties
                Section = AnalysisSetup.Section.Fluid
            Case e.Item Is tb_Common_EnvironmentalProps
                Section = AnalysisSetup.Section.EnvironmentalProperties
            Case e.Item Is tb_Common_Forces
                Section = AnalysisSetup.Section.Forces
            Case e.Item Is tb_Common_Pulsation
                Section = AnalysisSetup.Section.PFA_PulseSetup
            Case e.Item Is tb_Common_SolCtrl, e.Item Is tb_Analysis_SolutionControl, e.Item Is tb_Analysis_Steady
                ' the steady solution control's first panel shown here (the window hides Solution Method)
                Section = AnalysisSetup.Section.Tolerance
            Case e.Item Is MNU_ANALYSIS_Pipes
                Section = AnalysisSetup.Section.PipeSectioning
            Case Else ' the transient items, Valve Transient among them
                Section = AnalysisSetup.Section.SimulationDuration
        End Select
        Dim AnalysisForm As New AnalysisSetup_Form(Section, False)
        AnalysisForm.ShowDialog(FORMMDI)
    End Sub

    ' A transient run continues from a checkpoint file of an earlier run (see the Transient Checkpoints panel).
    Private Sub tb_Analysis_ContinueFromCheckpoint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Analysis_ContinueFromCheckpoint.ItemClick
        Using Continuation As New CheckpointForm
            If Continuation.ShowDialog(Me) = DialogResult.OK Then StartSolver(True)
        End Using
    End Sub

End Class

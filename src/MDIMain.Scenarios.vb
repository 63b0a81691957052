Imports DevExpress.XtraBars

' The main window's scenario and model data commands: Last Scenario and the Edit menu's global
' edit and groups items.
Partial Class MDIMain

    'Loads the scenario that was loaded before the current one
    Private Sub tb_Common_LastScenario_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Common_LastScenario.ItemClick
        Dim Index As Integer = ScenarioMgr.LastScenarioIndex
        If Index = 0 Then Exit Sub
        ScenarioMgr.LoadNewScenario(ScenarioMgr.Scenario(Index).FullPath)
        ScenarioMgrControl1.initialize()
    End Sub

End Class

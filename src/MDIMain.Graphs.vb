Imports DevExpress.XtraBars

' The Graph Results bar's Pump vs. System Curve: the graph data window on its pump/system page,
' the page ArrangeForm keeps out of the page strip as one reached from the menus.
Partial Class MDIMain

    Friend WithEvents tb_gr_PumpSystem As New AFTBarButtonItem With {.Name = "tb_gr_PumpSystem", .Caption = "Pump vs. System Curve"}

    Private Sub tb_gr_PumpSystem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_gr_PumpSystem.ItemClick
        FORMGraphData.ReLoad()
        FORMGraphData.ReInit()
        FORMGraphData.tab_PvS.PageVisible = True
        FORMGraphData.ShowGraphTypes(GraphData_Form.formusageEnum.formusagePumpSystemCurve)
        FORMGraphData.Show(Me)
    End Sub

End Class

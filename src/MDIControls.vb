Imports DevExpress.XtraTab
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Docking2010.Views

' The main window's side panel (FORMMDIControls): the upper tabs hold the object properties, the
' workspace layers and the pipe animation; the lower tabs the scenarios and the graph list (with the
' pulsation panel under it, MdiControlsGraph1).
Friend Class MDIControls
    Inherits UserControl

    Friend WithEvents tabTop As New XtraTabControl With {.Dock = DockStyle.Top, .Height = 320}
    Friend WithEvents tbProperties As New XtraTabPage With {.Text = "Properties"}
    Friend WithEvents tbLayers As New XtraTabPage With {.Text = "Layers"}
    Friend WithEvents tbPipeAnimation As New XtraTabPage With {.Text = "Pipe Animation"}
    Friend WithEvents tabBottom As New XtraTabControl With {.Dock = DockStyle.Fill}
    Friend WithEvents tbScenario As New XtraTabPage With {.Text = "Scenarios"}
    Friend WithEvents tbGraphs As New XtraTabPage With {.Text = "Graph List"}
    Friend WithEvents MdiControlsGraph1 As New MDIControlsGraph With {.Dock = DockStyle.Fill}
    Friend WithEvents rbOverview As New AFTBarButtonItem With {.Name = "rbOverview", .Caption = "Overview"}
    Private ReadOnly OverviewMenu As New DevExpress.XtraBars.PopupMenu

    Public Sub New()
        tabTop.TabPages.AddRange(New XtraTabPage() {tbProperties, tbLayers, tbPipeAnimation})
        tabBottom.TabPages.AddRange(New XtraTabPage() {tbScenario, tbGraphs})
        tbGraphs.Controls.Add(MdiControlsGraph1)
        Controls.Add(tabBottom)
        Controls.Add(New Splitter With {.Dock = DockStyle.Top})
        Controls.Add(tabTop)
        tbPipeAnimation.PageVisible = False
        tbPipeAnimation.PageEnabled = False
        'The overview command shows in the panel's menu
        OverviewMenu.LinksPersistInfo.Add(New DevExpress.XtraBars.LinkPersistInfo(rbOverview))
    End Sub

    'A right click on the panel's tabs shows its menu
    Private Sub Tabs_MouseUp(sender As Object, e As MouseEventArgs) Handles tabTop.MouseUp, tabBottom.MouseUp
        If e.Button = MouseButtons.Right Then OverviewMenu.ShowPopup(Cursor.Position)
    End Sub

    'The overview shows the whole Workspace small
    Private Sub rbOverview_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles rbOverview.ItemClick
        FormOverview.DiagramMap.Observed = FORMWorkspace.DiagramWS
        FormOverview.Show(FORMMDI)
        FormOverview.ZoomToFit()
    End Sub

End Class

' The graph list page: the list on top (TabTop), the pulsation panel (pnlPFA) under a splitter.
Friend Class MDIControlsGraph
    Inherits UserControl

    Friend WithEvents TabTop As New Panel With {.Dock = DockStyle.Fill}
    Friend WithEvents Splitter2 As New Splitter With {.Dock = DockStyle.Bottom, .Visible = False}
    Friend WithEvents pnlPFA As New Panel With {.Dock = DockStyle.Bottom, .Visible = False, .Height = 200}

    Public Sub New()
        Controls.Add(TabTop)
        Controls.Add(Splitter2)
        Controls.Add(pnlPFA)
    End Sub

End Class

' The docking layer of the main window: the side panel (DockPanel1), the sizing panel (DockPanel6)
' and a document for each primary window.
Friend Class DockLayer
    Inherits System.ComponentModel.Component

    Friend DockManager1 As New DockManager
    Friend DockPanel1 As New DockPanel With {.Text = "Model", .Width = 260}
    Friend DockPanel6 As New DockPanel With {.Text = "Sizing", .Width = 220, .Visible = False}
    Private ReadOnly Documents As New Dictionary(Of Integer, BaseDocument)

    Friend Sub New(ByVal MainForm As Form)
        DockManager1.Form = MainForm
        For Each Panel As DockPanel In New DockPanel() {DockPanel6, DockPanel1}
            Panel.DockManager = DockManager1
            MainForm.Controls.Add(Panel)
            Panel.Dock = DockingStyle.Left
        Next
        DockPanel6.Dock = DockingStyle.Right
    End Sub

    'The document of a primary window (PrimaryWindowEnum)
    Friend Function GetDocument(ByVal PrimaryWindow As Integer) As BaseDocument
        If Not Documents.ContainsKey(PrimaryWindow) Then Documents(PrimaryWindow) = New BaseDocument
        Return Documents(PrimaryWindow)
    End Function

End Class

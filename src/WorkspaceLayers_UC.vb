Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns

' The workspace layers panel of the main window (FORMMDI.WorkspaceLayers): the model's layers
' (WorkspaceLayersDS) with their shown state, the saved layer sets (snapshots), and the colour map
' layer the workspace and Visual Report colour by. The layer data and drawing are
' Workspace_Layers_Module's.
Friend Class WorkspaceLayers_UC
    Inherits UserControl

    Friend WithEvents TreeList_Layer As New DevExpress.XtraTreeList.TreeList With {.Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False}
    Friend WithEvents TreeList_LayerSet As New DevExpress.XtraTreeList.TreeList With {.Dock = DockStyle.Bottom, .Height = 110}
    Friend cl_LayerName As New TreeListColumn With {.Name = "cl_LayerName", .FieldName = "LayerName", .Caption = "Layer"}
    Friend cl_LayerSort As New TreeListColumn With {.Name = "cl_LayerSort", .FieldName = "LayerSort", .Caption = "Order", .Visible = False}
    Friend cl_LayerSnapshotName As New TreeListColumn With {.Name = "cl_LayerSnapshotName", .FieldName = "Name", .Caption = "Layer Set"}
    Friend cl_LayerSnapshotObj As New TreeListColumn With {.Name = "cl_LayerSnapshotObj", .FieldName = "Snapshot", .Visible = False}
    Private WithEvents LBL_Warning As New Label With {.Dock = DockStyle.Top, .Height = 18, .ForeColor = Color.DarkRed, .Visible = False}
    Private WithEvents LBL_ImportInfo As New Label With {.Dock = DockStyle.Top, .Height = 34, .BackColor = SystemColors.Info, .Visible = False,
        .Text = "Layers were imported with this model. Save the model to keep them."}
    'The layer settings window (its form is not part of this panel)
    Friend frmWorkspaceLayersSetup As New WorkspaceLayers_Setup_Form
    'The layer list's menu: new layers, the settings of the layer picked, the layers saved to and loaded from a file
    Private WithEvents LayerMenu As New ContextMenuStrip
    Private WithEvents mnuAddLayer As New ToolStripMenuItem("Add Layer")
    Private WithEvents mnuAddColorMapLayer As New ToolStripMenuItem("Add Colour Map Layer")
    Private WithEvents mnuLayerSettings As New ToolStripMenuItem("Settings...")
    Private WithEvents mnuSaveLayers As New ToolStripMenuItem("Save Layers...")
    Private WithEvents mnuLoadLayers As New ToolStripMenuItem("Load Layers...")
    Private Loading As Boolean

    Public Sub New()
        TreeList_Layer.Columns.AddRange({cl_LayerName, cl_LayerSort})
        TreeList_LayerSet.Columns.AddRange({cl_LayerSnapshotName, cl_LayerSnapshotObj})
        Controls.AddRange(New Control() {TreeList_Layer, New Label With {.Text = "Layer Sets", .Dock = DockStyle.Bottom, .Height = 18}, TreeList_LayerSet, LBL_Warning, LBL_ImportInfo})
        LayerMenu.Items.AddRange(New ToolStripItem() {mnuAddLayer, mnuAddColorMapLayer, mnuLayerSettings, New ToolStripSeparator, mnuSaveLayers, mnuLoadLayers})
        TreeList_Layer.ContextMenuStrip = LayerMenu
    End Sub

    'A new layer holds every pipe, junction and annotation; a colour map layer colours them by results
    Private Sub mnuAddLayer_Click(sender As Object, e As EventArgs) Handles mnuAddLayer.Click, mnuAddColorMapLayer.Click
        Dim Category As LayerCategoryEnum = If(sender Is mnuAddColorMapLayer, LayerCategoryEnum.ColorResultsAnimations, LayerCategoryEnum.Standard)
        LayerAddOrRemoveItems(False)
        LayerInsert(If(sender Is mnuAddColorMapLayer, "Colour Map ", "Layer ") & ToSTR(WorkspaceLayersDS.Layer.Rows.Count + 1), Category, True, False)
        LoadNodes()
        ApplyCurrentLayersToWorkspace()
    End Sub

    Private Sub mnuLayerSettings_Click(sender As Object, e As EventArgs) Handles mnuLayerSettings.Click
        OpenLayerSettings()
    End Sub

    Private Sub mnuSaveLayers_Click(sender As Object, e As EventArgs) Handles mnuSaveLayers.Click
        WorkspaceLayersDSSave()
    End Sub

    Private Sub mnuLoadLayers_Click(sender As Object, e As EventArgs) Handles mnuLoadLayers.Click
        If Not WorkspaceLayersDSLoad() Then Return
        LoadNodes()
        ApplyCurrentLayersToWorkspace()
    End Sub

    'A node for a layer, in its place by sort order
    Friend Function AddLayerNode(ByVal LayerID As Integer, ByVal LayerSort As Integer, ByVal Category As LayerCategoryEnum, ByVal Name As String, ByVal Visible As Boolean, Optional ByVal Editable As Boolean = True) As TreeListNode
        Dim Node As TreeListNode = TreeList_Layer.AppendNode(New Object() {Name, LayerSort}, Nothing)
        Node.Tag = WorkspaceLayersDS.Layer.FindByLayerID(LayerID)
        Node.Checked = Visible
        Return Node
    End Function

    'Fills the layer list from the model's layers
    Friend Sub LoadNodes()
        Loading = True
        TreeList_Layer.ClearNodes()
        For Each Row As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("", "LayerSort")
            AddLayerNode(Row.LayerID, Row.LayerSort, CType(Row.LayerCategory, LayerCategoryEnum), Row.LayerName, Row.LayerVisible)
        Next
        Loading = False
        UpdateColorMapWarningIcon()
    End Sub

    'The shown colour map (results) layer, or 0
    Friend Function CurrentColorMapLayerID() As Integer
        For Each Row As Workspace_Layers_DS.LayerRow In WorkspaceLayersDS.Layer.Select("LayerCategory = " & CInt(LayerCategoryEnum.ColorResultsAnimations), "LayerSort")
            If Row.LayerVisible Then Return Row.LayerID
        Next
        Return 0
    End Function

    'A colour map layer shown without results to colour by is marked
    Friend Sub UpdateColorMapWarningIcon()
        LBL_Warning.Text = "The colour map layer has no results to show."
        LBL_Warning.Visible = CurrentColorMapLayerID() > 0 AndAlso OutputData.IsThereOutput = 0
    End Sub

    'Shows or hides the colour map on the workspace as its layer is shown or hidden
    Friend Sub AnimLayerVisibleCheck()
        Dim LayerID As Integer = CurrentColorMapLayerID()
        If LayerID > 0 AndAlso ColorMapInfoByLayer.ContainsKey(LayerID) Then ColorMapInfoByLayer(LayerID).ApplyMapOrAnimationToWorkspace(False)
        UpdateColorMapWarningIcon()
    End Sub

    'Lists the saved layer sets of the model
    Friend Sub FillSnapshotTreeList()
        TreeList_LayerSet.ClearNodes()
        For Each Snapshot As LayerSnapshot In LayerSnapshotList
            TreeList_LayerSet.AppendNode(New Object() {Snapshot.LayerSnapshotName, Snapshot}, Nothing)
        Next
    End Sub

    'Shows the layer set with this ID (applying it to the workspace when Apply)
    Friend Sub ActivatePresetByID(ByVal PresetID As Integer, ByVal Apply As Boolean)
        For Each Node As TreeListNode In TreeList_LayerSet.Nodes
            Dim Snapshot = TryCast(Node.GetValue(cl_LayerSnapshotObj), LayerSnapshot)
            If Snapshot Is Nothing OrElse Snapshot.LayerPresetID <> PresetID Then Continue For
            If Apply Then
                For Each State In Snapshot.LayerStatesDict
                    Dim Row = WorkspaceLayersDS.Layer.FindByLayerID(State.Key)
                    If Row Is Nothing Then Continue For
                    Row.LayerVisible = State.Value.Item1
                    Row.LayerEditable = State.Value.Item2
                Next
                WorkspaceLayersDS.AcceptChanges()
                ApplyCurrentLayersToWorkspace()
            End If
            LoadNodes()
            Exit For
        Next
    End Sub

    'Opens the settings of the layer picked in the Visual Report (1 the text layer, 2 the colour map)
    Friend Sub ShowLayerOptionsFromVR(ByVal Which As Integer)
        FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbLayers
        If Which = 2 Then OpenColorMapSetupFromLegendDoubleClick() Else OpenLayerSettings()
    End Sub

    'Double-clicking the colour legend opens the colour map settings of its layer
    Friend Sub OpenColorMapSetupFromLegendDoubleClick()
        Dim LayerID As Integer = CurrentColorMapLayerID()
        If LayerID = 0 Then Return
        Using Host As New Form With {.Text = "Colour Map", .ClientSize = New Size(640, 480), .StartPosition = FormStartPosition.CenterParent}
            Host.Controls.Add(New WorkspaceLayers_ColorMap_Form(LayerID) With {.Dock = DockStyle.Fill})
            Host.ShowDialog(FORMMDI)
        End Using
    End Sub

    Private Sub OpenLayerSettings()
        If TreeList_Layer.FocusedNode Is Nothing OrElse frmWorkspaceLayersSetup Is Nothing Then Return
        frmWorkspaceLayersSetup.SettingsLoad(TreeList_Layer.FocusedNode)
        frmWorkspaceLayersSetup.Show(FORMMDI)
    End Sub

    Private Sub TreeList_Layer_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeList_Layer.AfterCheck
        If Loading Then Return
        Dim ListNode = TryCast(e.Node.Tag, TreeListNode)
        Dim Row = If(ListNode Is Nothing, Nothing, TryCast(ListNode.Tag, Workspace_Layers_DS.LayerRow))
        If Row Is Nothing Then Return
        Row.LayerVisible = e.Node.Checked
        WorkspaceLayersDS.AcceptChanges()
        ApplyCurrentLayersToWorkspace()
        AnimLayerVisibleCheck()
    End Sub

    Private Sub TreeList_Layer_DoubleClick(sender As Object, e As EventArgs) Handles TreeList_Layer.DoubleClick
        OpenLayerSettings()
    End Sub

    'The tip listing the pipes that have too few sections to animate
    Friend Function GetPipesCannotAnimateToolTip() As DevExpress.Utils.SuperToolTip
        Dim Tip As New DevExpress.Utils.SuperToolTip
        Tip.Items.Add(New DevExpress.Utils.ToolTipItem With {.Text = "Pipes that cannot animate: " & String.Join(", ", PipesUnableToAnimate)})
        Return Tip
    End Function

    'The note that layers came in with the model and are not saved yet
    Friend Sub ShowImportInfoFlyout()
        LBL_ImportInfo.Visible = True
    End Sub
    Friend Sub HideImportInfoFlyout()
        LBL_ImportInfo.Visible = False
    End Sub
    Friend Function GetImportInfoFlyoutState() As Boolean
        Return LBL_ImportInfo.Visible
    End Function

End Class

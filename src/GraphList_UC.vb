Imports DevExpress.XtraBars

' The graph list of the main window (FORMMDI.GraphList): the model's saved graphs in folders, each
' node's Tag its graph set (Graph_Cls). The list's menu adds the graph shown in the Graph Results
' window; double-clicking a graph draws it there again; the batch run exports the listed graphs as
' pictures.
Friend Class GraphList_UC
    Inherits UserControl

    Friend WithEvents lst_Current As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
    Friend WithEvents mnu_List As New ContextMenuStrip
    Friend WithEvents mnu_AddGraph As New ToolStripMenuItem("Add Current Graph to List...")
    'The graph a multi-scenario batch run exports (none when empty)
    Friend BatchMultiScenarioGraphName As String = ""
    'Pictures of the graphs made during an export, by graph name
    Private ReadOnly GraphPictures As New Dictionary(Of String, Bitmap)
    Private SavedSelection As TreeNode

    Public Sub New()
        Controls.Add(lst_Current)
        mnu_List.Items.Add(mnu_AddGraph)
        lst_Current.ContextMenuStrip = mnu_List
    End Sub

    Private Sub mnu_List_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnu_List.Opening
        mnu_AddGraph.Enabled = FORMGraph IsNot Nothing AndAlso FORMGraph.GraphExists
    End Sub

    Private Sub mnu_AddGraph_Click(sender As Object, e As EventArgs) Handles mnu_AddGraph.Click
        Dim Name As String = InputBox("Graph name:", "Add Graph to List", If(FORMGraph.GraphGraphset.Name <> "", FORMGraph.GraphGraphset.Name, "Graph " & (CurrentGraphSets.Count + 1).ToString)).Trim
        If Name <> "" Then AddGraph(Name)
    End Sub

    'Keeps the graph of the Graph Results window, its selections and format, as the list's graph of
    'that name (one of the same name is replaced); it is saved with the model
    Friend Sub AddGraph(ByVal Name As String)
        Dim GraphSet As New Graph_Cls(FORMGraph.GraphGraphset) With {.Name = Name}
        GraphSet.Format.SetProperties(FORMGraph)
        CurrentGraphSets.RemoveAll(Function(g) g.Name = Name)
        CurrentGraphSets.Add(GraphSet)
        Graph_Cls.FillGraphList()
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    'Draws a graph set in the Graph Results window
    Private Function BuildGraph(ByVal Node As TreeNode) As Boolean
        If Not TypeOf Node.Tag Is Graph_Cls Then Return False
        FORMGraphData.ReLoad()
        FORMGraphData.ReInit()
        FORMGraphData.DataGraphSet = New Graph_Cls(CType(Node.Tag, Graph_Cls))
        FORMGraphData.GraphParamsLoad(FORMGraphData.DataGraphSet.GetProperties())
        Return FORMGraphData.BuildGraph(Node.Text)
    End Function

    Private Sub lst_Current_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles lst_Current.NodeMouseDoubleClick
        GraphProcessStart(False)
        If BuildGraph(e.Node) Then FORMMDI.SetActiveForm(FormGraphTabber)
        GraphProcessEnd(False, False)
    End Sub

    'The graph menus of the workspace: a graph of the selected objects of the kind the item says
    Friend Sub CreateGraphFromWorkspace(sender As Object, e As ItemClickEventArgs)
        Dim Item = TryCast(e.Item, AFTBarButtonItem)
        If Item Is Nothing OrElse Item.UserData Is Nothing Then Return
        FORMGraphData.FormUsageType = CType(Item.UserData, GraphData_Form.formusageEnum)
        FORMGraphData.ReLoad()
        FORMGraphData.ReInit()
        'The kind's tab; a profile is of the pipes selected on the Workspace and the item's parameter
        FORMGraphData.tab_Specs.SelectedTabPageIndex = Item.UserData
        If FORMGraphData.FormUsageType = GraphData_Form.formusageEnum.formusageGraphProfile Then
            FORMGraphData.btn_ProfilePipesSelectList_Workspace.PerformClick()
            FORMGraphData.tvw_ProfileParameters.SetGraphs({New GraphMultiParms With {.Y1 = Item.ImageIndex, .Y1Show = True}})
        End If
        If FORMGraphData.BuildGraph() Then FORMMDI.SetActiveForm(FormGraphTabber)
    End Sub

    'Before graphs are drawn for an export or a list item: the list waits (ClearPictures forgets
    'the pictures of the last export)
    Friend Sub GraphProcessStart(ByVal ClearPictures As Boolean)
        If ClearPictures Then GraphPictures.Clear()
        SavedSelection = lst_Current.SelectedNode
        lst_Current.Enabled = False
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Friend Sub GraphProcessEnd(ByVal ClearPictures As Boolean, ByVal RestoreSelection As Boolean)
        If ClearPictures Then GraphPictures.Clear()
        If RestoreSelection Then lst_Current.SelectedNode = SavedSelection
        lst_Current.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    'Saves a picture of every listed graph into Folder, named after the model and the graph
    Friend Sub BatchExport(ByVal Folder As String, ByVal ModelName As String)
        GraphProcessStart(True)
        For Each GraphFolder As TreeNode In lst_Current.Nodes
            For Each GraphNode As TreeNode In GraphFolder.Nodes
                If BuildGraph(GraphNode) Then SaveGraphPicture(Folder, ModelName & "_" & GraphNode.Text)
            Next
        Next
        GraphProcessEnd(True, True)
    End Sub

    'Saves the picture of the multi-scenario batch graph
    Friend Sub BatchMultiScenario()
        Dim Found() As TreeNode = lst_Current.Nodes.Cast(Of TreeNode).SelectMany(Function(f) f.Nodes.Cast(Of TreeNode)).Where(Function(n) n.Text = BatchMultiScenarioGraphName).ToArray
        If Found.Length = 0 Then Return
        GraphProcessStart(True)
        If BuildGraph(Found(0)) Then SaveGraphPicture(BuildFilePath("", 2), ProjectName & "_" & BatchMultiScenarioGraphName)
        GraphProcessEnd(True, True)
    End Sub

    Private Sub SaveGraphPicture(ByVal Folder As String, ByVal Name As String)
        Dim Chart = FORMGraph.GRA_Data
        Dim Picture As New Bitmap(Math.Max(1, Chart.Width), Math.Max(1, Chart.Height))
        Chart.DrawToBitmap(Picture, New Rectangle(Point.Empty, Picture.Size))
        GraphPictures(Name) = Picture
        For Each Bad As Char In IO.Path.GetInvalidFileNameChars()
            Name = Name.Replace(Bad, "_"c)
        Next
        Picture.Save(IO.Path.Combine(Folder, Name & ".png"), Imaging.ImageFormat.Png)
    End Sub

End Class

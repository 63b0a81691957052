' The scenario tree (ScenarioMgrControl1 on the main window's side panel, and in the Scenario
' Manager window): the model's scenarios by their paths, the current one selected; double-clicking
' a scenario loads it.
Friend Class ScenarioMgrControl
    Inherits UserControl

    Friend WithEvents TVW_Scenarios As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}

    Public Sub New()
        Controls.Add(TVW_Scenarios)
    End Sub

    'Fills the tree and selects the current scenario
    Friend Sub initialize()
        LoadScenarioTreeView(True)
        If ScenarioMgr.ActiveScenario IsNot Nothing Then FindScenarioNode(ScenarioMgr.ActiveScenario.FullPath)
    End Sub

    'Builds the tree from the scenarios' paths (a child's path is its parent's path, the separator
    'and its name)
    Friend Sub LoadScenarioTreeView(ByVal ExpandAll As Boolean)
        TVW_Scenarios.BeginUpdate()
        TVW_Scenarios.Nodes.Clear()
        Dim Nodes As New Dictionary(Of String, TreeNode)
        For Index As Integer = 1 To ScenarioMgr.NumScenarios
            Dim FullPath As String = ScenarioMgr.Scenario(Index).FullPath
            Dim Node As New TreeNode(ScenarioMgr.Scenario(Index).Name) With {.Name = FullPath, .Tag = Index}
            Dim Cut As Integer = FullPath.LastIndexOf(ScenarioMgr.ScenarioPathSeparator)
            Dim ParentPath As String = If(Cut > 0, FullPath.Substring(0, Cut), "")
            If Nodes.ContainsKey(ParentPath) Then Nodes(ParentPath).Nodes.Add(Node) Else TVW_Scenarios.Nodes.Add(Node)
            Nodes(FullPath) = Node
        Next
        If ExpandAll Then TVW_Scenarios.ExpandAll()
        TVW_Scenarios.EndUpdate()
    End Sub

    'The node of the scenario with this path (selected when Select), or Nothing
    Friend Function FindScenarioNode(ByVal FullPath As String, Optional ByVal [Select] As Boolean = True) As TreeNode
        Dim Found() As TreeNode = TVW_Scenarios.Nodes.Find(FullPath, True)
        If Found.Length = 0 Then Return Nothing
        If [Select] Then
            TVW_Scenarios.SelectedNode = Found(0)
            Found(0).EnsureVisible()
        End If
        Return Found(0)
    End Function

    'Deletes the scenarios under the selected one (after asking, when Ask)
    Friend Sub DeleteAllChildren(ByVal Ask As Boolean)
        Dim Parent As TreeNode = TVW_Scenarios.SelectedNode
        If Parent Is Nothing OrElse Parent.Nodes.Count = 0 Then Return
        If Ask AndAlso MessageBox.Show(Me, "Delete all child scenarios of " & Parent.Text & "?", "Scenarios", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        For Each Child As TreeNode In Parent.Nodes.Cast(Of TreeNode).Reverse().ToList
            ScenarioMgr.DeleteScenario(ScenarioMgr.GetScenarioIndex(Child.Name))
        Next
        LoadScenarioTreeView(True)
        FindScenarioNode(Parent.Name)
    End Sub

    Private Sub TVW_Scenarios_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TVW_Scenarios.NodeMouseDoubleClick
        If ScenarioMgr.ActiveScenario IsNot Nothing AndAlso e.Node.Name = ScenarioMgr.ActiveScenario.FullPath Then Return
        ScenarioMgr.LoadNewScenario(e.Node.Name, False, False)
        FindScenarioNode(ScenarioMgr.ActiveScenario.FullPath)
    End Sub

End Class

' The Scenario Manager window: the scenario tree with choices to load the selected scenario, make
' a child of it, clone, rename or delete it, or delete its children.
Friend Class ScenarioMgr_Form
    Inherits Form

    'How the window was opened: 0 from the menus, 1 while a model opens (picking its scenario)
    Friend FormUsage As Integer
    Friend WithEvents ScenarioMgrControl1 As New ScenarioMgrControl With {.Dock = DockStyle.Fill}
    Friend WithEvents BTN_Load As New Button With {.Text = "Load Scenario", .AutoSize = True}
    Friend WithEvents BTN_Child As New Button With {.Text = "Create Child", .AutoSize = True}
    Friend WithEvents BTN_Clone As New Button With {.Text = "Clone", .AutoSize = True}
    Friend WithEvents BTN_Rename As New Button With {.Text = "Rename", .AutoSize = True}
    Friend WithEvents BTN_Delete As New Button With {.Text = "Delete", .AutoSize = True}
    Friend WithEvents BTN_DeleteChildren As New Button With {.Text = "Delete Children", .AutoSize = True}
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Scenario Manager"
        ClientSize = New Size(660, 460)
        StartPosition = FormStartPosition.CenterParent
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Close, BTN_Load, BTN_DeleteChildren, BTN_Delete, BTN_Rename, BTN_Clone, BTN_Child})
        Controls.Add(ScenarioMgrControl1)
        Controls.Add(Buttons)
        CancelButton = BTN_Close
    End Sub

    Private Sub ScenarioMgr_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ScenarioMgrControl1.LoadScenarioTreeView(True)
        Dim Initial As Integer = If(FormUsage = 1, ScenarioMgr.InitialScenarioNum, ScenarioMgr.CurrentNumber)
        If Initial >= 1 AndAlso Initial <= ScenarioMgr.NumScenarios Then ScenarioMgrControl1.FindScenarioNode(ScenarioMgr.Scenario(Initial).FullPath)
    End Sub

    Private Sub BTN_Load_Click(sender As Object, e As EventArgs) Handles BTN_Load.Click
        Dim Node As TreeNode = ScenarioMgrControl1.TVW_Scenarios.SelectedNode
        If Node Is Nothing Then Return
        ScenarioMgr.LoadNewScenario(Node.Name, False, False)
        FORMMDI.ScenarioMgrControl1.initialize()
        DialogResult = DialogResult.OK
    End Sub

    'The number of the selected scenario, 0 when none is selected
    Private Function SelectedIndex() As Integer
        Dim Node As TreeNode = ScenarioMgrControl1.TVW_Scenarios.SelectedNode
        Return If(Node Is Nothing, 0, ScenarioMgr.GetScenarioIndex(Node.Name))
    End Function

    'Asks for a scenario name ("" when cancelled)
    Private Function AskName(ByVal Title As String, ByVal Name As String) As String
        Using Prompt As New General_Textbox_Form
            Prompt.Text = Title
            Prompt.LBL_Header.Text = "Scenario Name:"
            Prompt.TXT_Name.Text = Name
            If Prompt.ShowDialog(Me) <> DialogResult.OK Then Return ""
            Return Prompt.TXT_Name.Text.Trim
        End Using
    End Function

    'The tree here and on the side panel show the scenarios as they are now, the current one selected
    Private Sub ShowScenarios()
        ScenarioMgrControl1.LoadScenarioTreeView(True)
        ScenarioMgrControl1.FindScenarioNode(ScenarioMgr.CurrentPathName)
        FORMMDI.ScenarioMgrControl1.initialize()
    End Sub

    'Makes a child of the selected scenario (loaded first) and loads it
    Friend Sub MakeChild(ByVal Name As String)
        Dim Index As Integer = SelectedIndex()
        If Index = 0 OrElse Name = "" Then Return
        If Index <> ScenarioMgr.CurrentNumber Then ScenarioMgr.LoadNewScenario(ScenarioMgr.Scenario(Index).FullPath)
        If ScenarioMgr.MakeDisconnectedScenario(Name, True, False, True) = 0 Then MessageBox.Show(Me, "A scenario named " & Name & " can't be made there.", Text)
        ShowScenarios()
    End Sub

    Friend Sub CloneSelected(ByVal Name As String)
        If Name = "" Then Return
        If ScenarioMgr.CloneScenario(SelectedIndex, Name) = 0 Then MessageBox.Show(Me, "A clone named " & Name & " can't be made there.", Text)
        ShowScenarios()
    End Sub

    Friend Sub RenameSelected(ByVal Name As String)
        If SelectedIndex() = 0 OrElse Name = "" Then Return
        ScenarioMgr.RenameScenario(SelectedIndex, Name, False, True, True)
        ShowScenarios()
    End Sub

    Friend Sub DeleteSelected(ByVal Ask As Boolean)
        Dim Index As Integer = SelectedIndex()
        If Index <= 1 Then Return
        If Ask AndAlso MessageBox.Show(Me, "Delete scenario " & ScenarioMgr.Scenario(Index).Name & " and its children?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ScenarioMgr.DeleteScenario(Index)
        ShowScenarios()
    End Sub

    Private Sub BTN_Child_Click(sender As Object, e As EventArgs) Handles BTN_Child.Click
        MakeChild(AskName("Create Child Scenario", ""))
    End Sub

    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click
        If SelectedIndex() > 1 Then CloneSelected(AskName("Clone Scenario", ScenarioMgr.Scenario(SelectedIndex).Name & " Copy"))
    End Sub

    Private Sub BTN_Rename_Click(sender As Object, e As EventArgs) Handles BTN_Rename.Click
        If SelectedIndex() > 0 Then RenameSelected(AskName("Rename Scenario", ScenarioMgr.Scenario(SelectedIndex).Name))
    End Sub

    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        DeleteSelected(True)
    End Sub

    Private Sub BTN_DeleteChildren_Click(sender As Object, e As EventArgs) Handles BTN_DeleteChildren.Click
        ScenarioMgrControl1.DeleteAllChildren(True)
        ShowScenarios()
    End Sub

End Class

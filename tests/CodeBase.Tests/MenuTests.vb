' These tests start the main window as the application framework would, by invoking the non-public
' OnCreateMainForm through reflection, and then read the form back from
' GlobalDeclarations.FORMMDI. One test walks every tool bar and ribbon link, recursing into sub
' menus, and collects the names of items that have no click routine. The other test drives the
' Layers panel through its add, check and double-click paths. Each test closes and disposes the
' main window at its end.
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports DevExpress.XtraBars
Imports Xunit

Public Class MenuTests

    ' Every item shown on the main window's menus and tool bars reaches its routine (a sub menu its
    ' entries), except the items the README lists as lying outside this code.
    <Fact>
    Public Sub EveryMenuAndBarItemReachesItsRoutine()
        ' README.md sits two folders above this source file's folder, so the test needs the source
        ' tree on disk.
        Dim Readme As String = IO.Path.Combine(IO.Path.GetDirectoryName(SourceFile()), "..", "..", "README.md")
        ' Singleline lets the lazy group run across lines up to the next "## " heading or the end
        ' of the text; if the heading is absent the group is empty and nothing is excluded.
        Dim Section As String = Regex.Match(IO.File.ReadAllText(Readme), "## Menu items whose work lies outside this code(.*?)(\n## |$)", RegexOptions.Singleline).Groups(1).Value
        ' Each backquoted word in that section becomes an item name that the walk skips.
        Dim Outside As New HashSet(Of String)(Regex.Matches(Section, "`(\w+)`").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        'The graph-from-workspace sub menus list the graph parameters chosen once there are results
        Outside.UnionWith({"tb_gr_GFWProfile", "tb_gr_GFWTransientPipe", "tb_gr_GFWTransientJunction"})

        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        ' A Nothing value in this non-public field is read as no ItemClick routine attached.
        Dim ItemClick = GetType(BarItem).GetField("ItemClickEvent", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim Missing As New List(Of String)
        Dim Walk As Action(Of IEnumerable(Of BarItemLink)) =
            Sub(Links)
                For Each Link As BarItemLink In Links
                    Dim Item = Link.Item
                    ' Skipping an excluded sub menu also skips all its entries.
                    If Item.Visibility = BarItemVisibility.Never OrElse Outside.Contains(Item.Name) Then Continue For
                    Dim SubMenu = TryCast(Item, AFTBarSubItem)
                    If SubMenu IsNot Nothing Then
                        ' An empty sub menu counts as missing; the recursive call then has nothing
                        ' to walk.
                        If SubMenu.ItemLinks.Count = 0 Then Missing.Add(Item.Name)
                        Walk(SubMenu.ItemLinks)
                    ElseIf ItemClick.GetValue(Item) Is Nothing Then
                        Missing.Add(Item.Name)
                    End If
                Next
            End Sub
        For Each Bar In {Main.ts_Main, Main.tsb_Common, Main.tsb_Workspace, Main.tsb_Visual_Report, Main.tsb_Graph_Results}
            Walk(Bar.ItemLinks)
        Next
        Walk(CodeBase.GlobalDeclarations.FORMMDIControls.rbOverview.Links)
        Main.Close()
        Main.Dispose()
        ' The message names every missing item, so one run reports them all.
        Assert.True(Missing.Count = 0, "Without their routine: " & String.Join(", ", Missing))
    End Sub

    ' The Layers panel's menu adds a layer; unchecking it hides the layer, and its settings window
    ' shows the layer's pipe and junction text.
    <Fact>
    Public Sub LayersPanelAddsHidesAndOpensALayer()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        Dim Layers = Main.WorkspaceLayers
        Dim Count As Integer = Layers.TreeList_Layer.Nodes.Count
        CType(GetType(CodeBase.WorkspaceLayers_UC).GetProperty("mnuAddLayer", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Layers), ToolStripMenuItem).PerformClick()
        Assert.Equal(Count + 1, Layers.TreeList_Layer.Nodes.Count)
        ' The new layer is expected at the end, at index Count.
        Dim Node = Layers.TreeList_Layer.Nodes(Count)
        Node.Checked = False
        Assert.False(CType(Node.Tag, CodeBase.Workspace_Layers_DS.LayerRow).LayerVisible)
        Layers.TreeList_Layer.FocusedNode = Node
        ' Raises DoubleClick without a real mouse; the focused node set above is the layer that
        ' opens.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Layers.TreeList_Layer, {EventArgs.Empty})
        Assert.True(Layers.frmWorkspaceLayersSetup.Visible)
        Assert.Equal(2, Layers.frmWorkspaceLayersSetup.Controls(0).Controls.Count)
        Layers.frmWorkspaceLayersSetup.Hide()
        Main.Close()
        Main.Dispose()
    End Sub

    ''' <summary>
    ''' Path is filled at build time with this source file's full path.
    ''' </summary>
    Private Shared Function SourceFile(<Runtime.CompilerServices.CallerFilePath> Optional ByVal Path As String = "") As String
        Return Path
    End Function

End Class

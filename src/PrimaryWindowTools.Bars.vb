Imports DevExpress.XtraBars

Partial Module PrimaryWindowTools

    'Draws (or takes away) the dividing line before Item in the menu Menu
    Friend Sub SetToolBeginGroup(ByVal Menu As BarLinksHolder, ByVal Item As BarItem, ByVal BeginGroup As Boolean)
        For Each Info As LinkPersistInfo In Menu.LinksPersistInfo
            If Info.Item Is Item Then Info.BeginGroup = BeginGroup
        Next
        For Each Link As BarItemLink In Menu.ItemLinks
            If Link.Item Is Item Then Link.BeginGroup = BeginGroup
        Next
    End Sub

    Friend Sub SetToolBeginGroup(ByVal Menu As AFTBarSubItem, ByVal Item As BarItem, ByVal BeginGroup As Boolean)
        For Each Info As LinkPersistInfo In Menu.LinksPersistInfo
            If Info.Item Is Item Then Info.BeginGroup = BeginGroup
        Next
        For Each Link As BarItemLink In Menu.ItemLinks
            If Link.Item Is Item Then Link.BeginGroup = BeginGroup
        Next
    End Sub

    'The items of each tool bar that AFTBarEnable disabled, to be enabled again
    Private BarItemsDisabled As New Dictionary(Of Bar, List(Of BarItem))

    'Disables the enabled items of a tool bar, or enables again only those it disabled, so that
    'the items off before (Run Model with the checklist incomplete) stay off
    Friend Sub AFTBarEnable(ByVal ToolBar As Bar, ByVal Enable As Boolean)
        If Not BarItemsDisabled.ContainsKey(ToolBar) Then BarItemsDisabled.Add(ToolBar, New List(Of BarItem))
        For Each Link As BarItemLink In ToolBar.ItemLinks
            If Enable AndAlso BarItemsDisabled(ToolBar).Contains(Link.Item) Then Link.Item.Enabled = True
            If Not Enable AndAlso Link.Item.Enabled Then BarItemsDisabled(ToolBar).Add(Link.Item) : Link.Item.Enabled = False
        Next
        If Enable Then BarItemsDisabled(ToolBar).Clear()
    End Sub

    'Shows the tool bar of the main window's menus inside a primary window's tool bar holder
    Friend Sub AddToolBar(ByVal Holder As StandaloneBarDockControl, ByVal ToolBar As Bar)
        Dim Manager As New BarManager
        Manager.BeginInit()
        Manager.Form = Holder
        Manager.DockControls.Add(Holder)
        ToolBar.StandaloneBarDockControl = Holder
        Manager.Bars.Add(ToolBar)
        Manager.EndInit()
    End Sub

End Module

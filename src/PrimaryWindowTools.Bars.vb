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

    'Enables or disables every item of a tool bar
    Friend Sub AFTBarEnable(ByVal ToolBar As Bar, ByVal Enable As Boolean)
        For Each Link As BarItemLink In ToolBar.ItemLinks
            Link.Item.Enabled = Enable
        Next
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

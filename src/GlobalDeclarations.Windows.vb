Partial Module GlobalDeclarations

    'The main window: the MDI parent that holds the primary windows, menus and toolbars
    Friend FORMMDI As MDIMain
    'The main window's side panel (properties, layers, scenarios, graph list)
    Friend FORMMDIControls As MDIControls

End Module

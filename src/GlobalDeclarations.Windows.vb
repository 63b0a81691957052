Partial Module GlobalDeclarations

    'The main window: the MDI parent that holds the primary windows, menus and toolbars
    Friend FORMMDI As MDIMain
    'The main window's side panel (properties, layers, scenarios, graph list)
    Friend FORMMDIControls As MDIControls

    'The main window under its other name
    Friend ReadOnly Property MDIMainForm As MDIMain
        Get
            Return FORMMDI
        End Get
    End Property

End Module

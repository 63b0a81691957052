Partial Module GlobalDeclarations

    'The main window: the MDI parent that holds the primary windows, menus and toolbars
    Friend FORMMDI As MDIMain

End Module

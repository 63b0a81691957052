Partial Friend Class GraphData_Form

    'The graph set the window shows and edits
    Friend DataGraphSet As Graph_Cls

End Class

Partial Friend Class GraphData_Form

    'The graph set the window shows and edits
    Friend DataGraphSet As Graph_Cls

    'The window is made once (FORMGraphData) and shown again by Select Graph Data: its Close button and
    'title bar hide it, as the primary windows are hidden
    Private Sub GraphData_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Modal Then e.Cancel = True : Hide()
    End Sub

End Class

Partial Friend Class Workspace_Form

    ' The size of the pipe's specification window (W wide, H high, in pixels), for placing it.
    Private Sub PipeWindowSize(ByRef W As Single, ByRef H As Single)
        W = 640
        H = 480
    End Sub

End Class

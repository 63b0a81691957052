' The main window (FORMMDI): the MDI parent that holds the primary windows, the menus and the
' status bar. The primary windows and commands join it as their parts come into the build.
Friend Class MDIMain

    Private Sub MDIMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        BuildMenus()
    End Sub

    Private Sub MNU_FileExit_Click(sender As Object, e As EventArgs) Handles MNU_FileExit.Click
        Me.Close()
    End Sub

End Class

Namespace My

    Partial Friend Class MyApplication

        ' An exception no window catches (one thrown in a window's Load, say) goes to the error log
        ' and the program carries on, as the framework's own exception dialog lets it; under Mono,
        ' without this, the window's owner (the main window) is disposed with the failed window.
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            WriteLog(e.Exception)
            e.ExitApplication = False
        End Sub

    End Class

End Namespace

Namespace My

    ' The program's start: My.Application opens the main window (FORMMDI) when the program starts
    ' and ends the program when it closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Global.CodeBase.GlobalDeclarations.FORMMDI = New Global.CodeBase.MDIMain
            Me.MainForm = Global.CodeBase.GlobalDeclarations.FORMMDI
        End Sub

    End Class

End Namespace

Imports System.Reflection
Imports Xunit

Public Class StartTests

    ' The program starts to its main window, which asks the licence key; the key stand-in refuses
    ' and the program runs on as the Viewer.
    <Fact>
    Public Sub StartOpensTheMainWindowWithoutALicence()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Assert.NotNull(Main)
        Assert.True(Main.IsMdiContainer)
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Main.Show()
        Assert.True(CodeBase.GlobalDeclarations.ViewerVersion)
        Main.Close()
        Main.Dispose()
    End Sub

End Class

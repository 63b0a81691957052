Imports System.Reflection
Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub StartOpensTheMainWindow()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Assert.NotNull(CodeBase.GlobalDeclarations.FORMMDI)
        Assert.True(CodeBase.GlobalDeclarations.FORMMDI.IsMdiContainer)
        CodeBase.GlobalDeclarations.FORMMDI.Dispose()
    End Sub

End Class

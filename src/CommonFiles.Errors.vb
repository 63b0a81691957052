Option Explicit On

Imports System.Runtime.CompilerServices

Partial Friend Module CommonFiles

    ''' <summary>The error handlers' common end: logs the current error (Err) with the routine it came from and clears it.</summary>
    Friend Sub ProcessError(<CallerMemberName> Optional ByVal Member As String = "", <CallerFilePath> Optional ByVal SourceFile As String = "", <CallerLineNumber> Optional ByVal SourceLine As Integer = 0)
        If Err.Number <> 0 Then WriteLog("Error " & Err.Number.ToString & ": " & Err.Description, Member, SourceFile, SourceLine)
        Err.Clear()
    End Sub

    Friend Sub CycleErrorHandler(<CallerMemberName> Optional ByVal Member As String = "", <CallerFilePath> Optional ByVal SourceFile As String = "", <CallerLineNumber> Optional ByVal SourceLine As Integer = 0)
        ProcessError(Member, SourceFile, SourceLine)
    End Sub

End Module

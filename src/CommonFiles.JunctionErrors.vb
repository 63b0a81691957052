Option Strict Off
Option Explicit On
Imports System.Runtime.CompilerServices

' The error reports of the junction classes and windows, each written to the error log.
Partial Friend Module CommonFiles

    ''' <summary>Logs an error caught in Location and hands back its text, for the caller to keep.</summary>
    Friend Function ErrorExceptionThrown(ByVal Description As String, ByVal Location As String, ByVal Ex As Exception) As String
        LogError(Location, "", Err.Number, Description)
        If Ex IsNot Nothing Then WriteLog(Ex)
        Return Description
    End Function

    ''' <summary>Logs the current error (Err) of a window's routine.</summary>
    Friend Sub ErrorDialogShow(ByVal Location As String)
        HandleError(True, Location)
    End Sub

    Friend Sub ReportError(ByVal E As ErrObject, ByVal Location As String)
        If E.Number <> 0 Then LogError(Location, "", E.Number, E.Description)
    End Sub

    Friend Sub SystemERRORHandler(<CallerMemberName> Optional ByVal Member As String = "")
        HandleError(True, Member)
    End Sub

    Friend Sub WriteDeveloperErrorMessageToLog(ByVal Location As String, ByVal Description As String)
        LogError(Location, "", Err.Number, Description)
    End Sub

End Module

Imports System.IO
Imports System.Runtime.CompilerServices

''' <summary>
''' File helpers and the program's error log and debug trace, both written to the user's data
''' folder for this program (ErrorLog.csv and Debug.txt).
''' </summary>
Partial Friend Module CommonFiles

    Private ReadOnly LogLock As New Object

    ''' <summary>The folder for the program's own user files; made when missing.</summary>
    Friend Function UserDataFolder() As String
        Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName)
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Private Sub AppendLine(ByVal FileName As String, ByVal Line As String)
        Try
            SyncLock LogLock
                File.AppendAllText(Path.Combine(UserDataFolder(), FileName), Line & Environment.NewLine)
            End SyncLock
        Catch
            ' A log that cannot be written must never stop the program
        End Try
    End Sub

    Private Function CsvField(ByVal Text As String) As String
        Return """" & If(Text, "").Replace("""", """""").Replace(vbCr, " ").Replace(vbLf, " ") & """"
    End Function

    ''' <summary>
    ''' Adds a line to the error log: the time, where it was called from and the exception or
    ''' text given (none just records that the place was reached).
    ''' </summary>
    Friend Sub WriteLog(Optional ByVal Entry As Object = Nothing, <CallerMemberName> Optional ByVal Member As String = "",
                        <CallerFilePath> Optional ByVal SourceFile As String = "", <CallerLineNumber> Optional ByVal SourceLine As Integer = 0)
        Dim Text As String
        If TypeOf Entry Is Exception Then
            Text = DirectCast(Entry, Exception).ToString
        ElseIf Entry Is Nothing Then
            Text = "Reached"
        Else
            Text = Entry.ToString
        End If
        Dim Place As String = Path.GetFileName(SourceFile) & ":" & SourceLine.ToString & " " & Member
        AppendLine("ErrorLog.csv", CsvField(getTimeString()) & "," & CsvField(Place) & "," & CsvField(Text))
        Debug.WriteLine(Place & ": " & Text)
    End Sub

    ''' <summary>Logs a VB error number and description raised in Routine of Source.</summary>
    Friend Sub LogError(ByVal Source As String, ByVal Routine As String, ByVal ErrorNumber As Integer, ByVal Description As String)
        WriteLog("Error " & ErrorNumber.ToString & " in " & Source & "." & Routine & ": " & Description)
    End Sub

    ''' <summary>Logs the current VB error (Err) raised in Location; Log False skips it.</summary>
    Friend Sub HandleError(ByVal Log As Boolean, ByVal Location As String)
        If Log AndAlso Err.Number <> 0 Then LogError(Location, "", Err.Number, Err.Description)
    End Sub

    Friend Sub HandleAndReportError(ByVal ErrorNumber As Integer, ByVal Description As String, ByVal Location As String)
        LogError(Location, "", ErrorNumber, Description)
    End Sub

    Friend Sub WriteToErrorLogFile(ByVal Text As String)
        WriteLog(Text)
    End Sub

    ''' <summary>The current date and time as written in the logs.</summary>
    Friend Function getTimeString() As String
        Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Adds a line to the debug trace, Indent levels in (two spaces each), after Label when
    ''' given. Destination 0 sends it to the debugger output only; TimeStamp puts the time
    ''' before it.
    ''' </summary>
    Friend Sub WriteDebugLineToFile(ByVal Text As String, Optional ByVal Indent As Integer = 0, Optional ByVal Label As String = "",
                                    Optional ByVal Destination As Integer = 1, Optional ByVal BlankLinesBefore As Integer = 0,
                                    Optional ByVal TimeStamp As Boolean = False)
        Dim Line As String = New String(" "c, Math.Max(0, Indent) * 2) & If(String.IsNullOrEmpty(Label), "", Label & " ") & Text
        If TimeStamp Then Line = getTimeString() & " " & Line
        Debug.WriteLine(Line)
        If Destination = 0 Then Exit Sub
        For i As Integer = 1 To BlankLinesBefore
            AppendLine("Debug.txt", "")
        Next
        AppendLine("Debug.txt", Line)
    End Sub

    Friend Function FileExists(ByVal FileName As String) As Boolean
        Return Not String.IsNullOrEmpty(FileName) AndAlso File.Exists(FileName)
    End Function

    ''' <summary>Deletes the file if it is there; a file in use is left and logged.</summary>
    Friend Sub DeleteFile(ByVal FileName As String)
        Try
            If FileExists(FileName) Then File.Delete(FileName)
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

End Module

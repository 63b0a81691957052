Option Explicit On

Imports System.IO

Partial Friend Module CommonFiles

    ''' <summary>
    ''' Writes Key = Value into [Section] of an INI file, adding the section or key when missing and
    ''' the file when it does not exist. A Key of Nothing removes the section, a Value of Nothing
    ''' the key. Returns 1 when written, 0 when the file could not be written.
    ''' </summary>
    Friend Function WritePrivateProfileString(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FileName As String) As Integer
        Try
            Dim Lines As New List(Of String)
            If File.Exists(FileName) Then Lines.AddRange(File.ReadAllLines(FileName))
            'The section runs from its header to the next header
            Dim Head As Integer = Lines.FindIndex(Function(L) String.Equals(L.Trim, "[" & Section & "]", StringComparison.OrdinalIgnoreCase))
            Dim Last As Integer = Lines.Count
            If Head >= 0 Then
                Last = Lines.FindIndex(Head + 1, Function(L) L.TrimStart.StartsWith("["))
                If Last < 0 Then Last = Lines.Count
            End If
            If Key Is Nothing Then
                If Head >= 0 Then Lines.RemoveRange(Head, Last - Head)
            Else
                Dim At As Integer = -1
                If Head >= 0 Then
                    For I As Integer = Head + 1 To Last - 1
                        Dim Eq As Integer = Lines(I).IndexOf("="c)
                        If Eq > 0 AndAlso String.Equals(Lines(I).Substring(0, Eq).Trim, Key, StringComparison.OrdinalIgnoreCase) Then At = I : Exit For
                    Next
                End If
                If Value Is Nothing Then
                    If At >= 0 Then Lines.RemoveAt(At)
                ElseIf At >= 0 Then
                    Lines(At) = Key & "=" & Value
                Else
                    If Head < 0 Then
                        Lines.Add("[" & Section & "]")
                        Last = Lines.Count
                    End If
                    'After the section's last entry, ahead of the blank lines that close it
                    While Last > Head + 1 AndAlso Lines(Last - 1).Trim.Length = 0
                        Last -= 1
                    End While
                    Lines.Insert(Last, Key & "=" & Value)
                End If
            End If
            File.WriteAllLines(FileName, Lines)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

End Module

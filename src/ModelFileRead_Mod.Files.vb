Partial Friend Module ModelFileRead_Mod

    ''' <summary>The lines of a file opened with NewFileOpen (none when it is not open).</summary>
    Friend Class AFTFile
        Friend Lines As String() = {}
    End Class

    Friend Function AFTFiles(ByVal FileNumber As Integer) As AFTFile
        Dim OpenFile As OpenTextFile = Nothing
        If NewFiles.TryGetValue(FileNumber, OpenFile) Then Return New AFTFile With {.Lines = OpenFile.Lines}
        Return New AFTFile
    End Function

End Module

Partial Friend Module ModelFileRead_Mod

    ''' <summary>Makes Keys(1 to NumLines) = Values(1 to NumLines) the loaded section.</summary>
    Friend Sub PutLinesStored(ByVal NumLines As Integer, ByVal Keys() As String, ByVal Values() As String)
        SectionLines = New List(Of String)
        For i As Integer = 1 To NumLines
            SectionLines.Add(Keys(i) & "= " & Values(i))
        Next
    End Sub

    ''' <summary>Adds the keys and the values of the loaded section to the two lists.</summary>
    Friend Sub ReturnLinesStored(ByVal Keys As List(Of String), ByVal Values As List(Of String))
        For Each Line As String In SectionLines
            Dim Key As String = Nothing, Value As String = Nothing
            If SplitKeyLine(Line, Key, Value) Then
                Keys.Add(Key)
                Values.Add(Value)
            End If
        Next
    End Sub

End Module

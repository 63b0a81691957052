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

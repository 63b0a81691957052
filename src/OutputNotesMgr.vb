''' <summary>
''' The notes kept with the output in the model file ([OUTPUT NOTES]). The Output window of this
''' program offers no notes of its own, so the section's lines are kept as read and written back
''' unchanged when the model is saved.
''' </summary>
Friend Class OutputNotesMgr_Cls

    Private ReadOnly NoteLines As New Dictionary(Of String, String)

    ' Reads the loaded [OUTPUT NOTES] section; ErrMsg is emptied.
    Friend Sub ReadAllOutputNoteData(ByVal FileNum As Integer, ByRef ErrMsg As String)
        NoteLines.Clear()
        ReturnLinesStoredAsDictionary(NoteLines)
        ErrMsg = ""
    End Sub

    Friend Sub SaveAllOutputNoteData(ByVal StreamWriter As IO.StreamWriter)
        If NoteLines.Count = 0 Then Exit Sub
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[OUTPUT NOTES]")
        For Each Pair As KeyValuePair(Of String, String) In NoteLines
            StreamWriter.WriteLine(Pair.Key & "= " & Pair.Value)
        Next
    End Sub

    ' The output grids show no notes, so there is nothing to redraw.
    Friend Sub RefreshOutputGridNotes()
    End Sub

End Class

Partial Module GlobalDeclarations
    Friend OutputNotesMgr As New OutputNotesMgr_Cls
End Module

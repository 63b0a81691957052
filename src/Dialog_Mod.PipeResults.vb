Partial Module Dialog_Mod

    ' The transient results of all pipes at the times shown, as the Output window's transient pipe
    ' grid holds them, written to the text file.
    Private Sub WritePipeResultsToDetailedFile(ByVal FileNum As Integer)
        SaveOutputGrid(FileNum, FORMOutput.GRD_TransientPipeOutput)
    End Sub

End Module

Partial Friend Class Pipe_Cls

    ''' <summary>
    ''' A pipe's number changed from OldTag to NewTag: the pipes the saved graph sets name (the
    ''' checked pipes of gradeline and profile graphs, List1) follow it.
    ''' </summary>
    Private Sub GraphItemsUpdatePipeTags(ByVal OldTag As Integer, ByVal NewTag As Integer)
        For Each GraphSet As Graph_Cls In CurrentGraphSets
            For i As Integer = 0 To GraphSet.List1.Count - 1
                If GraphSet.List1(i) = ToSTR(OldTag) Then GraphSet.List1(i) = ToSTR(NewTag)
            Next
        Next
    End Sub

End Class

Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon

    ''' <summary>
    ''' A junction's tag changed from OldTag to NewTag: the pumps the saved graph sets show
    ''' (pump vs. system graphs) follow it.
    ''' </summary>
    Private Sub GraphItemsUpdateJctTags(ByVal OldTag As Integer, ByVal NewTag As Integer)
        For Each GraphSet As Graph_Cls In CurrentGraphSets
            For Each GraphPump As GraphMultiPump In GraphSet.MultiPumps
                If GraphPump.Tag = OldTag Then GraphPump.Tag = NewTag
            Next
        Next
    End Sub

End Class

Partial Friend Module Workspace_Mod

    ' After a pipe is drawn, moved or reconnected on the Workspace: its junctions are found again
    ' from its end labels and those junctions' pipe lists rebuilt; with UpdateLabels the labels
    ' are redrawn too.
    Friend Sub PipeChangeEffect(ByVal PipeIndex As Integer, ByVal UpdateLabels As Boolean)
        If PipeIndex < 1 OrElse PipeIndex > MaxPipeIndex OrElse PipeObj(PipeIndex) Is Nothing Then Exit Sub
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypePipe, PipeIndex)
        For Each j As Integer In {PipeObj(PipeIndex).UpstreamJctIndex, PipeObj(PipeIndex).DownstreamJctIndex}
            If j > 0 Then
                SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, j)
                If UpdateLabels Then JctObj(j).UpdateJctLabel(False)
            End If
        Next
        If UpdateLabels Then PipeObj(PipeIndex).UpdateLabel(False)
    End Sub

    ' After a junction is placed or moved: its pipe list and its pipes' junctions are rebuilt;
    ' with UpdateLabels the labels are redrawn too.
    Friend Sub JctChangeEffect(ByVal JctIndex As Integer, ByVal UpdateLabels As Boolean)
        If JctIndex < 1 OrElse JctIndex > MaxJctIndex OrElse JctObj(JctIndex) Is Nothing Then Exit Sub
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, JctIndex)
        For k As Integer = 1 To JctObj(JctIndex).NumberOfPipes
            Dim p As Integer = JctObj(JctIndex).PipeIndex(k)
            If p > 0 Then
                SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypePipe, p)
                If UpdateLabels Then PipeObj(p).UpdateLabel(False)
            End If
        Next
        If UpdateLabels Then JctObj(JctIndex).UpdateJctLabel(False)
    End Sub

End Module

Partial Friend Module Workspace_Mod

    ' After a pipe is drawn, moved or reconnected on the Workspace: its ends are connected to the
    ' junctions they lie on and those junctions' pipe lists rebuilt; with UpdateLabels the labels
    ' are redrawn too.
    Friend Sub PipeChangeEffect(ByVal PipeIndex As Integer, ByVal UpdateLabels As Boolean)
        If PipeIndex < 1 OrElse PipeIndex > MaxPipeIndex OrElse PipeObj(PipeIndex) Is Nothing Then Exit Sub
        PipeObj(PipeIndex).SetConnectedJcts(True)
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypePipe, PipeIndex)
        For Each j As Integer In {PipeObj(PipeIndex).UpstreamJctIndex, PipeObj(PipeIndex).DownstreamJctIndex}
            If j > 0 Then
                SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, j)
                If UpdateLabels Then JctObj(j).UpdateJctLabel(False)
            End If
        Next
        If UpdateLabels Then PipeObj(PipeIndex).UpdateLabel(False)
    End Sub

    ' After a junction is placed or moved: the pipe ends on it are connected, its pipe list
    ' rebuilt and its pipes follow it; with UpdateLabels the labels are redrawn too.
    Friend Sub JctChangeEffect(ByVal JctIndex As Integer, ByVal UpdateLabels As Boolean)
        If JctIndex < 1 OrElse JctIndex > MaxJctIndex OrElse JctObj(JctIndex) Is Nothing Then Exit Sub
        JctObj(JctIndex).SetConnectedPipes(True)
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, JctIndex)
        For k As Integer = 1 To JctObj(JctIndex).NumberOfPipes
            Dim p As Integer = JctObj(JctIndex).PipeIndex(k)
            If p > 0 Then PipeChangeEffect(p, UpdateLabels)
        Next
        If UpdateLabels Then JctObj(JctIndex).UpdateJctLabel(False)
    End Sub

    ''' <summary>
    ''' Deletes a pipe: its drawing leaves the Workspace (with RemoveView), its junctions let go
    ''' of it, its number is freed, and the last pipe takes its index; the junctions' pipe lists
    ''' are rebuilt. PipeRef is the pipe the caller keeps (its index is not needed here).
    ''' </summary>
    Friend Sub SwitchAndDelPipe(ByVal PipeIndex As Integer, ByVal PipeRef As Integer, ByVal RemoveView As Boolean)
        If PipeIndex < 1 OrElse PipeIndex > MaxPipeIndex OrElse PipeObj(PipeIndex) Is Nothing Then Exit Sub
        Dim Pipe As Pipe_Cls = PipeObj(PipeIndex)
        If RemoveView Then
            FORMWorkspace?.DiagramWS.Selection.Remove(Pipe.GoPipe)
            Pipe.GoPipe.Document?.Remove(Pipe.GoPipe)
        End If
        Dim Tag As Integer = Pipe.Number
        For Each Label As Integer In {Pipe.UpstreamJctLabel, Pipe.DownstreamJctLabel}
            If JctIndexFromTag(Label) > 0 Then JctObj(JctIndexFromTag(Label)).RemovePipe(Tag)
        Next
        PipeTagRegister.DeleteTag(Pipe.Number, ScenarioMgr.CurrentPathName, False)
        If PipeIndex < MaxPipeIndex Then
            PipeObj(PipeIndex) = PipeObj(MaxPipeIndex)
            PipeObj(PipeIndex).PipeIndex = PipeIndex
            PipeTagRegister.UpdateTagIndexMap(PipeObj(PipeIndex).Number, PipeIndex)
        End If
        PipeObj(MaxPipeIndex) = Nothing
        MaxPipeIndex -= 1
        ReDim Preserve PipeObj(Math.Max(MaxPipeIndex, 1))
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, 0)
    End Sub

    ''' <summary>
    ''' Deletes a junction through DestroyJctObject (the last junction takes its index); its
    ''' number stays taken with KeepTag (a junction changed into another type keeps it).
    ''' </summary>
    Friend Sub SwitchAndDelJct(ByVal JctIndex As Integer, ByVal PipeRef As Integer, ByVal KeepTag As Boolean, ByVal RemoveView As Boolean)
        If JctIndex < 1 OrElse JctIndex > MaxJctIndex OrElse JctObj(JctIndex) Is Nothing Then Exit Sub
        If Not KeepTag Then JctTagRegister.DeleteTag(JctObj(JctIndex).Number, ScenarioMgr.CurrentPathName, False)
        FORMWorkspace?.DiagramWS.Selection.Remove(JctObj(JctIndex).GoJunction)
        Dim ErrFlag As Integer
        DestroyJctObject(JctIndex, False, ErrFlag, RemoveView)
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypePipe, 0)
    End Sub

    ''' <summary>
    ''' Whether a junction may be changed into another type where it stands: 0 no, 1 yes keeping
    ''' its number, 2 yes but the new junction takes another number because a parent scenario
    ''' still has a junction of the old type under it.
    ''' </summary>
    Friend Function CanJctBeMorphed(ByVal JctIndex As Integer) As Integer
        If JctIndex < 1 OrElse JctIndex > MaxJctIndex OrElse JctObj(JctIndex) Is Nothing Then Return 0
        If JctTagRegister.IsTagUsedInAParentScenario(JctObj(JctIndex).Number) Then Return 2
        Return 1
    End Function

    ' With the Workspace preference AutoAdjust, a pipe's ends are put on the centers of the
    ' junctions it connects.
    Friend Sub AdjustSinglePipe(ByVal PipeIndex As Integer)
        If Not ComponentData.WorkspacePref.AutoAdjust Then Exit Sub
        If PipeIndex < 1 OrElse PipeIndex > MaxPipeIndex OrElse PipeObj(PipeIndex) Is Nothing Then Exit Sub
        Dim Link As Northwoods.Go.GoStroke = PipeObj(PipeIndex).GoPipe.RealLink
        If Link Is Nothing OrElse Link.PointsCount < 2 Then Exit Sub
        Dim Up As Integer = PipeObj(PipeIndex).UpstreamJctIndex, Dn As Integer = PipeObj(PipeIndex).DownstreamJctIndex
        If Up > 0 AndAlso JctObj(Up) IsNot Nothing Then Link.SetPoint(0, JctObj(Up).GoJunction.Center)
        If Dn > 0 AndAlso JctObj(Dn) IsNot Nothing Then Link.SetPoint(Link.PointsCount - 1, JctObj(Dn).GoJunction.Center)
    End Sub

End Module

Imports Northwoods.Go

Partial Friend Module Workspace_Mod

    ' The pipes, junctions and annotations selected on the Workspace.
    Friend SelectedObjs As New WorkspaceSelection

    ''' <summary>
    ''' The Workspace selection by model object: pipes and junctions by index, annotations by
    ''' number. It is read from and written to the Workspace diagram's selection, so selecting
    ''' there and here are the same thing. Pipes and junctions are counted from 1 in the
    ''' GetSelectedPipe/GetSelectedJct/GetSelectedAnnotation calls and from 0 in the lists.
    ''' </summary>
    Friend Class WorkspaceSelection

        ' One-shot: when set, the next move on the Workspace records no undo step.
        Friend SuppressWorkspaceUndo As Boolean

        Private Function Sel() As GoSelection
            If FORMWorkspace Is Nothing Then Return Nothing
            Return FORMWorkspace.DiagramWS.Selection
        End Function

        Friend Function GetSelectedPipes() As List(Of Integer)
            Dim l As New List(Of Integer)
            If Sel() Is Nothing Then Return l
            For Each o As GoObject In Sel()
                If TypeOf o Is AFTView_Pipe Then
                    Dim p As Pipe_Cls = DirectCast(o, AFTView_Pipe).AFTPipe
                    For i As Integer = 1 To MaxPipeIndex
                        If PipeObj(i) Is p Then l.Add(i) : Exit For
                    Next
                End If
            Next
            Return l
        End Function

        Friend Function GetSelectedJcts() As List(Of Integer)
            Dim l As New List(Of Integer)
            If Sel() Is Nothing Then Return l
            For Each o As GoObject In Sel()
                Dim j As JunctionCommon = Nothing
                If TypeOf o Is AFTView_Junction Then j = DirectCast(o, AFTView_Junction).AFTJunction
                If TypeOf o Is AFTDiagramImage Then j = DirectCast(o, AFTDiagramImage).AFTJunction
                If j IsNot Nothing AndAlso Not l.Contains(j.JctIndex) Then l.Add(j.JctIndex)
            Next
            Return l
        End Function

        Friend Function GetSelectedAnnotations() As List(Of Integer)
            Dim l As New List(Of Integer)
            If Sel() Is Nothing Then Return l
            For Each o As GoObject In Sel()
                If TypeOf o Is AFTView_Annotation Then l.Add(AnnotationMgr.GetAnnotationIndex(DirectCast(o, AFTView_Annotation)))
            Next
            Return l
        End Function

        Friend Function NumSelectedPipes() As Integer
            Return GetSelectedPipes.Count
        End Function
        Friend Function NumSelectedJcts() As Integer
            Return GetSelectedJcts.Count
        End Function
        Friend Function NumSelectedAnnotations() As Integer
            Return GetSelectedAnnotations.Count
        End Function
        Friend Function NumTotalSelected() As Integer
            Return NumSelectedPipes() + NumSelectedJcts() + NumSelectedAnnotations()
        End Function
        ' True when a pipe or junction is selected.
        Friend Function AnySelected() As Boolean
            Return NumSelectedPipes() + NumSelectedJcts() > 0
        End Function

        Friend Function GetSelectedPipe(ByVal n As Integer) As Integer
            Return GetSelectedPipes(n - 1)
        End Function
        Friend Function GetSelectedJct(ByVal n As Integer) As Integer
            Return GetSelectedJcts(n - 1)
        End Function
        Friend Function GetSelectedAnnotation(ByVal n As Integer) As Integer
            Return GetSelectedAnnotations(n - 1)
        End Function
        Friend Function ContainsPipe(ByVal PipeIndex As Integer) As Boolean
            Return GetSelectedPipes.Contains(PipeIndex)
        End Function

        Friend Sub AddSelectedPipe(ByVal PipeIndex As Integer)
            If Sel() IsNot Nothing AndAlso PipeIndex > 0 Then Sel().Add(PipeObj(PipeIndex).GoPipe)
        End Sub
        Friend Sub AddSelectedJct(ByVal JctIndex As Integer)
            If Sel() IsNot Nothing AndAlso JctIndex > 0 Then Sel().Add(JctObj(JctIndex).GoJunction)
        End Sub
        Friend Sub ClearAllSelections()
            If Sel() IsNot Nothing Then Sel().Clear()
        End Sub
        Friend Sub ClearSelectedPipes()
            If Sel() Is Nothing Then Exit Sub
            For Each o As GoObject In Sel().CopyArray
                If TypeOf o Is AFTView_Pipe Then Sel().Remove(o)
            Next
        End Sub

        ' The undo list keeps the objects added and removed (UndoRedoMgr) and the moves of the
        ' selection; moves of labels, pipe vertices and annotation sizes make no undo step of
        ' their own, so these mark where a move begins and ends and close the open undo set.
        Friend Sub BeginLabelMovement(ByVal ObjType As UndoRedoMgr.actionObjTypeEnum, ByVal ObjNumber As Integer, ByVal Location As PointF)
        End Sub
        Friend Sub EndLabelMovement(ByVal Location As PointF)
            UndoRedoManager.FinalizeUndoSet(False)
        End Sub
        Friend Sub PipeVertexBeginMove()
        End Sub
        Friend Sub PipeVertexEndMove()
            UndoRedoManager.FinalizeUndoSet(False)
        End Sub
        Friend Sub AnnotationBeginResize()
        End Sub
        Friend Sub AnnotationEndResize()
            UndoRedoManager.FinalizeUndoSet(False)
        End Sub
        Friend Sub SelectionMoved(ByVal SetType As UndoRedoMgr.ActionSetTypeEnum, ByVal Finalize As Boolean, ByVal KeepRedo As Boolean)
            'The drag's transaction ("Move Selection") is the diagram's last
            UndoRedoManager.AddAction_WorkspaceMove(FORMWorkspace.DiagramWS.Document.UndoManager.UndoEdit, SetType)
            If Finalize Then UndoRedoManager.FinalizeUndoSet(KeepRedo)
        End Sub

    End Class

    ' Lines up the selected junctions (with objtypeBoth also the annotations) of View with the
    ' primary selection (the first one selected) by the edge or middle How names.
    Friend Sub AlignObjects(ByVal ObjType As ComponentData.objtypesEnum, ByVal How As AlignObjectsEnum, ByVal View As GoView)
        Dim Objs As New List(Of GoObject)
        For Each Picked As GoObject In View.Selection
            'A junction is selected by its image
            Dim o As GoObject = If(TypeOf Picked Is AFTDiagramImage AndAlso TypeOf Picked.Parent Is AFTView_Junction, Picked.Parent, Picked)
            If TypeOf o Is AFTView_Junction OrElse (ObjType = ComponentData.objtypesEnum.objtypeBoth AndAlso TypeOf o Is AFTView_Annotation) Then Objs.Add(o)
        Next
        If Objs.Count < 2 Then Exit Sub
        Dim Ref As GoObject = If(Objs.Contains(View.Selection.First), View.Selection.First, Objs(0))
        For Each o As GoObject In Objs
            If o Is Ref Then Continue For
            Select Case How
                Case AlignObjectsEnum.Lefts : o.Left = Ref.Left
                Case AlignObjectsEnum.Rights : o.Left = Ref.Right - o.Width
                Case AlignObjectsEnum.Tops : o.Top = Ref.Top
                Case AlignObjectsEnum.Bottoms : o.Top = Ref.Bottom - o.Height
                Case AlignObjectsEnum.Centers : o.Center = New PointF(Ref.Center.X, o.Center.Y)
                Case AlignObjectsEnum.Middles : o.Center = New PointF(o.Center.X, Ref.Center.Y)
            End Select
        Next
        View.Invalidate()
    End Sub

    ' Opens the annotation editor for annotation Index of a window (1 the Workspace).
    Friend Sub EditAnnotation(ByVal Form As Integer, ByVal Index As Integer)
        If Index < 1 OrElse Index > AnnotationMgr.NumAnnotations Then Exit Sub
        AnnotationMgr.DoAnnotationDoubleClick(Form, AnnotationMgr.Item(Index).View(Form))
    End Sub

    ' After edits of the Workspace were undone or redone the model changed, so its output no
    ' longer holds (the user is asked before it is cleared).
    Friend Sub CheckForClearOutput(ByVal Archetype As UndoRedoMgr.actionListArchetypeEnum, ByVal NumSets As Integer, ByVal List As UndoRedoMgr.actionListEnum)
        If NumSets > 0 Then ComponentData.ModelChangeEffect(-1, True, False)
    End Sub

    ' Sets the Selected flag of every pipe and junction from the Workspace selection.
    Friend Sub SetSelectedArrays()
        Dim Pipes As List(Of Integer) = SelectedObjs.GetSelectedPipes, Jcts As List(Of Integer) = SelectedObjs.GetSelectedJcts
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing Then PipeObj(i).Selected = Pipes.Contains(i)
        Next
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing Then JctObj(i).Selected = Jcts.Contains(i)
        Next
    End Sub

    ''' <summary>
    ''' The text of the selected junctions and pipes as the model file keeps them, for the
    ''' clipboard and the undo list: "NumberOfJunctions= n" and a data line per junction, then
    ''' "NumberOfPipes= m" and a line per pipe (ProcessClipStr reads it back). StringIndex
    ''' comes back as the number of lines.
    ''' </summary>
    Friend Sub BuildClipString(ByRef ClipString As String, ByRef StringIndex As Integer)
        Dim b As New Text.StringBuilder
        Dim Jcts As List(Of Integer) = SelectedObjs.GetSelectedJcts, Pipes As List(Of Integer) = SelectedObjs.GetSelectedPipes
        b.AppendLine("NumberOfJunctions= " & ToSTR(Jcts.Count))
        For Each j As Integer In Jcts
            b.AppendLine(CStr(JctObj(j).BuildData(False, False)))
        Next
        b.AppendLine("NumberOfPipes= " & ToSTR(Pipes.Count))
        For Each p As Integer In Pipes
            b.AppendLine(PipeObj(p).BuildData(False))
        Next
        ClipString = b.ToString
        StringIndex = Jcts.Count + Pipes.Count + 2
    End Sub

End Module

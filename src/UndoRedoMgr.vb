''' <summary>
''' Undo and redo of workspace edits. The workspace code records what an edit does as actions:
''' objects it added (by type and number) and clip strings of objects it removed (built before
''' they go) and the Workspace diagram's record of the objects it moved. The actions of one edit
''' make an action set; FinalizeUndoSet closes it onto the undo list. Undoing a set removes the
''' objects it added, pastes back the ones it removed and moves the moved ones back; the workspace
''' records that as actions in turn, and they become the matching set of the redo list.
''' </summary>
Friend Class UndoRedoMgr

    ''' <summary>The edit an action set belongs to; the undo and redo menus name it.</summary>
    Friend Enum ActionSetTypeEnum
        actionSetUndefined = 0
        actionSetWkspcAdd
        actionSetWkspcDelete
        actionSetWkspcMovement
        actionSetPipeSplit
        actionSetSplitPipeIntermediateElev
        actionSetJoinPipesJcts
    End Enum

    ''' <summary>The kind of object an action is about (the numbering of the layer object types).</summary>
    Friend Enum actionObjTypeEnum
        actionObjTypeJct = 1
        actionObjTypePipe = 2
    End Enum

    ''' <summary>The window an undo and redo list belongs to.</summary>
    Friend Enum actionListArchetypeEnum
        listArchetypeWorkspace = 1
    End Enum

    Friend Enum actionListEnum
        actionListUndo = 1
        actionListRedo = 2
    End Enum

    Private Class ActionSet
        Friend SetType As ActionSetTypeEnum
        ''' <summary>The objects added, by type and number.</summary>
        Friend ReadOnly Added As New List(Of KeyValuePair(Of actionObjTypeEnum, Integer))
        ''' <summary>The clip strings of the objects removed, in the order they went.</summary>
        Friend ReadOnly Removed As New List(Of String)
        ''' <summary>The diagram's record of the objects moved (undone, it moves them back; redone, on again).</summary>
        Friend Moved As Northwoods.Go.IGoUndoableEdit
        ''' <summary>The diagram objects of the junctions and pipes moved, by type and number (one deleted and brought back since is a new object).</summary>
        Friend MovedObjs As New Dictionary(Of KeyValuePair(Of actionObjTypeEnum, Integer), Northwoods.Go.GoObject)
    End Class

    Private ReadOnly UndoSets As New List(Of ActionSet)
    Private ReadOnly RedoSets As New List(Of ActionSet)
    Private OpenSet As ActionSet
    ''' <summary>While a set is undone or redone, the actions the workspace records go to the other list.</summary>
    Private Replaying As actionListEnum
    Private DiscardReplay As Boolean

    ''' <summary>The set actions of SetType go to; a set of another type is closed first.</summary>
    Private Function CurrentSet(ByVal SetType As ActionSetTypeEnum) As ActionSet
        If OpenSet IsNot Nothing AndAlso OpenSet.SetType <> SetType Then FinalizeUndoSet(False)
        If OpenSet Is Nothing Then OpenSet = New ActionSet With {.SetType = SetType}
        Return OpenSet
    End Function

    Friend Sub AddAction_WorkspaceAdd(ByVal ObjType As actionObjTypeEnum, ByVal ObjNumber As Integer, ByVal SetType As ActionSetTypeEnum)
        CurrentSet(SetType).Added.Add(New KeyValuePair(Of actionObjTypeEnum, Integer)(ObjType, ObjNumber))
    End Sub

    ''' <summary>Records objects about to be removed, as their clip string; Finalize closes the set at once.</summary>
    Friend Sub AddAction_WorkspaceDelete(ByVal ClipString As String, ByVal SetType As ActionSetTypeEnum, ByVal Finalize As Boolean)
        CurrentSet(SetType).Removed.Add(ClipString)
        If Finalize Then FinalizeUndoSet(False)
    End Sub

    ''' <summary>Records the moves of the Workspace diagram's last transaction, and the selected junctions and pipes it moved unless MovedObjs are given.</summary>
    Friend Sub AddAction_WorkspaceMove(ByVal Edit As Northwoods.Go.IGoUndoableEdit, ByVal SetType As ActionSetTypeEnum, Optional ByVal MovedObjs As Dictionary(Of KeyValuePair(Of actionObjTypeEnum, Integer), Northwoods.Go.GoObject) = Nothing)
        If Edit Is Nothing Then Exit Sub
        CurrentSet(SetType).Moved = Edit
        If MovedObjs IsNot Nothing Then OpenSet.MovedObjs = MovedObjs : Exit Sub
        For Each i As Integer In SelectedObjs.GetSelectedPipes
            OpenSet.MovedObjs(New KeyValuePair(Of actionObjTypeEnum, Integer)(actionObjTypeEnum.actionObjTypePipe, PipeObj(i).Number)) = PipeObj(i).GoPipe
        Next
        For Each j As Integer In SelectedObjs.GetSelectedJcts
            OpenSet.MovedObjs(New KeyValuePair(Of actionObjTypeEnum, Integer)(actionObjTypeEnum.actionObjTypeJct, JctObj(j).Number)) = JctObj(j).GoJunction
        Next
    End Sub

    ''' <summary>
    ''' Closes the open action set onto the undo list (the redo list while a set is undone). A new
    ''' edit empties the redo list unless KeepRedo is set.
    ''' </summary>
    Friend Sub FinalizeUndoSet(ByVal KeepRedo As Boolean)
        Dim Done As ActionSet = OpenSet
        OpenSet = Nothing
        If Done Is Nothing OrElse (Done.Added.Count = 0 AndAlso Done.Removed.Count = 0 AndAlso Done.Moved Is Nothing) Then Exit Sub
        ' The layers take in the objects the edit added and let go of those it removed.
        LayerAddOrRemoveItems(False)
        If Replaying <> 0 AndAlso DiscardReplay Then
            ' A discarded undo keeps no set to redo.
        ElseIf Replaying = actionListEnum.actionListUndo Then
            RedoSets.Add(Done)
        Else
            UndoSets.Add(Done)
            If Replaying = 0 AndAlso Not KeepRedo Then RedoSets.Clear()
        End If
    End Sub

    Friend Function CanUndo(ByVal Archetype As actionListArchetypeEnum) As Boolean
        Return UndoSets.Count > 0 OrElse (OpenSet IsNot Nothing AndAlso Replaying = 0)
    End Function

    Friend Function CanRedo(ByVal Archetype As actionListArchetypeEnum) As Boolean
        Return RedoSets.Count > 0
    End Function

    ''' <summary>Drops the last undo set without undoing it, so its edit stays.</summary>
    Friend Sub RemoveTopUndoActionSet(ByVal Archetype As actionListArchetypeEnum)
        FinalizeUndoSet(True)
        If UndoSets.Count > 0 Then UndoSets.RemoveAt(UndoSets.Count - 1)
    End Sub

    ''' <summary>
    ''' Undoes the last NumSets action sets of the list (the redo list when Redo is set), newest
    ''' first. With Discard the undone sets are not kept for redoing.
    ''' </summary>
    Friend Sub UndoActionSet(ByVal Archetype As actionListArchetypeEnum, ByVal NumSets As Integer, ByVal Redo As Boolean, ByVal Discard As Boolean)
        FinalizeUndoSet(True)
        Dim Sets As List(Of ActionSet) = If(Redo, RedoSets, UndoSets)
        For n As Integer = 1 To NumSets
            If Sets.Count = 0 Then Exit For
            Dim TheSet As ActionSet = Sets(Sets.Count - 1)
            Sets.RemoveAt(Sets.Count - 1)
            Replaying = If(Redo, actionListEnum.actionListRedo, actionListEnum.actionListUndo)
            DiscardReplay = Discard
            Try
                If TheSet.Added.Count > 0 Then
                    SelectedObjs.ClearAllSelections()
                    For Each Obj As KeyValuePair(Of actionObjTypeEnum, Integer) In TheSet.Added
                        If Obj.Key = actionObjTypeEnum.actionObjTypePipe Then
                            If PipeIndexFromTag(Obj.Value) > 0 Then SelectedObjs.AddSelectedPipe(PipeIndexFromTag(Obj.Value))
                        ElseIf JctIndexFromTag(Obj.Value) > 0 Then
                            SelectedObjs.AddSelectedJct(JctIndexFromTag(Obj.Value))
                        End If
                    Next
                    WorkspaceDelete(True, False, TheSet.SetType, False, True, True)
                    SelectedObjs.ClearAllSelections()
                End If
                For i As Integer = TheSet.Removed.Count - 1 To 0 Step -1
                    ProcessClipStr(TheSet.Removed(i), 0, FORMWorkspace.DiagramWS, Workspace_Mod.ProcessClipStrOffsetEnum.none, True, TheSet.SetType)
                Next
                If TheSet.Moved IsNot Nothing Then
                    Dim Back As Boolean = TheSet.Moved.CanUndo
                    If Back Then TheSet.Moved.Undo() Else TheSet.Moved.Redo()
                    ' A moved object deleted and brought back since is a new diagram object, which
                    ' the record does not move: it goes where the record puts the old one while the
                    ' record stands undone (its pipes' ends following), and the record is then done
                    ' (and undone) again to put the rest. A new pipe, placed first, lets go of its
                    ' junctions so as not to follow them as well; AutoConnectAll connects it again.
                    Dim Places As New Dictionary(Of Northwoods.Go.GoObject, PointF)
                    For Each Obj As KeyValuePair(Of KeyValuePair(Of actionObjTypeEnum, Integer), Northwoods.Go.GoObject) In TheSet.MovedObjs
                        Dim Current As Northwoods.Go.GoObject = Nothing
                        If Obj.Key.Key = actionObjTypeEnum.actionObjTypePipe Then
                            If PipeIndexFromTag(Obj.Key.Value) > 0 Then Current = PipeObj(PipeIndexFromTag(Obj.Key.Value)).GoPipe
                        ElseIf JctIndexFromTag(Obj.Key.Value) > 0 Then
                            Current = JctObj(JctIndexFromTag(Obj.Key.Value)).GoJunction
                        End If
                        If Current IsNot Nothing AndAlso Current IsNot Obj.Value Then Places(Current) = Obj.Value.Location
                    Next
                    If Places.Count > 0 Then
                        If Not Back Then TheSet.Moved.Undo()
                        For Each Place As KeyValuePair(Of Northwoods.Go.GoObject, PointF) In Places
                            If TypeOf Place.Key Is AFTView_Pipe Then CType(Place.Key, AFTView_Pipe).FromPort = Nothing : CType(Place.Key, AFTView_Pipe).ToPort = Nothing
                            Place.Key.Location = Place.Value
                        Next
                        TheSet.Moved.Redo()
                        If Back Then TheSet.Moved.Undo()
                    End If
                    AddAction_WorkspaceMove(TheSet.Moved, TheSet.SetType, TheSet.MovedObjs)
                    AutoConnectAll(True)
                End If
                FinalizeUndoSet(True)
            Finally
                OpenSet = Nothing
                Replaying = 0
            End Try
        Next
    End Sub

End Class

Partial Friend Module Workspace_Mod

    ''' <summary>
    ''' Deletes the selected pipes and junctions. With SaveUndoString their clip string (the lines
    ''' ProcessClipStr pastes back) is kept in the Workspace's UndoString, and with AddToUndo the
    ''' deletion goes on the undo list under SetType. Confirm asks the user first.
    ''' </summary>
    Friend Sub WorkspaceDelete(ByVal AddToUndo As Boolean, ByVal SaveUndoString As Boolean, ByVal SetType As UndoRedoMgr.ActionSetTypeEnum,
                               ByVal Confirm As Boolean, ByVal RemoveViews As Boolean, ByVal ClearSelection As Boolean)
        Dim Pipes As List(Of Integer) = SelectedObjs.GetSelectedPipes, Jcts As List(Of Integer) = SelectedObjs.GetSelectedJcts
        If Pipes.Count + Jcts.Count = 0 Then Exit Sub
        If Confirm AndAlso ShowMessage("Do you want to delete all of the selected objects?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Nothing, , MessageBoxDefaultButton.Button2, Nothing, 0) <> DialogResult.Yes Then Exit Sub
        Dim ClipString As String = "", NumLines As Integer
        BuildClipString(ClipString, NumLines)
        If SaveUndoString AndAlso FORMWorkspace IsNot Nothing Then FORMWorkspace.UndoString = ClipString
        If AddToUndo Then UndoRedoManager.AddAction_WorkspaceDelete(ClipString, SetType, True)
        'Highest index first: each deletion moves the last object into the freed index
        Pipes.Sort() : Pipes.Reverse()
        For Each PipeIndex As Integer In Pipes
            SwitchAndDelPipe(PipeIndex, 0, RemoveViews)
        Next
        Jcts.Sort() : Jcts.Reverse()
        For Each JctIndex As Integer In Jcts
            SwitchAndDelJct(JctIndex, 0, False, RemoveViews)
        Next
        If ClearSelection Then SelectedObjs.ClearAllSelections()
        AutoConnectAll(True)
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
    End Sub

    ''' <summary>
    ''' Pastes the junctions and pipes of a clip string (BuildClipString's "NumberOfJunctions= n"
    ''' and n junction lines, then "NumberOfPipes= m" and m pipe lines) into the model and onto
    ''' View, as a model file's objects are read. With Offset the copies are moved beside the
    ''' originals and numbered anew; with Select they become the selection. StartLine is the first
    ''' line to read. The pipes and junctions are connected where they lie.
    ''' </summary>
    Friend Sub ProcessClipStr(ByVal ClipString As String, ByVal StartLine As Integer, ByVal View As AFTDiagram, ByVal Offset As ProcessClipStrOffsetEnum,
                              ByVal [Select] As Boolean, ByVal SetType As UndoRedoMgr.ActionSetTypeEnum)
        If String.IsNullOrEmpty(ClipString) Then Exit Sub
        Dim Lines() As String = ClipString.Replace(vbCr, "").Split(ControlChars.Lf)
        Dim i As Integer = StartLine, Count As Integer, ErrFlag As Integer, JctType As Integer
        If [Select] Then SelectedObjs.ClearAllSelections()
        'With snapping on the copies stand a grid cell away, so they stay on the grid
        Dim Shift As SizeF = If(Offset <> ProcessClipStrOffsetEnum.offset, SizeF.Empty, If(View.GridSnapDrag = Northwoods.Go.GoViewSnapStyle.After, View.GridCellSize, New SizeF(40, 40)))
        If i < Lines.Length AndAlso Lines(i).StartsWith("NumberOfJunctions") Then
            Count = CInteger(Lines(i).Substring(Lines(i).IndexOf("="c) + 1).Trim) : i += 1
            For n As Integer = 1 To Count
                Dim s As String = Lines(i) : i += 1
                'A copy is read without its original's number (its line's second field), so taking
                'a number of its own changes nothing of the original's (registers, layers, pipes)
                If Offset = ProcessClipStrOffsetEnum.offset Then s = s.Substring(0, s.IndexOf(","c) + 1) & "0" & s.Substring(s.IndexOf(","c, s.IndexOf(","c) + 1))
                MaxJctIndex += 1
                CreateJctObject(s, MaxJctIndex, JctType, False, ErrFlag)
                If ErrFlag <> 0 Then MaxJctIndex -= 1 : Continue For
                JctObj(MaxJctIndex).ParseData(s, False, appNumbers.appNumberCurrent, 0, -1)
                'A copy finds its pipes where it is placed (its list of pipes emptied, then given room
                'for as many as its type takes) and takes a number of its own
                If Offset = ProcessClipStrOffsetEnum.offset Then JctObj(MaxJctIndex).AddPipe(0, 0, True) : JctObj(MaxJctIndex).RemoveAllPipes() : JctObj(MaxJctIndex).Number = FindAvailJctNum()
                LoadAndSetupJctIcon(MaxJctIndex, View, False, 0, 0)
                If Not Shift.IsEmpty Then JctObj(MaxJctIndex).GoJunction.Position = JctObj(MaxJctIndex).GoJunction.Position + Shift
                JctObj(MaxJctIndex).UpdateJctLabel(True)
                JctTagRegister.UpdateTagIndexMap(JctObj(MaxJctIndex).Number, MaxJctIndex)
                UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct, JctObj(MaxJctIndex).Number, SetType)
                If [Select] Then SelectedObjs.AddSelectedJct(MaxJctIndex)
            Next
        End If
        If i < Lines.Length AndAlso Lines(i).StartsWith("NumberOfPipes") Then
            Count = CInteger(Lines(i).Substring(Lines(i).IndexOf("="c) + 1).Trim) : i += 1
            For n As Integer = 1 To Count
                Dim s As String = Lines(i) : i += 1
                'A copy is read without its original's number (its line's first field)
                If Offset = ProcessClipStrOffsetEnum.offset Then s = "0" & s.Substring(s.IndexOf(","c))
                MaxPipeIndex += 1
                ReDim Preserve PipeObj(MaxPipeIndex)
                PipeObj(MaxPipeIndex) = New Pipe_Cls
                PipeObj(MaxPipeIndex).PipeIndex = MaxPipeIndex
                PipeObj(MaxPipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
                PipeObj(MaxPipeIndex).ParseData(s, appNumbers.appNumberCurrent, 0)
                If Offset = ProcessClipStrOffsetEnum.offset Then
                    PipeObj(MaxPipeIndex).UpstreamJctLabel = 0 : PipeObj(MaxPipeIndex).DownstreamJctLabel = 0
                    PipeObj(MaxPipeIndex).Number = FindAvailPipeNum()
                End If
                View.Document.Add(PipeObj(MaxPipeIndex).GoPipe)
                View.Document.LinksLayer.MoveBefore(Nothing, PipeObj(MaxPipeIndex).GoPipe)
                If Not Shift.IsEmpty Then PipeObj(MaxPipeIndex).GoPipe.Position = PipeObj(MaxPipeIndex).GoPipe.Position + Shift
                PipeObj(MaxPipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
                SetupObjectLabel(PipeObj(MaxPipeIndex).GoPipe)
                PipeObj(MaxPipeIndex).GoPipe.SetPipeProperties(View)
                PipeTagRegister.UpdateTagIndexMap(PipeObj(MaxPipeIndex).Number, MaxPipeIndex)
                UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, PipeObj(MaxPipeIndex).Number, SetType)
                If [Select] Then SelectedObjs.AddSelectedPipe(MaxPipeIndex)
            Next
        End If
        AutoConnectAll(True)
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeJct, 0)
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
    End Sub

End Module

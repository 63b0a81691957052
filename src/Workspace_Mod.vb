Imports Northwoods.Go

'############################################################################################################
' The Workspace's helpers for the model objects: finding a pipe or junction by its number, the
' slurry mode the model runs in, selecting and labelling objects on the Workspace diagram, the
' data tooltip of an object, the edit and undo/redo menus, the defined state of the whole model,
' and the automatic leg arrangement of a tee/wye from the drawing.
'############################################################################################################

Friend Module Workspace_Mod

    ' How ProcessClipStr offsets pasted objects.
    Friend Enum ProcessClipStrOffsetEnum
        none = 0
        offset = 1
    End Enum

    ' The tooltip that shows an object's data beside the control naming it.
    Friend Class ObjectToolTip
        Inherits ToolTip
        Private Shown As Control
        Friend Overloads Sub Show(ByVal Text As String, ByVal Ctl As Control, ByVal AtCursor As Boolean)
            Hide()
            Shown = Ctl
            Dim p As Point = If(AtCursor, Ctl.PointToClient(Cursor.Position) + New Size(12, 12), New Point(0, Ctl.Height))
            MyBase.Show(Text, Ctl, p)
        End Sub
        Friend Overloads Sub Hide()
            If Shown IsNot Nothing AndAlso Not Shown.IsDisposed Then Hide(Shown)
            Shown = Nothing
        End Sub
    End Class
    Friend globalToolTip As New ObjectToolTip

#Region "Objects by number"

    ' The index of the pipe numbered Tag (a junction's signed tag: negative for the upstream end);
    ' 0 when the model has none.
    Friend Function PipeIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).Number = Math.Abs(Tag) Then Return i
        Next
        Return 0
    End Function
    ' The index of the junction numbered Tag; 0 when the model has none.
    Friend Function JctIndexFromTag(ByVal Tag As Integer) As Integer
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing AndAlso JctObj(i).Number = Tag Then Return i
        Next
        Return 0
    End Function

    ' The indexes (from 1) of the junctions of type JctType, or of all junctions when JctType is
    ' below 0, in number order with SortByNumber; Skip is an index left out (-1 for none).
    Friend Sub FillJctArray(ByVal SelectMode As ObjSelectEnum, ByRef IDs() As Integer, ByRef NumJcts As Integer, Optional ByVal SortByNumber As Boolean = True, Optional ByVal Skip As Integer = -1, Optional ByVal JctType As Integer = -1)
        Dim l As New List(Of Integer)
        For i As Integer = 1 To MaxJctIndex
            If i <> Skip AndAlso JctObj(i) IsNot Nothing AndAlso (JctType < 0 OrElse JctObj(i).JctType = JctType) Then l.Add(i)
        Next
        If SortByNumber Then l = l.OrderBy(Function(i) CInt(JctObj(i).Number)).ToList()
        NumJcts = l.Count
        If IDs Is Nothing OrElse IDs.Length <= NumJcts Then ReDim Preserve IDs(NumJcts)
        For k As Integer = 1 To NumJcts
            IDs(k) = l(k - 1)
        Next
    End Sub

    ' The same for the pipes.
    Friend Sub FillPipeArray(ByVal SelectMode As ObjSelectEnum, ByRef IDs() As Integer, ByRef NumPipes As Integer, Optional ByVal SortByNumber As Boolean = True, Optional ByVal Skip As Integer = -1)
        Dim l As New List(Of Integer)
        For i As Integer = 1 To MaxPipeIndex
            If i <> Skip AndAlso PipeObj(i) IsNot Nothing Then l.Add(i)
        Next
        If SortByNumber Then l = l.OrderBy(Function(i) CInt(PipeObj(i).Number)).ToList()
        NumPipes = l.Count
        If IDs Is Nothing OrElse IDs.Length <= NumPipes Then ReDim Preserve IDs(NumPipes)
        For k As Integer = 1 To NumPipes
            IDs(k) = l(k - 1)
        Next
    End Sub

#End Region

#Region "Slurry mode"

    ' Settling slurry when the SSL module is on and set up for settling slurries; the Jalbelia
    ' (Bayer liquor) mode when its features are on; otherwise none.
    Friend Function SlurryMode() As slurrymodeEnum
        If SSLEnabled AndAlso FORMMDI IsNot Nothing AndAlso FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling Then Return slurrymodeEnum.slurrymodeSettling
        If EnableJalbeliaFeatures Then Return slurrymodeEnum.slurrymodeJalbelia
        Return slurrymodeEnum.slurrymodeNone
    End Function
    Friend Function IsSettlingSlurryMode() As Boolean
        Return SlurryMode() = slurrymodeEnum.slurrymodeSettling
    End Function

    ' True when the fluid's data come from Chempak (its own or the user's Chempak library).
    Friend Function IsAChempakFluidUsed(ByVal FluidData As Object) As Boolean
        If FluidData Is Nothing Then Return False
        Return FluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceCHEMPAK OrElse FluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceUserChempak
    End Function

#End Region

#Region "The Workspace"

    ' The diagram object of a junction (Index above 0) or of a pipe (-Index).
    Private Function GoObjectOf(ByVal Index As Integer) As GoObject
        If Index > 0 AndAlso Index <= MaxJctIndex Then Return JctObj(Index).GoJunction
        If Index < 0 AndAlso -Index <= MaxPipeIndex Then Return PipeObj(-Index).GoPipe
        Return Nothing
    End Function

    ' Selects the junction Index (a pipe when Index is negative) on the Workspace, alone; Jump
    ' scrolls the Workspace to put it in the middle.
    Friend Sub SelectObjectGraphics(ByVal Index As Integer, Optional ByVal Jump As Boolean = False)
        Dim o As GoObject = GoObjectOf(Index)
        If o Is Nothing OrElse FORMWorkspace Is Nothing Then Exit Sub
        With FORMWorkspace.DiagramWS
            .Selection.Clear()
            .Selection.Add(o)
            If Jump Then
                Dim s As SizeF = New SizeF(.ClientSize.Width / .DocScale, .ClientSize.Height / .DocScale)
                .DocPosition = New PointF(o.Center.X - s.Width / 2, o.Center.Y - s.Height / 2)
            End If
        End With
    End Sub

    ' Rewrites the Workspace label of a pipe or junction from its data.
    Friend Sub UpdateObjectLabel(ByVal GoObj As Object)
        If TypeOf GoObj Is AFTView_Pipe Then
            DirectCast(GoObj, AFTView_Pipe).AFTPipe?.UpdateLabel(False)
        ElseIf TypeOf GoObj Is AFTView_Junction Then
            DirectCast(GoObj, AFTView_Junction).AFTJunction?.UpdateJctLabel(False)
        End If
    End Sub
    ' Rewrites the labels of every object (LabelIndex 0) or of the objects with that label index.
    Friend Sub UpdateWorkspaceLabels(ByVal LabelIndex As Integer)
        For i As Integer = 1 To MaxPipeIndex
            If LabelIndex = 0 OrElse PipeObj(i).WSLabelIndex = LabelIndex Then PipeObj(i).UpdateLabel(False)
        Next
        For i As Integer = 1 To MaxJctIndex
            If LabelIndex = 0 OrElse JctObj(i).WSLabelIndex = LabelIndex Then JctObj(i).UpdateJctLabel(False)
        Next
        FORMWorkspace?.DiagramWS.Invalidate()
    End Sub

    ' Empties the model: no pipes, no junctions, nothing on the Workspace, nothing to undo or redo.
    Friend Sub ClearModelObjects()
        UndoRedoManager = New UndoRedoMgr
        FORMWorkspace?.DiagramWS.Selection.Clear()
        FORMMDI?.UpdatePropertiesPanel(Nothing)
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i)?.GoPipe IsNot Nothing Then PipeObj(i).GoPipe.Remove()
        Next
        'The junctions with their type lists and counts, so the model read next counts its own
        ComponentData.DestroyAllJctObjs()
        MaxPipeIndex = 0
        MaxJctIndex = 0
        ReDim PipeObj(0)
        ReDim JctObj(0)
        UpdateEditMenus()
    End Sub

    ' The data tooltip of the pipe (or junction) numbered Number, beside Ctl.
    Friend Sub globalToolTipShow(ByVal ObjType As ComponentData.objtypesEnum, ByVal Number As Integer, ByVal Ctl As Control, ByVal TypeFlag As PopUpConstants, Optional ByVal AtCursor As Boolean = False)
        Dim lines() As String, n As Integer
        If ObjType = ComponentData.objtypesEnum.objtypePipe Then
            Dim i As Integer = PipeIndexFromTag(Number)
            If i = 0 Then Exit Sub
            lines = PipeObj(i).FillPopUp(TypeFlag) : n = PipeObj(i).NumPopUpLines
        Else
            Dim i As Integer = JctIndexFromTag(Number)
            If i = 0 Then Exit Sub
            lines = JctObj(i).FillPopUp(TypeFlag) : n = JctObj(i).NumPopUpLines
        End If
        If lines Is Nothing Then Exit Sub
        globalToolTip.Show(String.Join(vbCrLf, lines.Skip(1).Take(n)), Ctl, AtCursor)
    End Sub
    ' The same for a pipe (Pipe_Cls) or junction object.
    Friend Sub globalToolTipShow(ByVal Obj As Object, ByVal Ctl As Control, ByVal TypeFlag As PopUpConstants, Optional ByVal AtCursor As Boolean = False)
        If Obj Is Nothing Then Exit Sub
        globalToolTipShow(If(TypeOf Obj Is Pipe_Cls, ComponentData.objtypesEnum.objtypePipe, ComponentData.objtypesEnum.objtypeJct), CInt(Obj.Number), Ctl, TypeFlag, AtCursor)
    End Sub

#End Region

#Region "Menus and the model state"

    ' The Edit menu follows the model and the Workspace selection.
    Friend Sub UpdateEditMenus()
        If FORMMenus Is Nothing Then Exit Sub
        Dim hasModel As Boolean = MaxPipeIndex + MaxJctIndex > 0
        Dim selected As Integer = If(FORMWorkspace Is Nothing, 0, FORMWorkspace.DiagramWS.Selection.Count)
        FORMMenus.tb_Edit_Delete.Enabled = selected > 0
        FORMMenus.tb_Edit_Duplicate.Enabled = selected > 0
        FORMMenus.tb_Edit_clear.Enabled = hasModel
        FORMMenus.tb_Edit_GlobalPipeEdit.Enabled = MaxPipeIndex > 0
        FORMMenus.tb_Edit_GlobalJunctionEdit.Enabled = MaxJctIndex > 0
        LoadUndoRedoMenus(FORMMenus.tb_Workspace_Undo, FORMMenus.ts_Undo, FORMMenus.tb_Workspace_Redo, FORMMenus.ts_Redo, UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace)
    End Sub
    ' Undo and Redo (tool button and menu item each) are on when there is an action to undo or redo.
    Friend Sub LoadUndoRedoMenus(ByVal UndoButton As Object, ByVal UndoItem As Object, ByVal RedoButton As Object, ByVal RedoItem As Object, ByVal Archetype As UndoRedoMgr.actionListArchetypeEnum)
        Dim canUndo As Boolean = UndoRedoManager.CanUndo(Archetype)
        Dim canRedo As Boolean = UndoRedoManager.CanRedo(Archetype)
        'The buttons and menu items are bar items; the drop-down lists of actions have no state
        For Each Pair In {Tuple.Create(UndoButton, canUndo), Tuple.Create(UndoItem, canUndo), Tuple.Create(RedoButton, canRedo), Tuple.Create(RedoItem, canRedo)}
            Dim Item = TryCast(Pair.Item1, DevExpress.XtraBars.BarItem)
            If Item IsNot Nothing Then Item.Enabled = Pair.Item2
        Next
    End Sub

    ' True when the fluid, every pipe and every junction are fully defined; ShowMessage names the
    ' first object that is not.
    Friend Function CheckAllDefined(Optional ByVal ShowMessage As Boolean = True) As Boolean
        Dim what As String = ""
        If Not Fluid_Mod.IsFluidAllDefined() Then what = "The fluid"
        For i As Integer = 1 To MaxPipeIndex
            If what = "" AndAlso Not PipeObj(i).IsPipeDefined(False) Then what = "Pipe P" & PipeObj(i).Number
        Next
        For i As Integer = 1 To MaxJctIndex
            If what = "" AndAlso JctObj(i).IsJctDefined(False, False) = 0 Then what = "Junction J" & JctObj(i).Number
        Next
        If what <> "" AndAlso ShowMessage Then Common_Mod.ShowMessage(what & " is not fully defined.", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return what = ""
    End Function

    ' The legs of a tee/wye as the drawing shows them: the two pipes that most nearly line up
    ' through the junction are the run (A and B, in their leg order), the third the branch (C).
    ' BranchLeg is the leg the branch was on, BranchToLeft 1 when the branch leaves to the left of
    ' the run from A to B, and Found 1 when the three pipes could be placed (0 otherwise, Pipes
    ' unchanged).
    Friend Sub DetermineAutoArrangement(ByVal JctIndex As Integer, ByRef Pipes() As Integer, ByRef BranchLeg As Integer, ByRef BranchToLeft As Integer, ByRef Found As Integer)
        Found = 0
        Dim c As PointF = JctObj(JctIndex).GoJunction.Center
        Dim d(3) As PointF
        For l As Integer = 1 To 3
            Dim p As Integer = PipeIndexFromTag(Math.Abs(Pipes(l)))
            If p = 0 Then Exit Sub
            Dim s As GoStroke = PipeObj(p).GoPipe.RealLink
            If s.PointsCount < 2 Then Exit Sub
            ' The pipe's point next to the junction: its second point when it starts here.
            Dim first As PointF = s.GetPoint(0), last As PointF = s.GetPoint(s.PointsCount - 1)
            Dim startsHere As Boolean = Dist(first, c) <= Dist(last, c)
            Dim q As PointF = If(startsHere, s.GetPoint(1), s.GetPoint(s.PointsCount - 2))
            Dim len As Double = Dist(q, c)
            If len = 0 Then Exit Sub
            d(l) = New PointF(CSng((q.X - c.X) / len), CSng((q.Y - c.Y) / len))
        Next
        ' The run is the pair whose directions are most nearly opposite.
        Dim best As Double = Double.MaxValue
        For b As Integer = 1 To 3
            Dim a1 As Integer = If(b = 1, 2, 1), a2 As Integer = If(b = 3, 2, 3)
            Dim dot As Double = d(a1).X * d(a2).X + d(a1).Y * d(a2).Y
            If dot < best Then best = dot : BranchLeg = b
        Next
        Dim ra As Integer = If(BranchLeg = 1, 2, 1), rb As Integer = If(BranchLeg = 3, 2, 3)
        ' Screen y grows downward, so a positive cross product of (A to B) and the branch is a left turn.
        Dim runX As Double = -d(ra).X, runY As Double = -d(ra).Y
        BranchToLeft = If(runX * d(BranchLeg).Y - runY * d(BranchLeg).X < 0, 1, 0)
        Dim orig() As Integer = CType(Pipes.Clone(), Integer())
        Pipes(1) = orig(ra) : Pipes(2) = orig(rb) : Pipes(3) = orig(BranchLeg)
        Found = 1
    End Sub
    Private Function Dist(ByVal a As PointF, ByVal b As PointF) As Double
        Return Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2)
    End Function

#End Region

End Module

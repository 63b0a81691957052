' Handles mouse presses and moves on the diagram workspace, branching on the current workspace
' mode and on which button is down. MouseDown stores the press point in StartPoint, sets FirstDrag
' and restarts the diagram transaction. It then either creates the object to be drawn (an
' annotation in GoCurrentAnnotation or a pipe in GoCurrentPipe) or updates the selection from what
' lies under the cursor. MouseMove reads those same fields to size the annotation, move the new
' pipe's last point or adjust an ongoing drag. Option Compare Text makes string comparisons here,
' such as the TypeName checks, case-insensitive.
Option Compare Text

Imports C1.Win.C1Ribbon
Imports Northwoods.Go

Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Form Activation & General"
    ''' <summary>
    ''' Runs on every button press over the diagram. Pan and prepaste modes leave early; the rest
    ''' splits into a left-button path driven by WorkspaceMode and a right-button path that prepares
    ''' the selection for a context action.
    ''' </summary>
    Friend Sub vw_MouseDown(eventSender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DiagramWS.MouseDown
        ' ISOPointIndex is reset on every press, before any of the early exits below.
        ISOPointIndex = -1
        ' In renumber wizard and screen capture modes a right press is ignored entirely.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Select Case WorkspaceMode
                Case workspaceModeEnum.workspaceModeRenumberWizard, workspaceModeEnum.workspaceModeScreenCap
                    Exit Sub

            End Select
        End If

        ' While pasting, a press only drops any selection whose first item is not the object being
        ' pasted, then stops.
        If WorkspaceMode = workspaceModeEnum.workspaceModePrepaste Then
            If DiagramWS.Selection.First Is WorkspacePrePasteObject Then
            Else
                DiagramWS.Selection.Clear()
            End If
            Exit Sub
        Else
            ' Aborting before starting means each press begins one fresh transaction, discarding
            ' whatever an earlier press left open, including one opened before an early exit
            ' below.
            DiagramWS.AbortTransaction()
            DiagramWS.StartTransaction()
            ' FirstDrag tells MouseMove to run its one-time port detaching on the first dragging
            ' move after this press.
            FirstDrag = True
            ' A middle press switches into pan mode and stops. If already panning, the flag is set
            ' instead, and the pan check below still ends the press.
            If e.Button() = Windows.Forms.MouseButtons.Middle And DisableMouseWheel = False Then 'dont SetWorkspaceMode if DisableMouseWheel=true, because Mouse could enable even while drawing a pipe
                If WorkspaceMode = workspaceModeEnum.workspaceModePan Then
                    PreventMiddleMouseUpRevertToSelectionMode = True
                Else
                    setWorkspaceMode(workspaceModeEnum.workspaceModePan)
                    Exit Sub
                End If
            End If
            ' Pan mode needs none of the work below, so the transaction just started is dropped
            ' again.
            If WorkspaceMode = workspaceModeEnum.workspaceModePan Then
                DiagramWS.AbortTransaction()
                Exit Sub
            End If
        End If

        ' StartPoint is in document coordinates; MouseMove measures drag direction, annotation
        ' size and Shift-constrained pipe ends from it.
        StartPoint = DiagramWS.LastInput.DocPoint
        ShowLockState = ShowLockStateEnum.Selected
        DiagramWS.Invalidate()
        ' Cleared so that only the branch below that creates or picks an object sets one of these
        ' for the following moves.
        GoCurrentPipe = Nothing
        GoCurrentAnnotation = Nothing
        GoCurrentJunction = Nothing
        Dim SelectionStartTag As Integer

        If e.Button() = Windows.Forms.MouseButtons.Left Then
            ' MouseDownPoint keeps the press in control coordinates, unlike StartPoint.
            MouseDownPoint = New PointF(e.Location.X, e.Location.Y)


            ' With at most one object selected, a 32 by 32 square centred on the press is scanned.
            ' Every pipe with a route point inside it has its link added to the list, once for
            ' each point inside. Example: a press at (200,300) scans from (184,284) to (216,316).
            If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                If DiagramWS.Selection.Count <= 1 Then
                    Dim r As New RectangleF(DiagramWS.LastInput.DocPoint.X - 16, DiagramWS.LastInput.DocPoint.Y - 16, 32, 32)
                    ' Up to 1000 objects whose bounds touch the square are gathered.
                    Dim GoObjList As GoCollection = DiagramWS.PickObjectsInRectangle(True, True, r, GoPickInRectangleStyle.AnyIntersectsBounds, Nothing, 1000)
                    For Each simpleObj As GoObject In GoObjList
                        If TypeOf simpleObj Is AFTView_Pipe Then
                            For intcounter As Integer = 0 To CType(CType(simpleObj, AFTView_Pipe).RealLink, Northwoods.Go.GoStroke).PointsCount - 1
                                If r.Contains(CType(CType(simpleObj, AFTView_Pipe).RealLink, Northwoods.Go.GoStroke).GetPoint(intcounter)) Then
                                    DiagramWS.AFTMouseDownAFTDiagramPipeRealLinks.Add(CType(simpleObj, AFTView_Pipe).RealLink)
                                End If
                            Next
                        End If
                    Next
                End If
            End If


            Select Case WorkspaceMode
                Case workspaceModeEnum.workspaceModeAnnotate
                    ' Selection is turned off so this drag sizes the annotation rather than
                    ' starting a rubber band.
                    DiagramWS.AllowSelect = False
                    GoCurrentAnnotation = New AFTView_Annotation
                    GoCurrentAnnotation.Position = New PointF(DiagramWS.LastInput.DocPoint.X, DiagramWS.LastInput.DocPoint.Y)
                    ' The annotation starts as 1 by 1 at the press; MouseMove sets its Location
                    ' and Size as the cursor moves.
                    GoCurrentAnnotation.Size = New SizeF(1, 1)
                    DiagramWS.Document.Add(GoCurrentAnnotation)
                    ' MoveAfter with Nothing places the annotation at the end of the links layer's
                    ' drawing order.
                    DiagramWS.Document.LinksLayer.MoveAfter(Nothing, GoCurrentAnnotation)
                    GoCurrentAnnotation.Line.SetInitialLineAlign()

                Case workspaceModeEnum.workspaceModeDrawSinglePipe, workspaceModeEnum.workspaceModeDrawMultiplePipe
                    ' When no pipe may be added, the pipe tool is unchecked and the mode returns
                    ' to None before anything is created.
                    If OKToAddNewPipe() = False Then
                        ToolboxPipe.Checked = False
                        WorkspaceMode = workspaceModeEnum.workspaceModeNone
                        Exit Sub
                    End If
                    SelectionStartTag = -1
                    ' FindAvailPipeNum, given -1, supplies the number shown on the new pipe.
                    NewTag = FindAvailPipeNum(SelectionStartTag)

                    ' The new pipe takes the slot after the current highest index. ReDim Preserve
                    ' grows PipeObj by one and keeps the earlier pipes, so PipeIndex and
                    ' MaxPipeIndex both name the new slot.
                    MaxPipeIndex += 1
                    PipeIndex = MaxPipeIndex

                    ReDim Preserve PipeObj(MaxPipeIndex)
                    PipeObj(PipeIndex) = New Pipe_Cls
                    PipeObj(PipeIndex).PipeIndex = MaxPipeIndex
                    PipeObj(PipeIndex).ScenarioName = ScenarioMgr.CurrentPathName
                    PipeObj(PipeIndex).Number = NewTag
                    ' Links the view pipe back to its data object, which later code reaches
                    ' through AFTPipe.
                    PipeObj(PipeIndex).GoPipe.AFTPipe = PipeObj(MaxPipeIndex)

                    DiagramWS.AllowSelect = False
                    GoCurrentPipe = PipeObj(MaxPipeIndex).GoPipe
                    DiagramWS.Document.Add(GoCurrentPipe)
                    ' MoveBefore with Nothing places the new pipe at the start of the links
                    ' layer's drawing order.
                    DiagramWS.Document.LinksLayer.MoveBefore(Nothing, GoCurrentPipe)
                    ' All points start at the press location, snapped to the grid when
                    ' GridSnapDrag is After and the press is not on a junction's icon (a pipe
                    ' drawn from a junction starts on it, wherever it stands). Line and Isometric
                    ' styles get two points and other styles get three. MouseMove moves only the
                    ' last point, so with three points the middle one stays at the start.
                    Dim newPoint As PointF = DiagramWS.LastInput.DocPoint
                    Dim newPoint2 As PointF = DiagramWS.LastInput.DocPoint
                    Dim newPoint3 As PointF = DiagramWS.LastInput.DocPoint
                    If DiagramWS.GridSnapDrag = GoViewSnapStyle.After AndAlso Not TypeOf DiagramWS.PickObject(True, True, newPoint, False) Is AFTDiagramImage Then
                        newPoint = DiagramWS.Grid.SnapPoint(newPoint, GoCurrentPipe, DiagramWS)
                        newPoint2 = DiagramWS.Grid.SnapPoint(newPoint2, GoCurrentPipe, DiagramWS)
                        newPoint3 = DiagramWS.Grid.SnapPoint(newPoint3, GoCurrentPipe, DiagramWS)
                    End If
                    CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(newPoint)
                    CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(newPoint2)
                    If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.line Then
                    ElseIf DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                    Else
                        CType(GoCurrentPipe.RealLink, GoStroke).AddPoint(newPoint3)
                    End If

                    ' In isometric style the pipe being drawn joins the same list that the
                    ' proximity scan above fills.
                    If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                        DiagramWS.AFTMouseDownAFTDiagramPipeRealLinks.Add(GoCurrentPipe.RealLink)
                    End If


                    ' The new pipe becomes the only selected object while it is drawn.
                    DiagramWS.Selection.Clear()
                    DiagramWS.Selection.Add(GoCurrentPipe)
                Case workspaceModeEnum.workspaceModeDrawMultipleJunctions
                    SelectionMoved = False
                Case workspaceModeEnum.workspaceModeNone
                    ' In selection mode the object under the press decides what the selection
                    ' becomes.
                    Dim findNode As GoObject = DiagramWS.PickObject(True, True, DiagramWS.LastInput.DocPoint, False)
                    If findNode Is Nothing Then
                        ' A press on empty space keeps the selection when Shift or Ctrl is held
                        ' and clears it otherwise.
                        If My.Computer.Keyboard.ShiftKeyDown = True Or My.Computer.Keyboard.CtrlKeyDown = True Then
                        Else
                            DiagramWS.Selection.Clear()
                        End If
                        UpdateSelectionCount(True, True)
                    Else
                        Dim findParent As GoObject = Nothing
                        Select Case True
                            ' For labels, pipe route lines and annotation lines, the owning parent
                            ' is what gets selected.
                            Case TypeOf findNode Is AFTDiagramLabel, TypeOf findNode Is AFTDiagramPipeRealLink, TypeOf findNode Is AFTDiagramAnnotationLine
                                findParent = findNode.Parent

                                If TypeOf findNode Is AFTDiagramLabel Then
                                    Dim NodeParent As AFTDiagramLabel = findNode
                                    Dim ActionObjectNum As Integer = -1
                                    Dim ActionObjType As UndoRedoMgr.actionObjTypeEnum
                                    ' A junction whose label is pressed is painted as selected and
                                    ' kept in TempJunctions; any exception here is swallowed.
                                    Try
                                        If TypeOf NodeParent.ParentObj Is AFTView_Junction Then
                                            CType(NodeParent.ParentObj, AFTView_Junction).AFTPaintSelected = True
                                            TempJunctions.Add(NodeParent.ParentObj)
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    ' The owner's type and number are recorded for undo. For a
                                    ' label owned by neither a junction nor a pipe, the number
                                    ' stays -1 and the type keeps its default value.
                                    If TypeOf NodeParent.ParentObj Is AFTView_Junction Then
                                        ActionObjType = UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct
                                        ActionObjectNum = CType(NodeParent.ParentObj, AFTView_Junction).AFTJunction.Number
                                    ElseIf TypeOf NodeParent.ParentObj Is AFTView_Pipe Then
                                        ActionObjType = UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe
                                        ActionObjectNum = CType(NodeParent.ParentObj, AFTView_Pipe).AFTPipe.Number
                                    End If
                                    SelectedObjs.BeginLabelMovement(ActionObjType, ActionObjectNum, NodeParent.Location)
                                End If

                            Case TypeOf findNode Is AFTDiagramImage, TypeOf findNode Is AFTView_Annotation, TypeOf findNode Is AFTView_Pipe
                                findParent = findNode
                            Case TypeOf findNode Is AFTView_Junction

                                ' A junction is selected through its Image, not through the
                                ' junction object itself.
                                findParent = CType(findNode, AFTView_Junction).Image
                            ' A temporary port starts a pipe vertex move and a plain rectangle
                            ' starts an annotation resize. Both leave findParent as Nothing.
                            Case TypeName(findNode) = "GoTemporaryPort"
                                SelectedObjs.PipeVertexBeginMove()
                            Case TypeName(findNode) = "GoRectangle"
                                SelectedObjs.AnnotationBeginResize()


                            ' Any other object is treated like empty space, and findParent stays
                            ' Nothing.
                            Case Else
                                If My.Computer.Keyboard.ShiftKeyDown = True Or My.Computer.Keyboard.CtrlKeyDown = True Then
                                Else
                                    DiagramWS.Selection.Clear()
                                End If
                                UpdateSelectionCount(True, True)
                                findNode.InvalidateViews()
                        End Select

                        ' The vertex move or resize just begun relies on the current selection, so
                        ' it is left untouched.
                        If TypeName(findNode) = "GoTemporaryPort" OrElse TypeName(findNode) = "GoRectangle" Then
                            'keep selection while a vertex move or resize is under way
                        ElseIf DiagramWS.Selection.Contains(findParent) Then
                            ' Shift or Ctrl on an already selected object removes it. Without them
                            ' the selection stays, so the press can start dragging everything
                            ' selected.
                            If My.Computer.Keyboard.ShiftKeyDown = True Or My.Computer.Keyboard.CtrlKeyDown = True Then
                                'deselect item
                                DiagramWS.Selection.Remove(findParent)
                            Else
                                'dont clear selection because user is probably trying to drag
                            End If
                        Else
                            ' An unselected object is added, replacing the selection unless Shift
                            ' or Ctrl is held.
                            If My.Computer.Keyboard.ShiftKeyDown = True Or My.Computer.Keyboard.CtrlKeyDown = True Then
                            Else
                                DiagramWS.Selection.Clear()
                            End If
                            ShowLockState = ShowLockStateEnum.Selected
                            DiagramWS.Selection.Add(findParent)
                            UpdateSelectionCount(True, True)
                            ' If nothing ended up selected and pages are shown with a manually
                            ' sized print area, a press inside that area selects its sizer so its
                            ' corners can be dragged.
                            If DiagramWS.Selection.Count = 0 Then
                                If DiagramWS.AFTPageConfiguration.ShowPages And DiagramWS.PrintAreaSizer.AutoSize = False Then
                                    'Grab print area corners
                                    If DiagramWS.PrintAreaSizer.Bounds.Contains(DiagramWS.LastInput.DocPoint) Then
                                        DiagramWS.Selection.Add(DiagramWS.PrintAreaSizer)
                                    End If
                                End If
                            End If
                            Try
                                ' The junction owning a pressed label is repainted; errors are
                                ' ignored.
                                If TypeOf findNode Is AFTDiagramLabel Then
                                    If TypeOf CType(findNode, AFTDiagramLabel).ParentObj Is AFTView_Junction Then
                                        CType(CType(findNode, AFTDiagramLabel).ParentObj, AFTView_Junction).InvalidateViews()
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        ' Moving is allowed only when the diagram reports the current selection as
                        ' movable.
                        DiagramWS.AllowMove = DiagramWS.AFTSelectionMovable
                    End If
                Case workspaceModeEnum.workspaceModeRenumberWizard

            End Select
        ElseIf e.Button() = Windows.Forms.MouseButtons.Right Then


            ' The timer is stopped at once when nothing is hit, the mode is not None, or a label
            ' is hit. It keeps running only for a right press on some other object in selection
            ' mode.
            TimerRightMouseDown.Start()

            Dim node As GoObject = DiagramWS.PickObject(True, True, DiagramWS.LastInput.DocPoint, False)
            ' Or evaluates both sides; either condition alone stops the timer.
            If node Is Nothing Or WorkspaceMode <> workspaceModeEnum.workspaceModeNone Then
                TimerRightMouseDown.Stop()
                ToolTipPropertiesShown = True  'so WorkspaceContextMenu_Closing event will decide to deselect the object
            Else
                If TypeOf node Is AFTDiagramLabel Then

                    TimerRightMouseDown.Stop()
                    ToolTipPropertiesShown = True  'so WorkspaceContextMenu_Closing event will decide to deselect the object
                    ' For a label, its context menu is requested directly. Processing then
                    ' continues below with the label's parent.
                    node.GetContextMenuStrip(DiagramWS)


                ElseIf TypeOf node.Parent Is AFTView_Junction Then
                    ' The owning junction or pipe is remembered in the current-object fields that
                    ' this press cleared earlier.
                    GoCurrentJunction = CType(node.Parent, AFTView_Junction)
                ElseIf TypeOf node.Parent Is AFTView_Pipe Then
                    GoCurrentPipe = CType(node.Parent, AFTView_Pipe)
                ElseIf TypeOf node Is Northwoods.Go.GoEllipse Then

                End If

                Dim findParent As GoObject
                findParent = node.Parent
                ' An object with no parent skips straight to the selection snapshot.
                If findParent Is Nothing Then
                    GoTo donerightmousedown
                End If

                ' For a pipe or junction owner, the selection is replaced by that owner unless the
                ' pressed node itself is already selected. A right press on an unselected item
                ' thus acts on that item alone.
                If TypeOf findParent Is AFTView_Pipe Or TypeOf findParent Is AFTView_Junction Or TypeOf findParent Is AFTView_Pipe Then
                    If DiagramWS.Selection.Contains(node) Then
                    Else
                        DiagramWS.Selection.Clear()
                        DiagramWS.Selection.Add(findParent)
                        UpdateSelectionCount(True, True)
                        GoTo donerightmousedown
                    End If
                Else
                    GoTo donerightmousedown
                End If

            End If

donerightmousedown:
            ' selArray keeps a copy of the selection as it stands after the right press, on every
            ' path through this branch.
            selArray = DiagramWS.Selection.CopyArray

        End If
    End Sub


    ''' <summary>
    ''' Runs on every cursor move over the diagram, with or without a button held. The pipe and
    ''' annotation branches depend on the objects and StartPoint set by the last MouseDown.
    ''' </summary>
    Friend Sub vw_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramWS.MouseMove
        ' In junction-placing mode each move only clears the selection and resets the cursor.
        If WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultipleJunctions Then
            DiagramWS.Selection.Clear()
            setcursor(False)
            Exit Sub
        End If
        Dim docLoc As PointF = DiagramWS.LastInput.DocPoint
        Dim DocX As Single = docLoc.X
        Dim DocY As Single = docLoc.Y

        ' The drag cursor is shown only while the left button is held.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            setcursor(True)
        Else
            setcursor(False)
        End If
        ' Prepaste and pan modes are handled as at the press, leaving before any drag logic.
        If WorkspaceMode = workspaceModeEnum.workspaceModePrepaste Then
            If DiagramWS.Selection.First Is WorkspacePrePasteObject Then
            Else
                DiagramWS.Selection.Clear()
            End If
            Exit Sub
        Else
            If WorkspaceMode = workspaceModeEnum.workspaceModePan Then
                Exit Sub
            End If
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A rubber band draws its own box, so nothing is done here.
            If TypeOf DiagramWS.Tool Is GoToolRubberBanding Then
            ElseIf TypeOf DiagramWS.Tool Is GoToolDragging Then
                'from a click on a pipe route, you might try to drag out a point. Or from a click on a pipe label, you might try to reposition the label.
                'in either case, if you are clicking on a junction or pipe, dont update that some other junction or pipe
                If FirstDrag Then
                    ' On the first dragging move after a press, each selected pipe is detached
                    ' from any end junction that is not also selected. A pipe dragged alone pulls
                    ' free, while one moved together with both its junctions stays connected.
                    For Each currObj As GoObject In DiagramWS.Selection
                        If TypeOf currObj Is AFTView_Pipe Then
                            Dim thisPipe As AFTView_Pipe = CType(currObj, AFTView_Pipe)
                            If DiagramWS.Selection.Contains(CType(thisPipe.FromNode, GoObject)) = True Then
                            Else
                                thisPipe.FromPort = Nothing
                            End If
                            If DiagramWS.Selection.Contains(CType(thisPipe.ToNode, GoObject)) = True Then
                            Else
                                thisPipe.ToPort = Nothing
                            End If
                        End If
                    Next

                    ' With Ctrl held at that first move, each selected junction (selected through
                    ' its image, whose Parent is the junction) drops all its pipes.
                    ' DestinationLinks lose their from end and SourceLinks their to end, so the
                    ' junction moves without them.
                    If My.Computer.Keyboard.CtrlKeyDown Then
                        For Each currObj As GoObject In DiagramWS.Selection
                            If TypeOf currObj Is AFTView_Junction Or TypeOf currObj Is AFTDiagramImage Then
                                Dim thisSimJunc As AFTView_Junction
                                If TypeOf currObj Is AFTDiagramImage Then
                                    thisSimJunc = CType(CType(currObj, AFTDiagramImage).Parent, AFTView_Junction)
                                Else
                                    thisSimJunc = CType(currObj, AFTView_Junction)
                                End If
                                For Each prevLink As GoObject In thisSimJunc.DestinationLinks
                                    Dim thisPipe As AFTView_Pipe = CType(prevLink, AFTView_Pipe)
                                    thisSimJunc.Port.RemoveLink(thisPipe)
                                    thisPipe.FromPort = Nothing
                                Next

                                For Each prevLink As GoObject In thisSimJunc.SourceLinks
                                    Dim thisPipe As AFTView_Pipe = CType(prevLink, AFTView_Pipe)
                                    thisSimJunc.Port.RemoveLink(thisPipe)
                                    thisPipe.ToPort = Nothing
                                Next
                            End If
                        Next
                    End If
                End If
                ' Cleared after the first move, so the detaching above runs once per drag.
                FirstDrag = False

                ' Pipe colouring points are rebuilt on every drag move, but only when the current
                ' colour map layer id is positive, is known, and marks an animation layer.
                Dim colormaplayerid As Integer = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID()
                If colormaplayerid > 0 AndAlso
                    ColorMapInfoByLayer.ContainsKey(colormaplayerid) = True AndAlso
                    ColorMapInfoByLayer(colormaplayerid).IsAnimLayer = True Then
                    GeneratePointsForPipeColoring()
                End If

            Else
                ' For tools other than rubber band and dragging, the view is simply repainted.
                DiagramWS.Invalidate()
            End If
            ' Drag direction picks the rubber-band rule. Rightward selects only wholly contained
            ' objects; leftward or straight up or down selects anything touching and draws in XOR
            ' mode. Example: press at x=100, cursor at x=150 gives contained; x=80 or x=100 gives
            ' intersects.
            If StartPoint.X < DiagramWS.LastInput.DocPoint.X Then
                DiagramWS.SelectInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyContained
                DiagramWS.DrawsXorMode = False
            Else
                DiagramWS.SelectInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyIntersectsBounds
                DiagramWS.DrawsXorMode = True
            End If

            Select Case WorkspaceMode
                Case workspaceModeEnum.workspaceModeAnnotate
                    'need to set Location and Size simultaneously
                    If DocX < StartPoint.X And DocY < StartPoint.Y Then 'dragging west and north
                        ' Location is the top-left corner, taken from whichever of press and
                        ' cursor is smaller on each axis, and Size is the absolute distance.
                        ' Example: press (100,100), cursor (60,130) takes the west branch, giving
                        ' location (60,100) and size (40,30). Location passes through Point, so
                        ' its coordinates are whole numbers.
                        GoCurrentAnnotation.Location = New Point(DocX, DocY)
                    ElseIf DocX < StartPoint.X Then 'dragging west
                        GoCurrentAnnotation.Location = New Point(DocX, StartPoint.Y)
                    ElseIf DocY < StartPoint.Y Then 'dragging north
                        GoCurrentAnnotation.Location = New Point(StartPoint.X, DocY)
                    Else
                        GoCurrentAnnotation.Location = New Point(StartPoint.X, StartPoint.Y)
                    End If
                    ' With Shift the annotation is square, using the horizontal distance for both
                    ' sides; the cursor above gives 40 by 40.
                    If My.Computer.Keyboard.ShiftKeyDown Then
                        'set width=height
                        GoCurrentAnnotation.Size = New SizeF(Math.Abs(StartPoint.X - DocX), Math.Abs(StartPoint.X - DocX))
                    Else
                        GoCurrentAnnotation.Size = New SizeF(Math.Abs(StartPoint.X - DocX), Math.Abs(StartPoint.Y - DocY))
                    End If
                Case workspaceModeEnum.workspaceModeDrawSinglePipe, workspaceModeEnum.workspaceModeDrawMultiplePipe
                    Dim newPoint As PointF = DiagramWS.LastInput.DocPoint
                    ' Shift constrains the end only in line style; other non-isometric styles are
                    ' unchanged. Example: start (100,100) and cursor (130,160): 30 is less than
                    ' 60, so the end goes vertical to (100,160); cursor (160,130) gives (160,100).
                    ' StartPoint is the unsnapped press point.
                    If My.Computer.Keyboard.ShiftKeyDown And DiagramWS.AFTPipeDrawStyle <> AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                        If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.line Then
                            'vertical or horizontal
                            If Math.Abs(newPoint.X - StartPoint.X) < Math.Abs(newPoint.Y - StartPoint.Y) Then
                                'vertical
                                newPoint.X = StartPoint.X
                            Else
                                newPoint.Y = StartPoint.Y
                            End If
                        End If
                    End If
                    ' As at the press, an end over a junction's icon stays on it.
                    If DiagramWS.GridSnapDrag = GoViewSnapStyle.After AndAlso Not TypeOf DiagramWS.PickObject(True, True, newPoint, False) Is AFTDiagramImage Then
                        newPoint = DiagramWS.Grid.SnapPoint(newPoint, GoCurrentPipe, DiagramWS)
                    End If
                    ' Only the last route point follows the cursor; earlier points stay where the
                    ' press placed them, and UpdateRoute refreshes the drawn route.
                    CType(GoCurrentPipe.RealLink, GoStroke).SetPoint(CType(GoCurrentPipe.RealLink, GoStroke).PointsCount - 1, newPoint)
                    GoCurrentPipe.UpdateRoute()

                Case workspaceModeEnum.workspaceModeNone
                    ShowLockState = ShowLockStateEnum.Selected
                    ' Special handling applies only when exactly one label is selected.
                    If DiagramWS.Selection.Count = 1 Then
                        Dim SelectEnum As GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator
                        SelectEnum.MoveNext()
                        If TypeOf SelectEnum.Current Is AFTDiagramLabel Then
                            ' When UseShiftForLabelDrags is -1, a label moves only with Shift
                            ' held. With Shift its owner's WSLabelDefaultLocation is cleared;
                            ' without Shift the selection is dropped so the label is not dragged.
                            ' Under any other setting every drag of the label clears the flag.
                            If WorkspacePref.UseShiftForLabelDrags = -1 Then
                                If My.Computer.Keyboard.ShiftKeyDown Then
                                    If TypeOf CType(SelectEnum.Current, AFTDiagramLabel).ParentObj Is AFTView_Junction Then
                                        CType(CType(SelectEnum.Current, AFTDiagramLabel).ParentObj, AFTView_Junction).AFTJunction.WSLabelDefaultLocation = False
                                    ElseIf TypeOf CType(SelectEnum.Current, AFTDiagramLabel).ParentObj Is AFTView_Pipe Then
                                        CType(CType(SelectEnum.Current, AFTDiagramLabel).ParentObj, AFTView_Pipe).AFTPipe.WSLabelDefaultLocation = False
                                    End If
                                Else
                                    DiagramWS.Selection.Clear()
                                End If
                            Else
                                'shift key enabled to allow SNAP on label movement.
                                If TypeOf CType(SelectEnum.Current, AFTDiagramLabel).ParentObj Is AFTView_Junction Then
                                    CType(CType(SelectEnum.Current, AFTDiagramLabel).ParentObj, AFTView_Junction).AFTJunction.WSLabelDefaultLocation = False
                                ElseIf TypeOf CType(SelectEnum.Current, AFTDiagramLabel).ParentObj Is AFTView_Pipe Then
                                    CType(CType(SelectEnum.Current, AFTDiagramLabel).ParentObj, AFTView_Pipe).AFTPipe.WSLabelDefaultLocation = False
                                End If
                            End If
                        End If
                    End If

                Case workspaceModeEnum.workspaceModeRenumberWizard  'rubberband select, say of a line to be renumbered
                    'do nothing
            End Select
        Else
        End If

        ' The magnifier follows the cursor on every move that gets this far, whatever button is
        ' held; the early exits above skip it.
        If FormMagnifier Is Nothing Then Exit Sub
        If FormMagnifier.MagnifierVisible Then
            FormMagnifier.MagnifierShow(DiagramWS, docLoc, e.Location)
        End If
    End Sub    'MouseMove
#End Region

End Class

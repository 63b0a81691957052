' Handles mouse release on the workspace diagram and keeps the diagram's selection and the global
' junction, pipe and annotation arrays in step. The mouse-up handler first finishes any drag: it
' stores the new locations, records undo, snaps to the grid and runs the change effects. It then
' acts on the click according to WorkspaceMode: it can create an annotation, finish a pipe, place
' a junction, trim a rubber-band selection, or restore the saved selection and show the
' right-click popup. SelectionWorkspaceUpdate copies the arrays' Selected flags into a view, and
' SelectionArraysUpdate copies a view's selection back into those flags. Both also update the
' lock-state display. The routines share form-level state such as WorkspaceMode, SelectionMoved,
' selArray and HoldWorkspaceState.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports Northwoods.Go
Imports DevExpress.XtraBars.Ribbon


Partial Friend Class Workspace_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs on every mouse release over DiagramWS. Prepaste mode and the middle button leave early.
    ''' Otherwise a completed drag is committed first, then modifier keys and pan mode can end the
    ''' handler. After that, the left button dispatches on WorkspaceMode and the right button shows
    ''' the context menu. On the normal path the handler ends by resetting each pipe's preferred
    ''' snap point and aborting any transaction still open.
    ''' </summary>
    Friend Sub vw_MouseUp(ByVal eventSender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DiagramWS.MouseUp
        Dim JunctionIndex As Integer
        Dim Junct As JunctionCommon
        Dim Pipe As Pipe_Cls
        ' Per-press state is reset here, before any of the early exits below, so the ISO point
        ' index and the collected real-link list never carry over to the next press.
        ISOPointIndex = -1

        DiagramWS.AFTMouseDownAFTDiagramPipeRealLinks.Clear()

        Dim OkDocInvalid As Boolean = True
        Dim MoveChangeFlag As Boolean = False
        Dim GoText As GoAFTText
        Dim GoAnnotation As Annotation
        Dim GoLegend As GoAFTLegend

        ' In prepaste mode only the object being pasted may stay selected. Anything else picked up
        ' by the click is dropped, and the rest of the handler is skipped.
        If WorkspaceMode = WorkspaceModeEnum.workspaceModePrepaste Then
            If DiagramWS.Selection.First Is WorkspacePrePasteObject Then
            Else
                DiagramWS.Selection.Clear()
            End If
            Exit Sub
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            ' The flag suppresses the revert to no mode for a single release only, because it is
            ' cleared on every middle-button release whether or not it was set.
            If PreventMiddleMouseUpRevertToSelectionMode = False Then
                setWorkspaceMode(WorkspaceModeEnum.workspaceModeNone)
            End If
            PreventMiddleMouseUpRevertToSelectionMode = False
            Exit Sub
        End If


        ' Clears the highlight on the temporary junctions. Any exception from the loop is
        ' swallowed so the rest of the release handling still runs.
        Try
            For Each TempJct In TempJunctions
                TempJct.AFTPaintSelected = False
            Next
        Catch ex As Exception
        End Try

        FirstDrag = False

        If SelectionMoved Then

            SuppressClearOutput = True
            ' Clearing this flag stops the workspaceModeNone branch further down from running
            ' CheckSelection after a move.
            OkDocInvalid = False
            WorkspaceComparer.BuildDiagramRepresentation(False)

            SelectionMoved = False
            ' A lone label drag ends as a label movement. It skips the per-object location
            ' bookkeeping and the undo recording in the Else branch.
            If DiagramWS.Selection.Count = 1 And TypeOf DiagramWS.Selection.First Is AFTDiagramLabel Then
                SelectedObjs.EndLabelMovement(DirectCast(DiagramWS.Selection.First, AFTDiagramLabel).Location)
            Else

                Dim ContainsAnnotationLine As Boolean = False
                ' Title, legends and the animation scale and timestep annotations only store their
                ' new positions in the layer settings. The scale annotation writes the same
                ' ColorMapLegendLocation as the color-map legend. The first other object calls
                ' ModelChangeEffect with -1 once and ends the scan.
                For Each obj In DiagramWS.Selection
                    If TypeOf obj Is AFTView_Annotation _
                        Or TypeOf obj Is AFTDiagramAnnotationLine Then
                        ContainsAnnotationLine = True
                    ElseIf TypeOf obj Is GoAFTText Then
                        GlobalLayerSettings.TitleLocation = obj.Location
                    ElseIf TypeOf obj Is GoAFTLegend Then
                        If obj Is LBL_Legend Then
                            GlobalLayerSettings.LegendLocation = obj.Location
                        ElseIf obj Is LBL_ColorMapLegend Then
                            GlobalLayerSettings.ColorMapLegendLocation = obj.Location
                        End If
                    ElseIf TypeOf obj Is AFTAnimationScaleAnnotation Then
                        GlobalLayerSettings.ColorMapLegendLocation = obj.Location
                    ElseIf TypeOf obj Is AFTAnimationTimestepAnnotation Then
                        GlobalLayerSettings.AnimationTimeLabelLocation = obj.Location
                    Else

                        ModelChangeEffect(-1, True, MoveChangeFlag)
                        Exit For
                    End If
                Next

                ' When no model object is selected, the drag counts as either an annotation line
                ' resize or a pipe vertex move, depending on what the scan found. Otherwise a
                ' workspace movement undo set is recorded. SuppressWorkspaceUndo skips the
                ' recording once and is then cleared.
                If Not SelectedObjs.SuppressWorkspaceUndo Then
                    If Not SelectedObjs.AnySelected() Then
                        If ContainsAnnotationLine Then
                            SelectedObjs.AnnotationEndResize()
                        Else
                            SelectedObjs.PipeVertexEndMove()
                        End If
                    Else
                        SelectedObjs.SelectionMoved(UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcMovement, True, False)
                    End If
                Else
                    SelectedObjs.SuppressWorkspaceUndo = False
                End If
            End If

            ' If ModelChangeEffect set MoveChangeFlag, the whole move is rolled back through the
            ' diagram's undo and nothing after this point runs.
            If MoveChangeFlag = True Then
                DiagramWS.Undo()
                Exit Sub
            End If


            Dim tmpIndex As Integer

            ' The selection is walked by count with a manual enumerator. A selected
            ' AFTDiagramImage is the picture inside a junction view, so its Parent supplies the
            ' junction to snap and the junction index.
            Dim enumGO As GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator
            For tmpIndex = 0 To DiagramWS.Selection.Count - 1

                enumGO.MoveNext()

                Select Case True
                    Case TypeOf enumGO.Current Is AFTDiagramImage

                        ' With snap-to-grid on, the junction is first moved off any junction it
                        ' landed on and then snapped. The junction change effect runs whether or
                        ' not snapping happened.
                        If ComponentData.WorkspacePref.SnapToGrid Then

                            MoveJunctionOffAJunction(enumGO.Current.Parent(), DiagramWS, False)

                            CType(enumGO.Current.Parent, AFTView_Junction).AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                        End If

                        Dim tmpJct As JunctionCommon = CType(enumGO.Current.Parent, AFTView_Junction).AFTJunction
                        JctChangeEffect(tmpJct.JctIndex, False)

                    Case TypeOf enumGO.Current Is AFTView_Junction

                        If ComponentData.WorkspacePref.SnapToGrid Then

                            MoveJunctionOffAJunction(enumGO.Current, DiagramWS, False)

                            CType(enumGO.Current, AFTView_Junction).AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                        End If

                        Dim tmpJct As JunctionCommon = CType(enumGO.Current, AFTView_Junction).AFTJunction
                        JctChangeEffect(tmpJct.JctIndex, False)

                    ' Moved pipes only need their change effect. They are not snapped here.
                    Case TypeOf enumGO.Current Is AFTView_Pipe
                        Dim GoPipe As AFTView_Pipe = enumGO.Current
                        PipeChangeEffect(GoPipe.AFTPipe.PipeIndex, False)
                End Select

            Next



            ' A second, model-wide ModelChangeEffect and a status update follow any move unless
            ' the first selected item is a label.
            If DiagramWS.Selection.Count > 0 Then
                If TypeOf DiagramWS.Selection.First Is AFTDiagramLabel Then
                Else
                    SetModelStatus(False, False, True)
                    ModelChangeEffect(-1, False, False)
                End If
            End If

            Call UpdateSelectionCount(True, True)

            ' The last edit is marked as a diagram edit, and CheckForClearOutput is then asked
            ' about one action on the workspace undo list.
            UndoFlag = editEnum.EditGO
            CheckForClearOutput(UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace, 1, UndoRedoMgr.actionListEnum.actionListUndo)
        End If

        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            DiagramWS.AbortTransaction()
        Else
            Call setcursor(False)
            ' Outside pipe drawing, a release with Ctrl held, or with Shift held outside annotate
            ' mode, only resets the mode and refreshes the selection count. The mode becomes
            ' multi-pipe drawing when HoldWorkspaceState is set and none otherwise. The handler
            ' then ends without the mode dispatch.
            If WorkspaceMode <> WorkspaceModeEnum.workspaceModeDrawMultiplePipe And WorkspaceMode <> WorkspaceModeEnum.workspaceModeDrawSinglePipe Then
                If (My.Computer.Keyboard.CtrlKeyDown) Or (My.Computer.Keyboard.ShiftKeyDown And WorkspaceMode <> WorkspaceModeEnum.workspaceModeAnnotate) Then
                    If HoldWorkspaceState Then
                        WorkspaceMode = WorkspaceModeEnum.workspaceModeDrawMultiplePipe
                    Else
                        WorkspaceMode = WorkspaceModeEnum.workspaceModeNone
                    End If
                    UpdateSelectionCount(True, True)

                    TimerRightMouseDown.Stop()
                    globalToolTip.Hide()

                    DiagramWS.AbortTransaction()
                    Exit Sub

                End If
            End If
            If WorkspaceMode = WorkspaceModeEnum.workspaceModePan Then
                DiagramWS.AbortTransaction()
                Exit Sub

            End If

            ShowLockState = ShowLockStateEnum.None

            ' If moving was switched off, it is switched back on, and an emptied selection is
            ' refilled from the diagram's last selection.
            If Not DiagramWS.AllowMove Then
                DiagramWS.AllowMove = True

                If DiagramWS.Selection.Count = 0 Then
                    DiagramWS.Selection.AddRange(DiagramWS.AFTLastSelection)
                End If
            End If

            Dim currentLayerID As Integer

            currentLayerID = FORMMDI.WorkspaceLayers.CurrentColorMapLayerID

            ' AndAlso short-circuits, so the dictionary is only indexed after ContainsKey
            ' succeeds. Pipe coloring points are regenerated on every release while an animation
            ' color-map layer is current.
            If currentLayerID > 0 AndAlso ColorMapInfoByLayer.ContainsKey(currentLayerID) AndAlso ColorMapInfoByLayer(currentLayerID).IsAnimLayer Then
                GeneratePointsForPipeColoring()
            End If

            DiagramWS.Invalidate()

            TimerRightMouseDown.Stop()

            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                '********************************************************************
                ' LEFT CLICK
                '********************************************************************

                Select Case WorkspaceMode
                    Case WorkspaceModeEnum.workspaceModeAnnotate
                        ' The annotation is created from GoCurrentAnnotation and its leader line
                        ' is added to the document. The line's first point starts 50 units below
                        ' the annotation, for example Location.X 100 and Bottom 80 give the point
                        ' (100,130).
                        GoAnnotation = AnnotationMgr.CreateNew(GoCurrentAnnotation)
                        DiagramWS.Document.Add(GoCurrentAnnotation.Line)

                        GoCurrentAnnotation.Line.SetPoint(0, New Point(GoCurrentAnnotation.Location.X, GoCurrentAnnotation.Bottom + 50))


                        LayerAddOrRemoveItems(False, -1)

                        ' Set the border shape
                        Select Case ToolboxAnnotation.Tag.ToString
                            Case "Text Annotation", "Rectangle"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Rectangle
                            Case "Ellipse"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Ellipse
                            Case "Rounded Rectangle"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.RoundedRectangle
                            Case "Diamond"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Diamond
                            Case "Hexagon"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Hexagon
                            Case "Line"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Line

                                GoCurrentAnnotation.Line.Visible = True
                                GoCurrentAnnotation.Line.SetPoint(0, New Point(e.Location.X, e.Location.Y))
                                GoCurrentAnnotation.Line.SetPoint(1, New Point(MouseDownPoint.X, MouseDownPoint.Y))
                            Case "Octagon"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Octagon
                            Case "Pentagon"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Pentagon
                            Case "Cloud"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Cloud
                            Case "Triangle"
                                GoCurrentAnnotation.BorderShape = Annotation.AnnotationShapeEnum.Triangle
                        End Select

                        ' Defaults are applied after the shape is chosen, so the Line check below
                        ' sees the final shape. The annotation is then either selected for the
                        ' properties tab or opened in the editor dialog.
                        GoAnnotation = AnnotationMgr.SetDefaults(GoAnnotation, True)

                        If GoAnnotation.Shape = Annotation.AnnotationShapeEnum.Line Then
                            GoAnnotation.LineShow = True
                        End If

                        Call LoadAnnotationForm(GoAnnotation, False)


                    ' Finishing a pipe: isometric drawing snaps it to the grid first, then its
                    ' change effect and label are updated and the selection is cleared.
                    ' ModelChangeEffect can set ChangeFlag. A vetoed pipe, or one shorter than the
                    ' minimum segment length, is deleted. Otherwise a workspace-add undo action is
                    ' recorded and the set is finalized.
                    Case WorkspaceModeEnum.workspaceModeDrawSinglePipe, WorkspaceModeEnum.workspaceModeDrawMultiplePipe

                        If DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric Then
                            GoCurrentPipe.AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                        End If

                        PipeChangeEffect(GoCurrentPipe.AFTPipe.PipeIndex, True)

                        GoCurrentPipe.AFTPipe.UpdateLabel(True)
                        UpdateObjectLabel(GoCurrentPipe)

                        DiagramWS.Selection.Clear()

                        Dim ChangeFlag As Boolean = False

                        ModelChangeEffect(-1, True, ChangeFlag)

                        ' If the pipe was drawn with length < PIPESEGMENTMINIMUMLENGTH
                        ' (for example, clicked twice, delete it (chnage mode not needed (AR807))

                        If PipeSegmentTooSmall(PipeIndex) Or (ChangeFlag = True) Then

                            Call SwitchAndDelPipe(PipeIndex, 0, True)

                        Else
                            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypePipe, PipeObj(GoCurrentPipe.AFTPipe.PipeIndex).Number, UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcAdd)

                            UndoRedoManager.FinalizeUndoSet(False)
                        End If

                        ' UndoFlag is reset here because the pipe's undo bookkeeping was already
                        ' done in the branch above.
                        UndoFlag = editEnum.EditNone


                    Case WorkspaceModeEnum.workspaceModeDrawMultipleJunctions
                        ' create a new junction

                        Dim DoSuppressInfo As Boolean = False
                        Dim AbortClear As Boolean = True
                        Dim ClearWorkspaceForm As Boolean = True
                        Dim ClearCancelled As Boolean = False
                        Dim ClearAll As Boolean = True

                        ' Placing a junction first clears the output windows. If the user cancels
                        ' that clear, the mode returns to none and no junction is added.
                        ClearOutputWindows(DoSuppressInfo, AbortClear, ClearWorkspaceForm, ClearCancelled, ClearAll)

                        If ClearCancelled Then
                            WorkspaceMode = WorkspaceModeEnum.workspaceModeNone
                            Exit Sub
                        End If

                        ' The junction is dropped at the last input document point inside a
                        ' transaction named "Insert Junction", so the insert forms one diagram
                        ' edit.
                        DiagramWS.StartTransaction()

                        Dim DownX As Single
                        Dim DownY As Single

                        JunctionDragEnd(currentMultiJct, DiagramWS.LastInput.DocPoint.X, DiagramWS.LastInput.DocPoint.Y, CtrlKeyDownEnum.None, False, Nothing, "")

                        DiagramWS.FinishTransaction("Insert Junction")

                    Case WorkspaceModeEnum.workspaceModeNone

                        ' In no mode, a release that did not finish a move sends the selection
                        ' through CheckSelection to trim pipes outside the drag rectangle.
                        If OkDocInvalid = True Then
                            CheckSelection()
                            OkDocInvalid = False
                        End If

                    Case WorkspaceModeEnum.workspaceModeRenumberWizard

                End Select

                ' When a release leaves a single label selected, the owning pipe or junction gets
                ' its change effect and the label is deselected. Labels therefore do not remain
                ' the workspace selection.
                If DiagramWS.Selection.Count = 1 Then
                    Dim gocoll As GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator()
                    gocoll.MoveNext()

                    If TypeOf gocoll.Current Is AFTDiagramLabel Then

                        If TypeOf gocoll.Current.Parent Is AFTView_Pipe Then
                            PipeChangeEffect(DirectCast(gocoll.Current.Parent, AFTView_Pipe).AFTPipe.PipeIndex, True)

                        ElseIf TypeOf gocoll.Current.Parent Is AFTView_Junction Then
                            Dim jct As JunctionCommon = DirectCast(gocoll.Current.Parent, AFTView_Junction).AFTJunction
                            JctChangeEffect(jct.JctIndex, True)

                        End If
                        DiagramWS.Selection.Clear()
                        DiagramWS.Refresh()
                    End If

                End If

                DiagramWS.AllowSelect = True
                UpdateSelectionCount(True, True)


                ' The mode drops back to none after a left click unless HoldWorkspaceState keeps
                ' the current tool active.
                If HoldWorkspaceState Then
                Else
                    WorkspaceMode = WorkspaceModeEnum.workspaceModeNone
                End If

            Else
                '********************************************************************
                ' RIGHT CLICK
                '********************************************************************
                DiagramWS.Selection.Clear()
                ' A right release rebuilds the selection from selArray. When selArray is Nothing,
                ' the selection stays empty.
                If selArray Is Nothing Then
                Else
                    For Each itm In selArray
                        DiagramWS.Selection.Add(itm)
                    Next

                End If

                UpdateSelectionCount(True, True)

                If WorkspaceMode = WorkspaceModeEnum.workspaceModeNone Then
                    ' In no mode, the first right release after a properties tooltip only hides
                    ' that tooltip. A later right release refreshes the menus and shows the popup
                    ' at the cursor. Other modes just hide the tooltip.
                    If ToolTipPropertiesShown Then
                        globalToolTip.Hide()
                        ToolTipPropertiesShown = False
                    Else
                        ChangeMenus(1)

                        FORMMenus.ts_Popupsi.ShowPopup(System.Windows.Forms.Cursor.Position)
                    End If
                Else
                    globalToolTip.Hide()
                    ToolTipPropertiesShown = False
                End If

            End If
            ' Every pipe's RealLink must be an AFTDiagramPipeRealLink. Its preferred snap
            ' point is reset to -1 after each release.
            For Each GoPipe In PipeObj
                ' Empty array slots and pipes without a workspace view are skipped.
                If GoPipe Is Nothing Then Continue For
                Dim WsPipe As AFTView_Pipe = GoPipe.GoPipe

                If WsPipe Is Nothing Then Continue For
                DirectCast(WsPipe.RealLink, AFTDiagramPipeRealLink).SnapPreferredPointIndex = -1


            Next

            ' Any diagram transaction still open from the press is abandoned, and the menus are
            ' refreshed for the final selection.
            DiagramWS.AbortTransaction()
            ChangeMenus(1)
        End If
    End Sub

    ''' <summary>
    ''' If the annotation allows workspace selection, or Modal is True, it becomes the only selected
    ''' object and the properties tab is shown. Otherwise a dialog editor is opened on a one-element
    ''' array and disposed once it closes.
    ''' </summary>
    Public Sub LoadAnnotationForm(ByVal Annot As Annotation, Optional ByVal Modal As Boolean = False)

        If Annot.WorkspaceAllowSelect Or Modal Then
            DiagramWS.Selection.Clear()
            DiagramWS.Selection.Add(Annot.GoAnnotation)
            FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbProperties
        Else
            Dim annotationform As New AnnotationPropertyEditor_Form

            annotationform.Initialize(New Annotation() {Annot})
            annotationform.StartPosition = FormStartPosition.CenterScreen

            annotationform.ShowDialog()
            annotationform.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Each selected pipe gets its change effect, with output clearing suppressed for that call.
    ''' For drags of at least 5 by 5 units, pipes that fail the diagram's rectangle test are then
    ''' removed. For example, a press at (10,10) and a release at (12,40) give width 2, so every
    ''' pipe is kept. Removals are collected first and applied after the loop, so the selection is
    ''' not changed while it is being enumerated.
    ''' </summary>
    Public Sub CheckSelection()

        Dim tmpIndex As Integer

        Dim enumGO As GoCollectionEnumerator = DiagramWS.Selection.GetEnumerator
        Dim Removal As New List(Of GoObject)
        For tmpIndex = 0 To DiagramWS.Selection.Count - 1

            enumGO.MoveNext()

            Select Case True
                Case TypeOf enumGO.Current Is AFTView_Pipe
                    Dim GoPipe As AFTView_Pipe = enumGO.Current

                    SuppressClearOutput = True
                    PipeChangeEffect(GoPipe.AFTPipe.PipeIndex, False)
                    SuppressClearOutput = False
                    Dim MouseDownPt As PointF = StartPoint
                    Dim MouseUpPt As PointF = DiagramWS.LastInput.DocPoint
                    Dim SelRect As RectangleF = AFTDiagram.AFTGetRectangleFrom2Points(MouseDownPt, MouseUpPt)

                    ' A rectangle under 5 units in either direction is treated as a plain click,
                    ' so the rectangle test is skipped for that pipe.
                    If SelRect.Width < 5 Or SelRect.Height < 5 Then
                        Continue For
                    End If

                    Select Case DiagramWS.SelectInRectangleStyle
                        Case AFTDiagram.SelectInRectangleStyleEnum.Intersects
                            If GoPipe.PipeIntersectsRectangle(SelRect) Then
                            Else
                                Removal.Add(GoPipe)
                            End If
                        Case AFTDiagram.SelectInRectangleStyleEnum.IsInside
                            If GoPipe.PipeIsInRectangle(SelRect) Then
                            Else
                                Removal.Add(GoPipe)
                            End If
                    End Select

            End Select
        Next

        ' The last argument to SetModelStatus is True only when there is no output.
        If OutputData.IsThereOutput Then
            SetModelStatus(False, False, False)
        Else
            SetModelStatus(False, False, True)
        End If

        Try
            ' Exceptions while removing pipes from the selection are swallowed.
            If Removal.Count > 0 Then
                For Each it In Removal
                    DiagramWS.Selection.Remove(it)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pushes the arrays' Selected flags into the view: the view's selection is cleared, then
    ''' selected junctions, pipes and annotations are added. Indexes run from 1 to the maximum
    ''' index. The lock state is 1 if any selected object is locked, and the special-condition menu
    ''' is enabled if any selected junction has a SpecialCondition above 0. The error resume applies
    ''' only when EXE_Mode is set.
    ''' </summary>
    Friend Sub SelectionWorkspaceUpdate(ByVal vw As GoView)
        If EXE_Mode Then On Error Resume Next
        Dim iJct As Integer
        Dim iPipe As Integer
        Dim iAnnot As Integer
        Dim LockState As Boolean = False
        Dim SpcCondVisible As Boolean = False

        vw.Selection.Clear()
        'Find any selected junctions
        For iJct = 1 To MaxJctIndex
            With JctObj(iJct)
                If .Selected Then
                    ' Junctions go in as their Image, which matches the AFTDiagramImage case in
                    ' the mouse-up handler that resolves the junction through Parent.
                    vw.Selection.Add(.GoJunction.Image)
                    If .Locked Then LockState = True
                    If .SpecialCondition > 0 Then SpcCondVisible = True
                End If
            End With
        Next
        'Find any selected pipes
        For iPipe = 1 To MaxPipeIndex
            With PipeObj(iPipe)
                If .Selected Then
                    vw.Selection.Add(.GoPipe)
                    If .Locked Then LockState = True
                End If
            End With
        Next

        For iAnnot = 1 To ComponentData.AnnotationMgr.NumAnnotations
            With ComponentData.AnnotationMgr(iAnnot)
                If .Selected Then
                    vw.Selection.Add(.GoAnnotation)

                    If .Locked Then LockState = True
                End If
            End With

        Next

        If LockState = True Then
            SetLockState(1)
        Else
            SetLockState(0)

        End If

        If SpcCondVisible Then
            SetSpclCondMenu(True)
        Else
            SetSpclCondMenu(False)
        End If


    End Sub
    ''' <summary>
    ''' Pulls the view's selection into the arrays. Every junction, pipe and annotation has its
    ''' Selected flag rewritten, so stale flags are cleared. A junction counts as selected if either
    ''' its view or its image is in the selection. SetSelectedArrays then runs on the refreshed
    ''' flags.
    ''' </summary>
    Friend Sub SelectionArraysUpdate(ByVal vw As GoView, Optional ByRef SelectMode As Integer = 0)
        If EXE_Mode Then On Error Resume Next

        Dim iJct As Integer
        Dim iPipe As Integer
        Dim iAnnot As Integer
        Dim LockState As Boolean = False
        Dim SpcCondVisible As Boolean = False


        'Sets the global selection array for click right 

        'Find any selected junctions
        'use this oppurtinity to propagate Workspace selection info to the global junction array. (AR619)
        For iJct = 1 To MaxJctIndex
            With JctObj(iJct)

                If vw.Selection.Contains(.GoJunction.Image) Or vw.Selection.Contains(.GoJunction) Then
                    .Selected = True
                    If .Locked = True Then
                        LockState = True
                    End If
                    If .SpecialCondition > 0 Then
                        SpcCondVisible = True
                    End If
                Else
                    .Selected = False
                End If
            End With
        Next
        'Find any selected pipes
        'Use this opportunity to propagate workspace slection info...(like junctions)
        For iPipe = 1 To MaxPipeIndex
            With PipeObj(iPipe)
                If vw.Selection.Contains(.GoPipe) Then
                    .Selected = True
                    If .Locked = True Then LockState = True
                Else
                    .Selected = False
                End If
            End With
        Next

        For iAnnot = 1 To ComponentData.AnnotationMgr.NumAnnotations
            With ComponentData.AnnotationMgr(iAnnot)
                If vw.Selection.Contains(.GoAnnotation) Then
                    .Selected = True
                    If .Locked = True Then
                        LockState = True
                    End If
                Else
                    .Selected = False

                End If


            End With

        Next


        ' CInt of a Boolean gives -1 for True and 0 for False. SetLockState therefore receives -1
        ' when any selected object is locked.
        PrimaryWindowTools.SetLockState(CInt(LockState))


        Call SetSelectedArrays()

    End Sub

    'Eliminates creation of pipes that are not horizontal or vertical.
    Friend Sub ForceVertHoriz(ByRef X As Single, ByRef Y As Single, ByRef CurrentPipe As Integer)
        Dim PrevPipeSlope As Single
        If PipeAnchor2 <= 0 Then
            If Math.Abs(AnchorX - X) < Math.Abs(AnchorY - Y) Then X = AnchorX Else Y = AnchorY
        Else

            With GlobalDeclarations.PipeObj(CurrentPipe)
                If .Xwksp(PipeAnchor1) = .Xwksp(PipeAnchor2) Then
                    'Do nothing
                Else
                    PrevPipeSlope = (.Ywksp(PipeAnchor1) - .Ywksp(PipeAnchor2)) / (.Xwksp(PipeAnchor1) - .Xwksp(PipeAnchor2))
                End If
            End With
        End If
    End Sub

    Friend Sub VSC_ToolboxScroll_Change(ByVal newScrollValue As Integer)
        If EXE_Mode Then On Error Resume Next



    End Sub

    Friend Sub VSC_Workspace_Change(ByVal newScrollValue As Integer)

        ' The error resume applies only in EXE_Mode. The workspace view is saved on every scroll
        ' change.
        If EXE_Mode Then On Error Resume Next

        Call SaveLastWorkspaceView(True)


        ' When exactly one pipe and nothing else is selected, its handles are hidden and then
        ' shown again for that pipe after the scroll.
        If SelectedObjs.NumSelectedPipes = 1 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 0 Then
            HidePipeHandles(True)
        End If
        If SelectedObjs.NumSelectedPipes = 1 And SelectedObjs.NumSelectedJcts = 0 And SelectedObjs.NumSelectedAnnotations = 0 Then
            ShowPipeHandles(SelectedObjs.GetSelectedPipe(1))
        End If

    End Sub

    ''' <summary>
    ''' Returns the combined count of selected objects held by SelectedObjs.
    ''' </summary>
    Private Function NumberSelectedObjects() As Integer
        Return SelectedObjs.NumTotalSelected
    End Function

End Class

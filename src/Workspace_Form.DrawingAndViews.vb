Imports C1.C1Report
Imports C1.Win.C1Report
Imports EGIS.ShapeFileLib
Imports Northwoods.Go
Imports System.Drawing.Printing
Imports DevExpress.XtraBars
Imports RENVEVIA.FieldDataInterface
Imports RENVEVIA.FieldDataInterface.WorkspaceSupport
Imports VB = Microsoft.VisualBasic
Imports DevExpress.Utils
Imports RENVEVIA.OnOffBoolTypeEnum
Imports RENVEVIA.RegionDefinition

Partial Friend Class Workspace_Form

    Inherits System.Windows.Forms.Form

#Region " Workspace_Form Routines"

#Region "Global Declarations"
#End Region

#Region "Pipe Drawing Routines"


    Friend Sub PipeDrawingEnd()
        'If running as viewer then no connecting allowed
        If ViewerVersion Then
            Exit Sub
        End If
        'If a pipe object was selected, then activate it and the connections to it.
        'Internal Pipe Index is in PipeIndex, and the object is GlobalDeclarations.PipeObj(PipeIndex).
        Dim OldOperational As Boolean

        If PipeIndex <= 0 Then Exit Sub

        'If a new pipe was added then adjust the pipes nodes for the step change
        'and unselect other pipes
        If WorkspaceMode = workspaceModeEnum.workspaceModeDrawSinglePipe Or WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe Then
            ModelChangeEffect(-1, True, OldOperational)
            ' The pipe discarded here is the newest slot at MaxPipeIndex, not PipeIndex.
            If Not PipeSegmentTooSmall(PipeIndex) Or OldOperational Then
                PipeTagRegister.DeleteTag(PipeObj(MaxPipeIndex).Number, ScenarioMgr.CurrentPathName, False)
                'Remove the last pipe object
                PipeObj(MaxPipeIndex) = Nothing
                MaxPipeIndex = MaxPipeIndex - 1
                ' When the count falls to 0, the array keeps its old length, and the emptied slot
                ' stays Nothing.
                If MaxPipeIndex > 0 Then
                    ReDim Preserve PipeObj(MaxPipeIndex)
                End If
                FirstGraphic = False
                Exit Sub
            End If
        Else
            Call PipeSegmentTooSmall(PipeIndex)
        End If

        PipeChangeEffect(PipeIndex, True) 'change effects whatever kind of drawing had taken place
        PipeObj(PipeIndex).UpdateLabel(True)  'Draws pipe name

        ' This repeats the check after change effects and the label have run. Unlike the first
        ' check, it also returns WorkspaceMode to none.
        If WorkspaceMode = workspaceModeEnum.workspaceModeDrawSinglePipe Or WorkspaceMode = workspaceModeEnum.workspaceModeDrawMultiplePipe Then
            ModelChangeEffect(-1, True, OldOperational)
            If Not PipeSegmentTooSmall(PipeIndex) Or OldOperational Then
                PipeTagRegister.DeleteTag(PipeObj(MaxPipeIndex).Number, ScenarioMgr.CurrentPathName, False)
                'Remove the last pipe object
                PipeObj(MaxPipeIndex) = Nothing
                MaxPipeIndex = MaxPipeIndex - 1
                If MaxPipeIndex > 0 Then
                    ReDim Preserve PipeObj(MaxPipeIndex)
                End If
                FirstGraphic = False
                WorkspaceMode = workspaceModeEnum.workspaceModeNone
                Exit Sub
            End If
        Else
            Call PipeSegmentTooSmall(PipeIndex)
        End If
        'Hide handles on all pipes and junctions. Selects only the pipe.
        If WorkspaceMode = workspaceModeEnum.workspaceModeDrawSinglePipe Then PipeObj(PipeIndex).Selected = False Else PipeObj(PipeIndex).Selected = True
        PipeChangeEffect(PipeIndex, True)
        Call AdjustSinglePipe(PipeIndex)
        ModelChangeEffect(-1, False, False)
        SetModelStatus(False, False, True)
        PipeObj(PipeIndex).UpdateLabel(True)  'Draws pipe name
        ' Handles appear only when exactly one pipe and nothing else is selected.
        If SelectedObjs.NumSelectedPipes() = 1 And SelectedObjs.NumSelectedJcts() = 0 And
           SelectedObjs.NumSelectedAnnotations() = 0 Then
            Call ShowPipeHandles(SelectedObjs.GetSelectedPipe(1))
        End If
    End Sub

#End Region

#Region " Junction Drawing Routines "


    Friend Sub JunctionDragEnd(ByRef JctType As JunctionTypeEnum, ByRef X As Single, ByRef Y As Single,
                               ctrlkeydown As CtrlKeyDownEnum,
                               Optional ByVal SupressVisualRefresh As Boolean = False,
                               Optional ByVal FileName As String = Nothing, Optional JunctionName As String = "")
        ' This check comes before FindAvailJctNum and before MaxJctIndex grows, so a refused drop
        ' allocates nothing.
        If Not OKToAddNewJunction() Then Exit Sub
        Dim JctNum As Integer = FindAvailJctNum()
        ' These locals shadow the form-level JctIndex and PipeIndex, so this drop never changes
        ' the values PipeDrawingEnd reads.
        Dim JctIndex, PipeIndex, vrtindex As Integer
        Dim splitpoint As PointF
        Dim ViewIndex As Integer
        Dim CenterX, CenterY As Single

        ' MaxJctIndex grows first, so the new junction takes the next slot.
        MaxJctIndex = MaxJctIndex + 1
        JctIndex = MaxJctIndex
        CreateJctObject("", JctIndex, JctType, False, ViewIndex)
        JctObj(JctIndex).Number = JctNum
        With JctObj(JctIndex)
            .CenterX = X
            .CenterY = Y
            ' The Output Junctions default: a new junction, except a branch, saves its transient
            ' data when the preference says so
            .TransientOutput = GeneralPref.AlwaysSaveTransientJctData And JctType <> JunctionTypeEnum.BRANCH
        End With

        Call LoadAndSetupJctIcon(JctIndex, Me.DiagramWS, True, 0, ctrlkeydown)
        Call SetupObjectLabel(JctObj(JctIndex).GoJunction)
        JctObj(JctIndex).GoJunction.AFTLabel.Text = JctObj(JctIndex).LabelText
        JctObj(JctIndex).GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
        JctObj(JctIndex).UpdateJctLabel(True)

        Dim AutoConnectedFlag As Boolean = False
        If ctrlkeydown = CtrlKeyDownEnum.Shift Then
            Dim UseVertex As Boolean = False
            'Check if junction is dropped on pipe
            'If so, do not create new junction, instead split pipe into half & connect that junction
            If JctDroppedOnPipe(JctIndex, PipeIndex, vrtindex, splitpoint, UseVertex) Then
                If OKToAddNewPipe() Then
                    SplitPipeIntoTwo(PipeIndex, splitpoint, vrtindex, JctIndex, UseVertex)
                    AutoConnectedFlag = True
                End If
            End If
            ' Snapping happens only when the grid style is After. Snapping can land the junction
            ' on another one, so it is then moved off.
            If DiagramWS.GridSnapDrag = GoViewSnapStyle.After Then
                JctObj(JctIndex).GoJunction.AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
                'Move junctions off any junctions that are on top of each other now
                MoveJunctionOffAJunction(JctObj(JctIndex).GoJunction, DiagramWS, False)
            End If
        ElseIf ctrlkeydown = CtrlKeyDownEnum.Ctrl Then
            Dim JctOverExistingJct As JunctionCommon = JctDroppedOnJct(JctObj(JctIndex).GoJunction)
            If JctOverExistingJct Is Nothing Then
            Else
                JctNum = MorphJunction(JctOverExistingJct, JctObj(JctIndex))
                ' Returning here also skips FinalizeUndoSet and every refresh below.
                If JctNum = 0 Then Exit Sub 'In case Multiselection-Junction/Junction is failed
                ' After a merge, JctIndex follows the junction number MorphJunction returns, so
                ' the snapping and effects below act on that junction.
                JctIndex = JctIndexFromTag(JctNum)
            End If
            ApplyPipeAndJunctionLayers()

            If DiagramWS.GridSnapDrag = GoViewSnapStyle.After Then
                JctObj(JctIndex).GoJunction.AFTSnapToGrid(DiagramWS, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
            End If
        Else
            ' Only a drop with neither Shift nor Ctrl records the workspace-add undo action here.
            UndoRedoManager.AddAction_WorkspaceAdd(UndoRedoMgr.actionObjTypeEnum.actionObjTypeJct, JctNum,
                                                   UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcAdd)
        End If
        ' The undo set is closed once, whichever branch ran.
        UndoRedoManager.FinalizeUndoSet(False)

        ' This holds when SnapToGrid is set and the drop was not a Ctrl merge; in a bitwise And,
        ' True counts as -1 and False as 0.
        If (ComponentData.WorkspacePref.SnapToGrid And (Not ctrlkeydown = CtrlKeyDownEnum.Ctrl)) <> 0 Then
            MoveJunctionOffAJunction(JctObj(JctIndex).GoJunction, DiagramWS, JunctionWasMoved)
            If SupressVisualRefresh AndAlso JunctionWasMoved Then
                If JunctionMovedNotificationString Is Nothing Then
                    ' ReDim to upper bound 1 makes two slots, so the first entry lands in slot 1
                    ' and slot 0 stays Nothing.
                    ReDim JunctionMovedNotificationString(1)
                    JunctionMovedNotificationString(JunctionMovedNotificationString.Length - 1) =
                        FileName & vbTab & JctObj(JctIndex).LabelText
                Else
                    ' Length is one past the last index, so this grows the array by one slot: a
                    ' length of 2 becomes 3, and the new entry goes to index 2.
                    ReDim Preserve JunctionMovedNotificationString(JunctionMovedNotificationString.Length)
                    JunctionMovedNotificationString(JunctionMovedNotificationString.Length - 1) =
                        FileName & vbTab & JctObj(JctIndex).LabelText
                End If
            End If
        End If

        If Not SupressVisualRefresh Then
            ModelChangeEffect(-1, True, False)
        End If

        ' A split pipe always reconnects, even when object status is hidden.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Or AutoConnectedFlag Then
            AutoConnectAll(True, False)
        End If

        If Not SupressVisualRefresh Then
            JctChangeEffect(JctIndex, True)
            SetModelStatus(False, False, True)
        End If
        ' The dropped junction never stays selected.
        Me.DiagramWS.Selection.Clear()
        FORMMDI.UpdateStatusBarObjectInfo(False)

        Dim IsForceSetPipeLengthValid As Boolean = True
        'calculate length of the pipe and set true/false to IsForceSetPipeLengthValid flag
        If AutoConnectedFlag Then
            IsForceSetPipeLengthValid = ForceSetManager.IsForceSetPipeLengthValid(PipeIndex)
        End If
    End Sub

#End Region

#Region "Save views and Snapshots"

    ''' <summary>
    ''' This saves the current view of the workspace since it is not the restored view.
    ''' </summary>
    ''' <remarks>UseScrollTag is not used</remarks>
    Friend Sub SaveLastWorkspaceView(Optional ByRef UseScrollTag As Boolean = False)
        ' A change of zoom alone leaves the position equal, so it returns here and leaves
        ' LastDocScale unchanged.
        If DiagramWS.LastDocPosition.Equals(DiagramWS.DocPosition) Then
            Exit Sub
        End If

        DiagramWS.LastDocPosition = DiagramWS.DocPosition

        'also check for proper zoom (scaling) of workspace on a restored view
        If DiagramWS.LastDocScale <> DiagramWS.DocScale Then
            DiagramWS.LastDocScale = DiagramWS.DocScale
        End If

        If Not SaveLastViewFlag Then
        End If
    End Sub

    ''' <summary>
    ''' This retore the current workspace to its scoll position before the last view was made.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RestoreLastWorkspaceView()
        ' The position is applied last, so the view ends at the saved position whatever the
        ' rescale does to it.
        DiagramWS.DocScale = DiagramWS.LastDocScale
        DiagramWS.DocPosition = DiagramWS.LastDocPosition
    End Sub

    ''' <summary>
    ''' This clears the last workspace view making a restore remain at the last view unless another is made. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ClearLastView()
        'this is used so that the current view is not restored.
        'so, old view = new view.
        DiagramWS.LastDocScale = DiagramWS.DocScale
        ' After this, RestoreLastWorkspaceView leaves the view where it is until another view is
        ' saved.
        DiagramWS.LastDocPosition = DiagramWS.DocPosition
    End Sub

    ''' <summary>
    ''' This is called after a user changes a page to reset the last page's save scroll displacement and zoom value.
    ''' </summary>
    ''' <param name="LastWorkspaceXValue">the last scroll x displacement</param>
    ''' <param name="LastWorkspaceYValue">the last scroll y displacment</param>
    ''' <param name="LastZoom">the workspace zoom value (usually 1)</param>
    ''' <remarks></remarks>
    Friend Sub SetLastWorkspaceViewParameters(ByRef LastWorkspaceXValue As Single, ByRef LastWorkspaceYValue As Single,
                                              ByRef LastZoom As Single)
        ' A zoom of 0 means fit to the window. Otherwise the factor becomes a percentage, so 1.5
        ' becomes "150".
        If LastZoom = 0 Then
            FORMMenus.DoZoom("Fit", DiagramWS)
        Else
            FORMMenus.DoZoom((LastZoom * 100.0!).ToString, DiagramWS)
        End If
        ' The position is set after the zoom, so the zoom cannot replace it.
        DiagramWS.DocPosition = New System.Drawing.PointF(LastWorkspaceXValue, LastWorkspaceYValue)
    End Sub

    ''' <summary>
    ''' This returns the current workspace scroll displacement and zoom values which can be used for saving.
    ''' </summary>
    ''' <param name="LastWorkspaceXValue">the current scroll x displacement</param>
    ''' <param name="LastWorkspaceYValue">the current scroll y displacment</param>
    ''' <param name="LastZoom">the workspace zoom value (usually 1)</param>
    ''' <remarks></remarks>
    Friend Sub GetWorkspaceViewParemeters(ByRef LastWorkspaceXValue As Single, ByRef LastWorkspaceYValue As Single,
                                          ByRef LastZoom As Single)
        LastWorkspaceXValue = DiagramWS.DocPosition.X
        LastWorkspaceYValue = DiagramWS.DocPosition.Y

        ' DocScale is a factor, which matches the *100 conversion in
        ' SetLastWorkspaceViewParameters.
        LastZoom = DiagramWS.DocScale
    End Sub

#End Region


    Private Function JctDroppedOnPipe(ByRef JctIndex As Integer, ByRef PipeIndex As Integer,
                                      ByRef vertIndex As Integer, ByRef splitpoint As PointF, ByRef UseVertex As Boolean) _
        As Boolean

        Dim PipeRENVEVIA As AFTView_Pipe
        Dim PointSt, pointend As System.Drawing.PointF
        'Find the center of the junction ellipse
        Dim jctBounds As System.Drawing.RectangleF = JctObj(JctIndex).GoJunction.Image.Bounds
        ' At most 10 objects under the junction image are picked.
        Dim v As GoCollection = DiagramWS.PickObjectsInRectangle(True, True, jctBounds,
                                                                 CType(2, GoPickInRectangleStyle),
                                                                 Nothing, 10)

        For Each o As GoObject In v
            If TypeOf o Is AFTView_Pipe Then
                PipeRENVEVIA = CType(o, AFTView_Pipe)
                ' Each pass tests the segment from point vertIndex to vertIndex + 1. Because
                ' vertIndex is ByRef, it goes back to the caller as the split vertex.
                For vertIndex = 0 To PipeRENVEVIA.RealLink.PointsCount - 2
                    PointSt = PipeRENVEVIA.RealLink.GetPoint(vertIndex)
                    pointend = PipeRENVEVIA.RealLink.GetPoint(vertIndex + 1)

                    If jctBounds.Contains(PointSt) Then
                        PipeIndex = PipeRENVEVIA.AFTPipe.PipeIndex
                        splitpoint = PointSt
                        UseVertex = True
                        ' Landing on the first point of a pipe is an endpoint, not a split. It
                        ' returns False at once, without checking other picked pipes.
                        If vertIndex = 0 Then
                            Return False
                        End If
                        Return True ' If junction will be dropped on intermediate segment of pipe above code will be executed
                    ElseIf jctBounds.Contains(pointend) Then
                        PipeIndex = PipeRENVEVIA.AFTPipe.PipeIndex
                        ' The vertex hit is the segment's end point, so the index moves to it.
                        vertIndex = vertIndex + 1
                        splitpoint = pointend
                        ' The last point of a pipe is its other endpoint, so no split takes place
                        ' there.
                        If vertIndex = PipeRENVEVIA.RealLink.PointsCount - 1 Then
                            Return False
                        End If
                        Return True
                    ElseIf SegemntIntersectsRectangle(PointSt, pointend, jctBounds) Then
                        PipeIndex = PipeRENVEVIA.AFTPipe.PipeIndex
                        ' If the junction crosses the middle of a segment, the pipe splits at the
                        ' junction centre, and vertIndex stays at the segment start.
                        splitpoint = JctObj(JctIndex).GoJunction.Image.Center
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first other junction under the dropped one, or Nothing if there is none.
    ''' </summary>
    Private Function JctDroppedOnJct(ByVal jct As AFTView_Junction) As JunctionCommon
        Dim JctRENVEVIA As AFTView_Junction
        'Find the center of the junction ellipse
        Dim jctBounds As System.Drawing.RectangleF = jct.Image.Bounds
        Dim objtmp As GoObject

        Dim v As GoCollection = DiagramWS.PickObjectsInRectangle(True, True, jctBounds,
                                                                 CType(2, GoPickInRectangleStyle),
                                                                 Nothing, 10)
        For Each o As GoObject In v
            If TypeOf o Is AFTDiagramImage Or TypeOf o Is AFTView_Junction Then
                ' A pick can return a junction's image child, so the code goes up to the parent
                ' junction.
                If TypeOf o Is AFTDiagramImage Then
                    objtmp = CType(o, AFTDiagramImage).Parent
                    JctRENVEVIA = CType(objtmp, AFTView_Junction)
                Else
                    JctRENVEVIA = CType(o, AFTView_Junction)
                End If
                'Find first junction that intersects with
                If JctRENVEVIA.AFTJunction IsNot jct.AFTJunction Then
                    Return JctRENVEVIA.AFTJunction
                End If
            End If
        Next
        Return Nothing
    End Function

#End Region

End Class

Imports Northwoods.Go

' The Workspace grid, snapping and view settings, new object numbers and model size limits.
Partial Friend Module Workspace_Mod

    ' Set while a tool uses the mouse wheel or middle button, so the view does not zoom or pan.
    Friend DisableMouseWheel As Boolean

    ' Shows or hides the Workspace grid in the line style of the preferences (0 dots, 1 lines,
    ' 2 crosses).
    Friend Sub SetShowGrid(ByVal Show As Boolean, ByVal Redraw As Boolean)
        ComponentData.WorkspacePref.ShowGrid = Show
        If FORMWorkspace Is Nothing Then Exit Sub
        With FORMWorkspace.DiagramWS
            If Not Show Then
                .GridStyle = GoViewGridStyle.None
            Else
                Select Case ComponentData.WorkspacePref.GridLineStyle
                    Case 1 : .GridStyle = GoViewGridStyle.Line
                    Case 2 : .GridStyle = GoViewGridStyle.Cross
                    Case Else : .GridStyle = GoViewGridStyle.Dot
                End Select
            End If
            If Redraw Then .Invalidate()
        End With
    End Sub

    ' Turns snapping of moved objects to the grid on (State not 0) or off.
    Friend Sub SetSnapToState(ByVal State As Integer)
        ComponentData.WorkspacePref.SnapToGrid = State
        If FORMMenus IsNot Nothing Then FORMMenus.tb_Arrange_SnapToGrid.Checked = State <> 0
        If FORMWorkspace IsNot Nothing Then FORMWorkspace.DiagramWS.GridSnapDrag = If(State <> 0, GoViewSnapStyle.After, GoViewSnapStyle.None)
    End Sub

    ' Isometric drawing: pipe points snap to the isometric directions.
    Friend Sub SetIsometricState(ByVal IsOn As Boolean, ByVal Redraw As Boolean)
        If FORMWorkspace Is Nothing Then Exit Sub
        FORMWorkspace.DiagramWS.SnapToIsometricPoints = IsOn
        If Redraw Then FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    ' Applies the Workspace preferences (colors, grid, snapping) to a diagram.
    Friend Sub UpdateViewSettings(ByVal Pref As WorkspaceInfo, ByVal View As AFTDiagram, Optional ByVal Unused As Object = Nothing, Optional ByVal Redraw As Boolean = False)
        If View Is Nothing Then Exit Sub
        If Not Pref.GridColor.IsEmpty Then View.AFTGridLineColor = Pref.GridColor
        If Not Pref.SelectColor.IsEmpty Then View.PrimarySelectionColor = Pref.SelectColor
        If View Is FORMWorkspace?.DiagramWS Then
            SetShowGrid(Pref.ShowGrid, False)
            SetSnapToState(Pref.SnapToGrid)
        End If
        If Redraw Then View.Invalidate()
    End Sub

    ' The first pipe number from Start on (from 1 when Start is not above 0) that no pipe has.
    Friend Function FindAvailPipeNum(Optional ByVal Start As Integer = -1) As Integer
        Dim n As Integer = Math.Max(1, Start)
        Do While PipeIndexFromTag(n) > 0
            n += 1
        Loop
        Return n
    End Function

    Friend Function FindAvailJctNum(Optional ByVal Start As Integer = -1) As Integer
        Dim n As Integer = Math.Max(1, Start)
        Do While JctIndexFromTag(n) > 0
            n += 1
        Loop
        Return n
    End Function

    ' Whether the model may take one more pipe (junction) under the largest model allowed; a
    ' message says why not.
    Friend Function OKToAddNewPipe() As Boolean
        If MaxPipeIndex < MaxAllowedPipes Then Return True
        ShowMessage("The model already has the largest number of pipes allowed (" & ToSTR(MaxAllowedPipes) & ").", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    Friend Function OKToAddNewJunction() As Boolean
        If MaxJctIndex < MaxAllowedJcts Then Return True
        ShowMessage("The model already has the largest number of junctions allowed (" & ToSTR(MaxAllowedJcts) & ").", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
    End Function

    ' Writes the label of a new pipe or junction on the Workspace.
    Friend Sub SetupObjectLabel(ByVal GoObj As Object)
        UpdateObjectLabel(GoObj)
    End Sub

    ' The shortest pipe that can be drawn on the Workspace (document units).
    Friend Const PIPESEGMENTMINIMUMLENGTH As Single = 5

    ' Whether the pipe's drawn length is below PIPESEGMENTMINIMUMLENGTH (a pipe made by clicking
    ' twice on one spot).
    Friend Function PipeSegmentTooSmall(ByVal PipeIndex As Integer) As Boolean
        Dim Link As GoStroke = PipeObj(PipeIndex).GoPipe.RealLink
        If Link Is Nothing OrElse Link.PointsCount < 2 Then Return True
        Dim Length As Double = 0
        For i As Integer = 1 To Link.PointsCount - 1
            Dim a As PointF = Link.GetPoint(i - 1), b As PointF = Link.GetPoint(i)
            Length += Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
        Next
        Return Length < PIPESEGMENTMINIMUMLENGTH
    End Function

End Module

Partial Friend Module Workspace_Mod

    ' Puts a junction on a diagram: its icon (its own icon, rotation and color, or the toolbox
    ' defaults of its type) centered where the junction is, and its label.
    Friend Sub LoadAndSetupJctIcon(ByVal JctIndex As Integer, ByVal View As GoView, ByVal IsNew As Boolean, ByVal IconSize As Integer, ByVal CtrlKey As Integer)
        Dim Jct As JunctionCommon = JctObj(JctIndex)
        Dim Node As AFTView_Junction = Jct.GoJunction
        Dim Center As PointF = Node.Center
        Node.AFTJunction = Jct
        SetJctImage(Jct)
        If Node.Document Is Nothing Then View.Document.Add(Node)
        If Node.AFTLabel.Document Is Nothing Then View.Document.Add(Node.AFTLabel)
        Node.Center = Center
        ' With snapping on, a new junction dropped without Shift or Ctrl lands on the grid (the
        ' Shift and Ctrl drops are snapped after their split or merge).
        If IsNew AndAlso CtrlKey <> Workspace_Form.CtrlKeyDownEnum.Shift AndAlso CtrlKey <> Workspace_Form.CtrlKeyDownEnum.Ctrl AndAlso
            View.GridSnapDrag = GoViewSnapStyle.After Then Node.AFTSnapToGrid(View, UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)
    End Sub

    Private Sub SetJctImage(ByVal Jct As JunctionCommon)
        Dim IconColor As Color = Jct.WSLabelColor
        If IconColor.IsEmpty Then IconColor = ComponentData.ToolboxData(Jct.JctType).UserDefaultColor
        Dim Rotation As RotateFlipType = Jct.IconRotation
        If Rotation < 0 Then Rotation = ComponentData.ToolboxData(Jct.JctType).UserDefaultRotation
        Dim Index As Integer = Jct.IconIndex
        If Index < 0 Then Index = ComponentData.ToolboxData(Jct.JctType).UserDefaultIcon
        Jct.GoJunction.Image.Image = GetJunctionIcon(Jct.JctType, Index, Rotation, IconColor, False)
    End Sub

    ' Redraws the icons of all junctions (after the icon style or colors changed).
    Friend Sub UpdateJctImages()
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing Then SetJctImage(JctObj(i))
        Next
        FORMWorkspace?.DiagramWS.Invalidate()
    End Sub

    ' Moves a junction to the right, a grid cell (or its width) at a time, until it no longer
    ' lies on another junction; Moved tells whether it moved.
    Friend Sub MoveJunctionOffAJunction(ByVal Node As GoObject, ByVal View As AFTDiagram, ByRef Moved As Boolean)
        Moved = False
        Dim StepX As Single = If(View.GridCellSizeWidth > 0, View.GridCellSizeWidth, Node.Width)
        For Tries As Integer = 1 To 1000
            Dim Hit As Boolean = False
            For i As Integer = 1 To MaxJctIndex
                If JctObj(i) Is Nothing OrElse JctObj(i).GoJunction Is Node Then Continue For
                If JctObj(i).GoJunction.Bounds.IntersectsWith(Node.Bounds) Then Hit = True : Exit For
            Next
            If Not Hit Then Exit Sub
            Node.Left += StepX
            Moved = True
        Next
    End Sub

End Module

Imports DevExpress.XtraBars
Imports Northwoods.Go

' The main window's commands of the Workspace: undo and redo, copying, pasting and duplicating
' pipes and junctions (also by Ctrl+Z, Ctrl+Y, Ctrl+C, Ctrl+V), find and the last view, the list
' of undefined objects, annotations, the background picture, the renumber wizard, and the
' selected object's data in the Properties panel.
Partial Class MDIMain

    Friend WithEvents tb_Edit_RenumberWizard As New AFTBarButtonItem With {.Name = "tb_Edit_RenumberWizard", .Caption = "Renumber &Wizard..."}
    'The Properties panel: the data of the selected pipe or junction, or the selected annotation
    Friend WithEvents LST_Properties As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Friend WithEvents PRP_Annotation As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False, .Visible = False}

#Region "Edit"
    'Undoes (with Redo: redoes) the last edit of the Workspace
    Friend Sub MNU_EditUndo(ByVal Redo As Boolean)
        UndoRedoManager.UndoActionSet(UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace, 1, Redo, False)
        CheckForClearOutput(UndoRedoMgr.actionListArchetypeEnum.listArchetypeWorkspace, 1, If(Redo, UndoRedoMgr.actionListEnum.actionListRedo, UndoRedoMgr.actionListEnum.actionListUndo))
        UpdateEditMenus()
    End Sub

    'Copies the selected pipes and junctions, as the model file keeps them, for pasting
    Friend Sub MNU_EditCopyObjects()
        Dim ClipString As String = "", NumLines As Integer
        BuildClipString(ClipString, NumLines)
        FORMWorkspace.UndoString = ClipString
        Clipboard.SetText(ClipString)
    End Sub

    'Pastes the copied pipes and junctions beside the originals, as new objects
    Friend Sub MNU_EditPaste()
        ProcessClipStr(FORMWorkspace.UndoString, 0, FORMWorkspace.DiagramWS, Workspace_Mod.ProcessClipStrOffsetEnum.offset, True, UndoRedoMgr.ActionSetTypeEnum.actionSetWkspcAdd)
        UndoRedoManager.FinalizeUndoSet(False)
        UpdateEditMenus()
    End Sub

    Private Sub tb_Workspace_Undo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Undo.ItemClick
        MNU_EditUndo(False)
    End Sub
    Private Sub tb_Workspace_Redo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Redo.ItemClick
        MNU_EditUndo(True)
    End Sub

    'Places a text annotation where the Workspace is clicked next
    Private Sub tb_Edit_CreateAnnotation_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_CreateAnnotation.ItemClick
        If PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
            FORMVisual.VisualReportMode = visualReportModeEnum.visualreportModeAnnotate
        Else
            FORMWorkspace.ToolboxAnnotation.Tag = "Text Annotation"
            FORMWorkspace.WorkspaceMode = workspaceModeEnum.workspaceModeAnnotate
        End If
    End Sub

    Private Sub tb_Edit_RenumberWizard_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_RenumberWizard.ItemClick
        MNU_EditRenumberWizard()
    End Sub
#End Region

#Region "Workspace tool bar and File"
    'Jumps to a pipe or junction found by number or name; the view before the jump is the last view
    Private Sub tb_Workspace_Find_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Find.ItemClick
        Using Find As New FindWkspcObjects_Form
            Find.ShowJump(FORMWorkspace)
            If Find.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            FORMWorkspace.SaveLastWorkspaceView()
            SelectObjectGraphics(If(Find.JumpToJctIndex > 0, Find.JumpToJctIndex, -Find.JumpToPipeIndex), True)
        End Using
        FORMWorkspace.UpdateSelectionCount(True, True)
    End Sub

    Private Sub tb_Workspace_LastView_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_LastView.ItemClick
        FORMWorkspace.RestoreLastWorkspaceView()
    End Sub

    Private Sub tb_Workspace_ListUndefinedObjects_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_ListUndefinedObjects.ItemClick
        FORMWorkspace.UndefinedObjectsForm1.FillList()
        FORMWorkspace.pnlUndefined.Visible = True
    End Sub

    'Loads a picture under the Workspace, or unloads the one there
    Private Sub tb_File_LoadBackgroundPicture_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_LoadBackgroundPicture.ItemClick
        If FORMWorkspace.BackgroundPictureExists Then
            FORMWorkspace.BackgroundPicturePath = ""
            Exit Sub
        End If
        CMDialogOpen.Filter = "Pictures (*.bmp;*.jpg;*.gif;*.png;*.wmf;*.emf)|*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.wmf;*.emf|All files (*.*)|*.*"
        CMDialogOpen.FileName = ""
        If CMDialogOpen.ShowDialog(Me) = DialogResult.OK Then FORMWorkspace.BackgroundPicturePath = CMDialogOpen.FileName
    End Sub
#End Region

#Region "Properties panel"
    'The pipe, junction or annotation that a Workspace object (or its label) stands for
    Friend Function WorkspaceModelObject(ByVal Obj As GoObject) As Object
        If TypeOf Obj Is AFTDiagramLabel Then Obj = DirectCast(Obj, AFTDiagramLabel).ParentObj
        If TypeOf Obj Is AFTView_Pipe Then Return DirectCast(Obj, AFTView_Pipe).AFTPipe
        If TypeOf Obj Is AFTView_Junction Then Return DirectCast(Obj, AFTView_Junction).AFTJunction
        If TypeOf Obj Is AFTDiagramImage Then Return DirectCast(Obj, AFTDiagramImage).AFTJunction
        If TypeOf Obj Is AFTView_Annotation Then Return DirectCast(Obj, AFTView_Annotation).AFTAnnotation
        Return Nothing
    End Function

    'The number and name of a pipe or junction, as the status bar shows it
    Friend Function WorkspaceObjectName(ByVal Obj As Object) As String
        If TypeOf Obj Is Pipe_Cls Then Return DirectCast(Obj, Pipe_Cls).NumberAndName(True, 1, False)
        If TypeOf Obj Is JunctionCommon Then Return DirectCast(Obj, JunctionCommon).NumberAndName(True, 1, False)
        Return ""
    End Function

    'Shows the data of the selected pipe or junction (its pop-up lines), or the selected
    'annotation's settings, in the Properties panel
    Friend Sub UpdatePropertiesPanel(ByVal Obj As Object)
        If LST_Properties.Parent Is Nothing Then FORMMDIControls.tbProperties.Controls.AddRange(New Control() {LST_Properties, PRP_Annotation})
        LST_Properties.Items.Clear()
        PRP_Annotation.Visible = TypeOf Obj Is Annotation
        LST_Properties.Visible = Not PRP_Annotation.Visible
        PRP_Annotation.SelectedObject = If(TypeOf Obj Is Annotation, Obj, Nothing)
        Dim Lines() As String = Nothing, NumLines As Integer
        If TypeOf Obj Is Pipe_Cls Then
            Lines = DirectCast(Obj, Pipe_Cls).FillPopUp(PopUpConstants.popupAllData) : NumLines = DirectCast(Obj, Pipe_Cls).NumPopUpLines
        ElseIf TypeOf Obj Is JunctionCommon Then
            Lines = DirectCast(Obj, JunctionCommon).FillPopUp(PopUpConstants.popupAllData) : NumLines = DirectCast(Obj, JunctionCommon).NumPopUpLines
        End If
        If Lines Is Nothing Then Exit Sub
        LST_Properties.Items.Add(WorkspaceObjectName(Obj))
        'a counted line a type leaves empty (a reservoir's unset second event) is not shown
        For i As Integer = 1 To Math.Min(NumLines, Lines.Length - 1)
            If Lines(i) IsNot Nothing Then LST_Properties.Items.Add(Lines(i))
        Next
    End Sub
#End Region

End Class

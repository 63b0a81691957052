Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports CodeBase
Imports Xunit

' Drawing and editing the network on the Workspace, as a user does it behind the Viewer gate.
Public Class WorkspaceTests

    Friend Shared Function StartBehindTheGate() As MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        GlobalDeclarations.FORMMDI.Show()
        Application.DoEvents()
        GlobalDeclarations.ViewerVersion = False
        Return GlobalDeclarations.FORMMDI
    End Function

    ' A junction dropped from the toolbox at a point of the Workspace
    Friend Shared Sub Drop(ByVal Button As ToolStripButton, ByVal At As Point)
        Dim View = GlobalDeclarations.FORMWorkspace.DiagramWS
        Dim Screen As Point = View.PointToScreen(At)
        GlobalDeclarations.FORMWorkspace.vw_DragDrop(View, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ' A pipe drawn with the pipe tool from one point of the Workspace to another
    Friend Shared Sub DrawPipe(ByVal A As Point, ByVal B As Point)
        Dim W = GlobalDeclarations.FORMWorkspace
        GetType(Workspace_Form).GetMethod("ToolboxPipe_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Stage In {Tuple.Create("OnMouseDown", A), Tuple.Create("OnMouseMove", B), Tuple.Create("OnMouseUp", B)}
            GetType(Control).GetMethod(Stage.Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Stage.Item2.X, Stage.Item2.Y, 0)})
        Next
    End Sub

    <Fact>
    Public Sub DroppedJunctionsLandWhereDroppedAndADrawnPipeConnectsThem()
        Dim Main = StartBehindTheGate()
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
        Assert.Equal(New PointF(100, 150), GlobalDeclarations.JctObj(1).GoJunction.Center)
        Assert.Equal(New PointF(300, 150), GlobalDeclarations.JctObj(2).GoJunction.Center)
        DrawPipe(New Point(100, 150), New Point(300, 150))
        Assert.Equal(1, GlobalDeclarations.MaxPipeIndex)
        Assert.Equal(GlobalDeclarations.JctObj(1).Number, GlobalDeclarations.PipeObj(1).UpstreamJctLabel)
        Assert.Equal(GlobalDeclarations.JctObj(2).Number, GlobalDeclarations.PipeObj(1).DownstreamJctLabel)
        Main.Close()
        Main.Dispose()
    End Sub

    ' A pipe drawn between junctions dropped off the grid connects to both, with Snap to Grid off
    ' (the junctions stay where dropped) and on (they land on the grid, as the pipe's ends do); so
    ' does one drawn from a junction dropped with the snap the other way (off, then on: its icon
    ' lies off the grid)
    <Fact>
    Public Sub PipesDrawnBetweenOffGridJunctionsConnect()
        Dim Main = StartBehindTheGate()
        Dim Snap = GetType(MDIMain).GetMethod("tb_Arrange_SnapToGrid_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim SnapOn As Boolean = ComponentData.WorkspacePref.SnapToGrid <> 0
        For Each Y In {87, 287}
            Snap.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Arrange_SnapToGrid, Nothing)})
            SnapOn = Not SnapOn
            Assert.Equal(SnapOn, Main.tb_Arrange_SnapToGrid.Checked)
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(73, Y))
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(213, Y))
            DrawPipe(New Point(73, Y), New Point(213, Y))
            With GlobalDeclarations.PipeObj(GlobalDeclarations.MaxPipeIndex)
                Assert.Equal(GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex - 1).Number, .UpstreamJctLabel)
                Assert.Equal(GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex).Number, .DownstreamJctLabel)
            End With
            If Y = 87 Then Continue For
            DrawPipe(New Point(73, 87), New Point(73, Y))
            Assert.Equal(GlobalDeclarations.JctObj(1).Number, GlobalDeclarations.PipeObj(GlobalDeclarations.MaxPipeIndex).UpstreamJctLabel)
            Assert.Equal(GlobalDeclarations.JctObj(3).Number, GlobalDeclarations.PipeObj(GlobalDeclarations.MaxPipeIndex).DownstreamJctLabel)
        Next
        Main.Close()
        Main.Dispose()
    End Sub

    ' A junction dragged with the mouse onto the loose end of a drawn pipe connects to it
    <Fact>
    Public Sub AJunctionDraggedOntoALoosePipeEndConnects()
        Dim Main = StartBehindTheGate()
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
        DrawPipe(New Point(300, 150), New Point(400, 150))
        Assert.Equal(0, GlobalDeclarations.PipeObj(1).UpstreamJctLabel)
        For Each Stage In {Tuple.Create("OnMouseDown", 100), Tuple.Create("OnMouseMove", 200), Tuple.Create("OnMouseMove", 300), Tuple.Create("OnMouseUp", 300)}
            GetType(Control).GetMethod(Stage.Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GlobalDeclarations.FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Stage.Item2, 150, 0)})
        Next
        Assert.Equal(GlobalDeclarations.JctObj(1).Number, GlobalDeclarations.PipeObj(1).UpstreamJctLabel)
        Main.Close()
        Main.Dispose()
    End Sub

    ' Edit > Delete of an object selected on the Workspace, the question "delete all of the
    ' selected objects?" answered Yes
    Private Shared Sub EditDelete(ByVal Main As MDIMain, ByVal Obj As Northwoods.Go.GoObject)
        GlobalDeclarations.FORMWorkspace.DiagramWS.Selection.Add(Obj)
        Dim Answer As New Timer With {.Interval = 200}
        AddHandler Answer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms
                                        If Box.Modal Then Box.DialogResult = DialogResult.Yes : Box.Close() : Answer.Stop() : Exit For
                                    Next
                                End Sub
        Answer.Start()
        GetType(MDIMain).GetMethod("tb_Edit_Delete_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Edit_Delete, Nothing)})
    End Sub

    ' A junction clicked on its icon and deleted by Edit > Delete leaves nothing selected: Delete
    ' and Duplicate are off (its icon stayed selected, so both stayed on, and a second Delete asked
    ' again and deleted nothing)
    <Fact>
    Public Sub AfterEditDeleteOfAClickedJunctionDeleteAndDuplicateAreOff()
        Dim Main = StartBehindTheGate()
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
        DrawPipe(New Point(100, 150), New Point(300, 150))
        For Each Stage In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(Stage, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GlobalDeclarations.FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, 300, 150, 0)})
        Next
        Assert.True(Main.tb_Edit_Delete.Enabled)
        EditDelete(Main, Nothing)
        Assert.Equal(1, GlobalDeclarations.MaxJctIndex)
        Assert.Equal(Tuple.Create(False, False), Tuple.Create(Main.tb_Edit_Delete.Enabled, Main.tb_Edit_Duplicate.Enabled))
        Main.Close()
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub EditDeleteTakesThePipeOutOfTheModelAndUndoBringsItBackConnected()
        Dim Main = StartBehindTheGate()
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
        DrawPipe(New Point(100, 150), New Point(300, 150))
        EditDelete(Main, GlobalDeclarations.PipeObj(1).GoPipe)
        Assert.Equal(0, GlobalDeclarations.MaxPipeIndex)
        Assert.Equal(0, GlobalDeclarations.JctObj(1).NumberOfPipes)
        GetType(MDIMain).GetMethod("tb_Workspace_Undo_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
        Assert.Equal(1, GlobalDeclarations.MaxPipeIndex)
        Assert.Equal(GlobalDeclarations.JctObj(2).Number, GlobalDeclarations.PipeObj(1).DownstreamJctLabel)
        Assert.Equal(1, GlobalDeclarations.JctObj(1).NumberOfPipes)
        Main.Close()
        Main.Dispose()
    End Sub

    ' A branch dropped off the grid (Snap to Grid off) with three pipes drawn to it (snap on),
    ' deleted and the delete undone, comes back with its pipes: the delete leaves their loose ends
    ' on its icon (it moved them to the nearest grid point, outside the icon, and Undo found none)
    <Fact>
    Public Sub UndoOfAnOffGridJunctionsDeleteReconnectsItsPipes()
        Dim Main = StartBehindTheGate()
        Dim Snap = Sub() GetType(MDIMain).GetMethod("tb_Arrange_SnapToGrid_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Arrange_SnapToGrid, Nothing)})
        If Main.tb_Arrange_SnapToGrid.Checked Then Snap()
        Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox01, New Point(317, 93))
        For Each P In {New Point(117, 93), New Point(517, 93), New Point(317, 293)}
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, P)
        Next
        Snap()
        For Each P In {New Point(117, 93), New Point(517, 93), New Point(317, 293)}
            DrawPipe(New Point(317, 93), P)
        Next
        EditDelete(Main, GlobalDeclarations.JctObj(1).GoJunction)
        GetType(MDIMain).GetMethod("tb_Workspace_Undo_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
        Assert.Equal(3, GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex).NumberOfPipes)
        For P = 1 To 3
            Assert.Equal(GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex).Number, GlobalDeclarations.PipeObj(P).UpstreamJctLabel)
        Next
        Main.Close()
        Main.Dispose()
    End Sub

    ' Four branches dropped in a line at y 150 (x 100, 250, 400, 550) and three pipes drawn between them
    Private Shared Function StartWithALineOfFourBranches() As MDIMain
        Dim Main = StartBehindTheGate()
        For Each X In {100, 250, 400, 550}
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox01, New Point(X, 150))
        Next
        For Each X In {100, 250, 400}
            DrawPipe(New Point(X, 150), New Point(X + 150, 150))
        Next
        Return Main
    End Function

    ' Deleting the first of three pipes in a line moves the last pipe into its place, connected as
    ' it was; the first junction deleted and both deletes undone, the first pipe connects it again;
    ' Undo of a drag moves the junction back. (A junction that counts a pipe no longer there makes
    ' SetModelStatus close its leg for ever on the next click.)
    <Fact>
    Public Sub DeletingAPipeKeepsTheOtherPipesConnections()
        Dim Main = StartWithALineOfFourBranches()
        EditDelete(Main, GlobalDeclarations.PipeObj(1).GoPipe)
        Assert.Equal(3, GlobalDeclarations.PipeObj(1).Number)
        Assert.Equal(GlobalDeclarations.JctObj(3).Number, GlobalDeclarations.PipeObj(1).UpstreamJctLabel)
        Assert.Equal(GlobalDeclarations.JctObj(4).Number, GlobalDeclarations.PipeObj(1).DownstreamJctLabel)
        Assert.Equal(3, GlobalDeclarations.JctObj(4).PipeNumber(1))
        ' a pipe drawn without length on the last junction goes again, and the junction lets go of it
        DrawPipe(New Point(550, 150), New Point(550, 150))
        Assert.Equal(1, GlobalDeclarations.JctObj(4).NumberOfPipes)
        EditDelete(Main, GlobalDeclarations.JctObj(1).GoJunction)
        Dim Undo = GetType(MDIMain).GetMethod("tb_Workspace_Undo_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Undo.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
        Undo.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
        Assert.Equal(1, GlobalDeclarations.PipeObj(3).UpstreamJctLabel)
        Assert.Equal(-1, GlobalDeclarations.JctObj(GlobalDeclarations.PipeObj(3).UpstreamJctIndex).PipeNumber(1))
        ' the last junction dragged away and the drag undone stands where it was dropped
        For Each Stage In {Tuple.Create("OnMouseDown", 550), Tuple.Create("OnMouseMove", 600), Tuple.Create("OnMouseUp", 650)}
            GetType(Control).GetMethod(Stage.Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GlobalDeclarations.FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Stage.Item2, 150, 0)})
        Next
        Undo.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
        Assert.Equal(New PointF(550, 150), GlobalDeclarations.JctObj(GlobalDeclarations.PipeObj(1).DownstreamJctIndex).GoJunction.Center)
        Assert.Equal(3, GlobalDeclarations.MaxPipeIndex)
        Main.Close()
        Main.Dispose()
    End Sub

    ' A box dragged on the empty Workspace around the middle junctions of a line selects them (by
    ' their icons) with the pipe between them: Edit > Delete takes all three and Undo brings them
    ' back connected. A pipe dragged away lets go of its junctions (moved whole, not its line alone)
    ' and Undo connects it again, also when it was deleted and brought back in between.
    <Fact>
    Public Sub ABoxSelectsJunctionsWithTheirPipeAndADraggedPipeComesBackConnected()
        Dim Main = StartWithALineOfFourBranches()
        Dim Undo = GetType(MDIMain).GetMethod("tb_Workspace_Undo_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        ' the box, a click on the empty Workspace (nothing selected), the pipe dragged
        For Each Drag In {Tuple.Create(New Point(200, 90), New Point(450, 230)), Tuple.Create(New Point(700, 400), New Point(700, 400)), Tuple.Create(New Point(325, 150), New Point(325, 200))}
            For Each Stage In {Tuple.Create("OnMouseDown", Drag.Item1), Tuple.Create("OnMouseMove", Drag.Item2), Tuple.Create("OnMouseUp", Drag.Item2)}
                GetType(Control).GetMethod(Stage.Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GlobalDeclarations.FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Stage.Item2.X, Stage.Item2.Y, 0)})
            Next
            If Drag.Item1.X = 700 Then Continue For
            If Drag.Item1.X = 200 Then
                EditDelete(Main, Nothing)
                Assert.Equal(2, GlobalDeclarations.MaxJctIndex)
                Assert.Equal(2, GlobalDeclarations.MaxPipeIndex)
            Else
                Assert.Equal(0, GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(2)).UpstreamJctLabel)
                EditDelete(Main, Nothing)
                Undo.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
            End If
            Undo.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
            For Each P In {1, 2, 3}
                With GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(P))
                    Assert.Equal(Tuple.Create(P, P + 1), Tuple.Create(.UpstreamJctLabel, .DownstreamJctLabel))
                End With
            Next
        Next
        Main.Close()
        Main.Dispose()
    End Sub

    ' Reservoir - pipe - reservoir drawn, J2 dragged and the model saved; File > Open of it (its
    ' name typed into the Open dialog) starts with nothing to undo: Undo is off and two Edit > Undo
    ' leave the opened model as it was (they moved J2 back and took P1, the earlier model's edits);
    ' Edit > Delete of P1 then turns Undo on
    <Fact>
    Public Sub AfterFileOpenFollowingEditsUndoIsOffAndTheOpenedModelKeepsItsObjects()
        Dim Main = StartBehindTheGate()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "UndoOpen" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Field = Function(Name As String) CType(GetType(FileDialog).GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Main.CMDialogOpen), Control)
        Dim Answer As New Timer With {.Interval = 200}
        AddHandler Answer.Tick, Sub()
                                    Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Visible AndAlso F.Text = "Open Model")
                                    If Box Is Nothing Then Return
                                    Answer.Stop()
                                    Box.BeginInvoke(Sub()
                                                        Field("fileNameComboBox").Text = Path
                                                        CType(Field("openSaveButton"), Button).PerformClick()
                                                    End Sub)
                                End Sub
        Try
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
            DrawPipe(New Point(100, 150), New Point(300, 150))
            For Each Stage In {Tuple.Create("OnMouseDown", 150), Tuple.Create("OnMouseMove", 200), Tuple.Create("OnMouseUp", 250)}
                GetType(Control).GetMethod(Stage.Item1, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GlobalDeclarations.FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, 300, Stage.Item2, 0)})
            Next
            GlobalDeclarations.ProjectPathName = Path
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            Answer.Start()
            GetType(MDIMain).GetMethod("tb_File_Open_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Open, Nothing)})
            Assert.False(Main.tb_Workspace_Undo.Enabled)
            For n = 1 To 2
                GetType(MDIMain).GetMethod("tb_Workspace_Undo_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Workspace_Undo, Nothing)})
            Next
            Assert.Equal(Tuple.Create(2, 1, New PointF(300, 250)), Tuple.Create(GlobalDeclarations.MaxJctIndex, GlobalDeclarations.MaxPipeIndex, GlobalDeclarations.JctObj(2).GoJunction.Center))
            ' the Edit menu follows a delete: nothing left to delete, the delete to undo
            EditDelete(Main, GlobalDeclarations.PipeObj(1).GoPipe)
            Assert.Equal(Tuple.Create(False, True), Tuple.Create(Main.tb_Edit_Delete.Enabled, Main.tb_Workspace_Undo.Enabled))
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' Reservoir - pipe - reservoir drawn and saved; Edit > Delete of the pipe, then (saved again)
    ' Edit > Duplicate of J1: File > New asks "Save changes to '<model>'?" after each, and Cancel
    ' keeps the model (both marked it with a flag that no save question reads, and New cleared it)
    <Fact>
    Public Sub AfterEditDeleteOrDuplicateFileNewAsksToSaveTheChange()
        StartTests.SaveChangesAnswer.Off()
        Dim Main = StartBehindTheGate()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "DeleteSave" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Questions As New List(Of String)
        Dim Answering As New Timer With {.Interval = 100}
        AddHandler Answering.Tick, Sub()
                                       For Each Box In Application.OpenForms.Cast(Of Form).Where(AddressOf StartTests.SaveChangesAnswer.IsTheQuestion).ToList
                                           If Box.DialogResult <> DialogResult.None Then Continue For
                                           Questions.Add(StartTests.SaveChangesAnswer.Text(Box))
                                           Box.DialogResult = DialogResult.Cancel
                                       Next
                                   End Sub
        Dim FileNew = Sub() GetType(MDIMain).GetMethod("tb_File_New_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_New, Nothing)})
        Try
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
            DrawPipe(New Point(100, 150), New Point(300, 150))
            GlobalDeclarations.ProjectPathName = Path
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            Answering.Start()
            EditDelete(Main, GlobalDeclarations.PipeObj(1).GoPipe)
            FileNew()
            Assert.Equal(Tuple.Create(2, 0), Tuple.Create(GlobalDeclarations.MaxJctIndex, GlobalDeclarations.MaxPipeIndex))
            Main.MNU_FileSave()
            GlobalDeclarations.FORMWorkspace.DiagramWS.Selection.Add(GlobalDeclarations.JctObj(1).GoJunction)
            GetType(MDIMain).GetMethod("tb_Edit_Duplicate_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Edit_Duplicate, Nothing)})
            FileNew()
            Assert.Equal(3, GlobalDeclarations.MaxJctIndex)
            Assert.Equal({"Save changes to '" & IO.Path.GetFileName(Path) & "'?", "Save changes to '" & IO.Path.GetFileName(Path) & "'?"}, Questions)
        Finally
            Answering.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' Reservoir - pipe - reservoir saved, then Edit > Duplicate of the pipe: File > 1 (the saved
    ' model) asks "Save changes to '<model>'?"; Cancel keeps the 2 pipes unsaved, Yes saves them and
    ' opens the file with its 2 (it opened the file with no question, and the duplicate was lost)
    <Fact>
    Public Sub FilePreviousAsksToSaveTheChangeFirst()
        StartTests.SaveChangesAnswer.Off()
        Dim Main = StartBehindTheGate()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "PreviousSave" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Answer = DialogResult.Cancel, Questions As New List(Of String)
        Dim Answering As New Timer With {.Interval = 100}
        AddHandler Answering.Tick, Sub()
                                       For Each Box In Application.OpenForms.Cast(Of Form).Where(AddressOf StartTests.SaveChangesAnswer.IsTheQuestion).ToList
                                           If Box.DialogResult <> DialogResult.None Then Continue For
                                           Questions.Add(StartTests.SaveChangesAnswer.Text(Box))
                                           Box.DialogResult = Answer
                                       Next
                                   End Sub
        Try
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(100, 150))
            Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Point(300, 150))
            DrawPipe(New Point(100, 150), New Point(300, 150))
            GlobalDeclarations.ProjectPathName = Path
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            GlobalDeclarations.LastFile(1) = Path
            GlobalDeclarations.FORMWorkspace.DiagramWS.Selection.Add(GlobalDeclarations.PipeObj(1).GoPipe)
            GetType(MDIMain).GetMethod("tb_Edit_Duplicate_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Edit_Duplicate, Nothing)})
            Answering.Start()
            For Each Answer In {DialogResult.Cancel, DialogResult.Yes}
                GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
                Assert.Equal(Tuple.Create(2, Answer = DialogResult.Yes), Tuple.Create(GlobalDeclarations.MaxPipeIndex, GlobalDeclarations.ModelSavedFlag = GlobalDeclarations.ModelSaveFlagEnum.modelIsSaved))
            Next
            Assert.Equal(2, Questions.Count)
        Finally
            Answering.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' The workspace shrink coefficient at the scales where one band meets the next (31, 249, 499)
    ' is the upper band's; those three scales matched no band and gave 0.
    <Fact>
    Public Sub ShrinkCoefficientAtABandsEdgeIsTheNextBands()
        Dim Main = StartBehindTheGate()
        Dim W = GlobalDeclarations.FORMWorkspace
        Assert.Equal({0.5, 0.35, 0.25}, {W.GetShrinkCoefficent(31), W.GetShrinkCoefficent(249), W.GetShrinkCoefficent(499)})
        Main.Close()
        Main.Dispose()
    End Sub

End Class

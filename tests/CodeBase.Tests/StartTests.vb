Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

' The windows tests share the program's global windows, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
' Leaving a model with unsaved changes (File > New, Edit > Clear, closing the main window) asks
' "Save changes to '<model>'?"; in every test it is answered No, as by a user who leaves the model
' without saving it, unless the test answers it itself (StartTests.SaveChangesAnswer.Off).
<Assembly: StartTests.SaveChangesAnswer>

Public Class StartTests

    ' The program starts to its main window, which asks the licence key; the key stand-in refuses
    ' and the program runs on as the Viewer.
    <Fact>
    Public Sub StartOpensTheMainWindowWithoutALicence()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Assert.NotNull(Main)
        Assert.True(Main.IsMdiContainer)
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Main.Show()
        Assert.True(CodeBase.GlobalDeclarations.ViewerVersion)
        Main.Close()
        Main.Dispose()
    End Sub


    ' Each Window menu command of the main window brings its primary window up as the active one.
    <Fact>
    Public Sub WindowMenuOpensEachPrimaryWindow()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        Dim Click = GetType(CodeBase.MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each Pair In {Tuple.Create(Of Object, Form)(Main.tb_Window_ModelData, CodeBase.GlobalDeclarations.FORMInput),
                          Tuple.Create(Of Object, Form)(Main.tb_Window_Output, CodeBase.GlobalDeclarations.FORMOutput),
                          Tuple.Create(Of Object, Form)(Main.tb_Window_VisualReport, CodeBase.GlobalDeclarations.FORMVisual),
                          Tuple.Create(Of Object, Form)(Main.tb_Window_GraphResults, CodeBase.GlobalDeclarations.FormGraphTabber),
                          Tuple.Create(Of Object, Form)(Main.tb_Window_Workspace, CodeBase.GlobalDeclarations.FORMWorkspace)}
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Pair.Item1, Nothing)})
            Assert.True(Pair.Item2.Visible)
        Next
        Main.Close()
        Main.Dispose()
    End Sub

    ' The start reads the preference file and the libraries and makes the model's objects and
    ' managers before the first click: a junction can be made, and File > New clears it again.
    <Fact>
    Public Sub StartMakesAndReadsTheModelsObjects()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        Assert.NotNull(CodeBase.ComponentData.DatabaseObj)
        Assert.Equal(1.0, CodeBase.ComponentData.ParameterData.DesignFactorJct, 6)
        Assert.NotNull(CodeBase.ComponentData.ParameterData.PreferredUnits(0))
        Assert.NotNull(CodeBase.ComponentData.WkspGroups)
        Assert.NotNull(CodeBase.Pipe_Mod.ForceSetManager)
        Assert.NotNull(CodeBase.ComponentData.SystemData.ProjectFluid)
        Assert.Equal(50000, CodeBase.ComponentData.SolutionData.MaxIterations)
        Assert.Equal(1, Main.ScenarioMgrControl1.TVW_Scenarios.Nodes.Count)
        Assert.Equal(1, LayerCount())
        Assert.False(Main.tb_Common_Run.Enabled)
        Assert.True(CodeBase.GlobalDeclarations.FORMWorkspace.ToolStrip1.Visible)
        CodeBase.GlobalDeclarations.ViewerVersion = False
        CodeBase.GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(1, CodeBase.GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
        Assert.Equal(1, CodeBase.GlobalDeclarations.MaxJctIndex)
        Main.MNU_FileNew()
        Assert.Equal(0, CodeBase.GlobalDeclarations.MaxJctIndex)
        Assert.Equal("", CodeBase.GlobalDeclarations.ProjectPathName)
        Main.Close()
        Main.Dispose()
    End Sub

    ' A pipe drawn between two reservoirs after File > New is made and connected, as after the
    ' start (the number register kept the old model's P1, and the new pipe was refused)
    <Fact>
    Public Sub APipeDrawnAfterFileNewIsMadeAndConnected()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim CloseRefusal As New Timer With {.Interval = 300}
        AddHandler CloseRefusal.Tick, Sub()
                                          For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                              If F IsNot Main AndAlso F.Modal AndAlso Not SaveChangesAnswer.IsTheQuestion(F) Then F.Close()
                                          Next
                                      End Sub
        CloseRefusal.Start()
        For Each Model In {"after the start", "after File > New"}
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 150))
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            Assert.Equal(1, CodeBase.GlobalDeclarations.MaxPipeIndex)
            Assert.Equal(CodeBase.GlobalDeclarations.JctObj(1).Number, CodeBase.GlobalDeclarations.PipeObj(1).UpstreamJctLabel)
            Assert.Equal(CodeBase.GlobalDeclarations.JctObj(2).Number, CodeBase.GlobalDeclarations.PipeObj(1).DownstreamJctLabel)
            GetType(CodeBase.MDIMain).GetMethod("tb_File_New_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_New, Nothing)})
        Next
        CloseRefusal.Dispose()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A model with unsaved changes is not dropped without the question "Save changes to '<model>'?"
    ' (Yes / No / Cancel) as File > Open asks it: Cancel keeps the model on File > New, Edit > Clear
    ' and the main window's close, No lets it go (they emptied it, and closed, with no question)
    <Fact>
    Public Sub LeavingAnUnsavedModelAsksToSaveItAndCancelKeepsIt()
        SaveChangesAnswer.Off()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Answer = DialogResult.Cancel, Questions As New List(Of String)
        Dim Answering As New Timer With {.Interval = 100}
        AddHandler Answering.Tick, Sub()
                                       For Each Box In Application.OpenForms.Cast(Of Form).Where(AddressOf SaveChangesAnswer.IsTheQuestion).ToList
                                           If Box.DialogResult <> DialogResult.None Then Continue For
                                           Questions.Add(SaveChangesAnswer.Text(Box))
                                           Box.DialogResult = Answer
                                       Next
                                   End Sub
        Answering.Start()
        WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 150))
        For Each Item In {Main.tb_File_New, Main.tb_Edit_clear}
            GetType(CodeBase.MDIMain).GetMethod(If(Item Is Main.tb_File_New, "tb_File_New_ItemClick", "tb_Edit_clear_ItemClick"), BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Item, Nothing)})
            Assert.Equal(1, CodeBase.GlobalDeclarations.MaxJctIndex)
        Next
        Main.Close()
        Assert.False(Main.IsDisposed)
        Assert.Equal({"Save changes to 'Untitled'?", "Save changes to 'Untitled'?", "Save changes to 'Untitled'?"}, Questions)
        Answer = DialogResult.No
        Main.Close()
        Assert.True(Main.IsDisposed OrElse Not Main.Visible)
        Assert.Equal(4, Questions.Count)
        Answering.Dispose()
        Main.Dispose()
    End Sub

    ' Answers the question to save the changes No in every test (a message filter sees each message
    ' of the question's own loop), unless the test turns it off
    Public Class SaveChangesAnswer
        Inherits Xunit.Sdk.BeforeAfterTestAttribute
        Implements IMessageFilter
        Private Shared ReadOnly Filter As New SaveChangesAnswer
        Private Shared Added, Answering As Boolean

        Public Overrides Sub Before(ByVal methodUnderTest As MethodInfo)
            Answering = True
            If Not Added Then Application.AddMessageFilter(Filter)
            Added = True
        End Sub

        Friend Shared Sub Off()
            Answering = False
        End Sub

        ' The text of a message box (Mono draws it and keeps it in a field of its own)
        Friend Shared Function Text(ByVal Box As Form) As String
            Dim Field = Box.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            Return If(Field Is Nothing, "", CStr(Field.GetValue(Box)))
        End Function

        Friend Shared Function IsTheQuestion(ByVal Box As Form) As Boolean
            Return Text(Box).StartsWith("Save changes to '")
        End Function

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If Answering Then
                For Each Box In Application.OpenForms.Cast(Of Form).Where(AddressOf IsTheQuestion).ToList
                    Box.DialogResult = DialogResult.No
                Next
            End If
            Return False
        End Function
    End Class

    ' Read apart from the test's own body: Mono runs a module's initializer when a method that
    ' names it is compiled, before the start has set the preferences it reads.
    Private Shared Function LayerCount() As Integer
        Return CodeBase.Workspace_Layers_Module.WorkspaceLayersDS.Layer.Rows.Count
    End Function

End Class

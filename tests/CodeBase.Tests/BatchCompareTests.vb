Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class BatchCompareTests

    ' Two saved models (two reservoirs 100 ft and 50 ft, 1000 ft and then 2000 ft of 6.065 in pipe)
    ' listed in File > Batch Run after a JSON_EXPORT=folder/ line: Run writes the compare summary
    ' into the folder, and each model's pipe table in it is the one its Output window shows after
    ' Run Model.
    <Fact>
    Public Sub BatchRunWritesBothModelsToTheCompareExport()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "BatchCompareTests" & Guid.NewGuid.ToString("N"))
        Dim Files = {IO.Path.Combine(Folder, "base.imp"), IO.Path.Combine(Folder, "long.imp")}
        IO.Directory.CreateDirectory(Folder)
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        For Each X In {100, 400}
            Dim Button = GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox02", Flags).GetValue(W)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        ' Water, as the Fluid panel leaves it
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise" : .BulkModulus = 319000 : .BulkModulusUnits = "psi"
            .VaporPressure = 0.25 : .VaporPressureUnits = "psia" : .Temperature = 70 : .TemperatureUnits = "deg. F" : .Pressure = 14.7 : .PressureUnits = "psia"
        End With
        ' The modal windows: each reservoir's window OK, Run Model's progress View Output and its
        ' question on the last output OK, the batch list typed and Run; the rest (the Viewer's
        ' export note, the batch status) are closed
        Dim Batch As CodeBase.BatchManager_Form = Nothing
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Not Box.Modal OrElse Box Is F OrElse Not Box.Visible Then Continue For
                                        If TypeOf Box Is CodeBase.Tank_Form Then
                                            CType(Box, CodeBase.Tank_Form).BTN_OK.PerformClick()
                                        ElseIf TypeOf Box Is CodeBase.General_RadioButtons_Form Then
                                            CType(Box, CodeBase.General_RadioButtons_Form).BTN_OK.PerformClick()
                                        ElseIf TypeOf Box Is CodeBase.BatchManager_Form AndAlso Batch Is Nothing Then
                                            Batch = CType(Box, CodeBase.BatchManager_Form)
                                            For Each Entry In {"JSON_EXPORT=" & Folder & IO.Path.DirectorySeparatorChar, Files(0), Files(1)}
                                                Batch.TXT_Entry.Text = Entry
                                                Batch.BTN_Add.PerformClick()
                                            Next
                                            Batch.BTN_Run.PerformClick()
                                        ElseIf Not TypeOf Box Is CodeBase.SolutionProgress_Form Then
                                            Box.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        For j As Integer = 1 To 2
            With CodeBase.GlobalDeclarations.JctObj(j).JTank
                .LiquidElevation = If(j = 1, 100, 50) : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
            W.WorkspaceJctIndex = j
            W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(j).GoJunction)
        Next
        ' Saved with File > Save, then run with Run Model for its Output window's pipe row
        Dim Rows As New List(Of String)
        For i As Integer = 0 To 1
            If i = 1 Then CodeBase.GlobalDeclarations.PipeObj(1).ClearAllLengthSegments() : CodeBase.GlobalDeclarations.PipeObj(1).AddLengthSegment(2000, 0)
            CodeBase.GlobalDeclarations.ProjectPathName = Files(i)
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.GetFileName(Files(i))
            Main.MNU_FileSave()
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRD_PipeOutput
            Rows.Add(String.Join("|", Enumerable.Range(0, Grid.Cols).Select(Function(C) Grid.TextMatrix(1, C))))
        Next
        GetType(CodeBase.MDIMain).GetMethod("tb_File_BatchRun_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_BatchRun, Nothing)})
        Closer.Stop()
        Dim Summary = IO.Directory.GetFiles(Folder, "*.AFTTESTSUMMARY", IO.SearchOption.AllDirectories).Single()
        Dim Export As CodeBase.CompareTools.Compare_Export
        Using Stream = IO.File.OpenRead(Summary)
            Export = CodeBase.CompareTools.Tools.ReadObjectFromJSONStream(Of CodeBase.CompareTools.Compare_Export)(Stream)
        End Using
        Assert.Equal({"base", "long"}, Export.Models.Keys.ToArray())
        Assert.Equal(Rows, Export.Models.Values.Select(Function(M) String.Join("|", M.Grids("Pipe_Output_Table").RawCellDataStrings(1))).ToList())
        Assert.NotEqual(Rows(0), Rows(1))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
        IO.Directory.Delete(Folder, True)
    End Sub

    ' A compare export with no graphs in the graph list ends the graph process it started, so the
    ' Graph Results list is usable again afterwards.
    <Fact>
    Public Sub CompareExportWithNoGraphsLeavesTheGraphListUsable()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Log As New List(Of String)
        Assert.Empty(CodeBase.CompareTools.Tools.GetGraphs(New CodeBase.CompareTools.Compare_Export, Log))
        Assert.True(Main.GraphList.lst_Current.Enabled, String.Join(vbLf, Log))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' Two listed graphs of the same name, one in My Graphs and one in another folder: the compare
    ' export keeps both (the second's key was the first's, so Add threw and the export ended with
    ' one graph and the graph list left disabled).
    <Fact>
    Public Sub CompareExportKeepsGraphsOfOneNameInTwoFolders()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Log As New List(Of String)
        CodeBase.GlobalDeclarations.CurrentGraphSets.Add(New CodeBase.Graph_Cls With {.Name = "Flow"})
        CodeBase.GlobalDeclarations.CurrentGraphSets.Add(New CodeBase.Graph_Cls With {.Name = "Flow", .GroupKey = "Other"})
        CodeBase.Graph_Cls.FillGraphList()
        Assert.Equal(2, CodeBase.CompareTools.Tools.GetGraphs(New CodeBase.CompareTools.Compare_Export With {.OriginalResultDirectory = IO.Path.GetTempPath()}, Log).Count)
        Assert.True(Main.GraphList.lst_Current.Enabled, String.Join(vbLf, Log))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

End Class

Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class ResultsTests

    ' The compare export reads the tables on the Output window's pages under their page's name,
    ' and names a control it cannot read by that control's own type.
    <Fact>
    Public Sub CompareExportReadsTheOutputPages()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        Output.GRD_PipeOutput.Rows = 2
        Output.GRD_PipeOutput.Cols = 2
        Output.GRD_PipeOutput.TextMatrix(1, 1) = "12.5"
        Dim Page As New CodeBase.AFTTabPage With {.Name = "Pipes"}
        Page.Controls.Add(Output.GRD_PipeOutput)
        Page.Controls.Add(New Label With {.Name = "Note"})
        Output.TAB_PipeOutput.TabPages.Add(Page)
        Dim Log As New List(Of String), Lists As New Dictionary(Of String, List(Of String))
        Dim Grids As New Dictionary(Of String, CodeBase.CompareTools.Compare_Export.Model.Grid)
        CodeBase.CompareTools.Tools.GetGrids(Log, Grids, Lists)
        Assert.Equal("12.5", Grids("Pipes").RawCellDataStrings(1)(1))
        Assert.Contains(Log, Function(Line) Line.Contains("'System.Windows.Forms.Label'"))
        Output.ClearFormOutputCtrls(2)
        Main.Close()
        Main.Dispose()
    End Sub

    ' After the steady run of a reservoir (100 ft) through 1000 ft of 6.065 in pipe to a branch
    ' and on to two reservoirs (50 ft, 40 ft), View Output shows the general, warnings, pipe and
    ' junction pages; the pipe table's flow and velocity columns hold the solver's flow in the
    ' pipe, and the junction table gives the reservoir its flow as the pipe table does (the
    ' branch's N/A cells leave the column's numbers as they are); its profile graph holds its
    ' pressures.
    <Fact>
    Public Sub OutputWindowShowsTheSteadyRun()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        For Each Drop In {Tuple.Create("02", 100, 100), Tuple.Create("02", 400, 100), Tuple.Create("01", 250, 100), Tuple.Create("02", 250, 250)}
            Dim Button = GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox" & Drop.Item1, Flags).GetValue(W)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(Drop.Item2, Drop.Item3))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        For Each Line In {Tuple.Create(100, 100, 250, 100), Tuple.Create(250, 100, 400, 100), Tuple.Create(250, 100, 250, 250)}
            GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            For Each Step1 In {Tuple.Create("Down", Line.Item1, Line.Item2), Tuple.Create("Move", Line.Item3, Line.Item4), Tuple.Create("Up", Line.Item3, Line.Item4)}
                W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, Step1.Item3, 0)})
            Next
        Next
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!), Tuple.Create(4, 40.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        For P = 1 To 3
            With CodeBase.GlobalDeclarations.PipeObj(P)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
            End With
        Next
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ResultsTests_steady.imp")
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then Box.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Closer.Stop()
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        For Each Page In {Output.TAB_GeneralOutput.TabPageFromKey("General"), Output.TAB_GeneralOutput.TabPageFromKey("Warnings"), Output.TAB_PipeOutput.TabPageFromKey("Pipe_Output_Table"), Output.TAB_JunctionOutput.TabPageFromKey("All_Junction_Table")}
            Assert.NotNull(Page)
        Next
        Dim Flow = CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe
        Assert.True(Flow > 0)
        ' Each column holds the value its heading names: the solver's flow in gal/min and its velocity
        Dim Cell = Function(Head As String) Val(Output.GRD_PipeOutput.TextMatrix(1, Enumerable.Range(1, Output.GRD_PipeOutput.Cols - 1).First(Function(C) Output.GRD_PipeOutput.TextMatrix(0, C).StartsWith(Head))))
        With CodeBase.GlobalDeclarations.PipeObj(1)
            Assert.InRange(Cell("Vol. Flow") / (Flow / .rho * 448.83), 0.999, 1.001)
            Assert.InRange(Cell("Velocity") / (Flow / .rho / .Area(CodeBase.GlobalDeclarations.diaChangeEnum.diaSolverReduced)), 0.999, 1.001)
        End With
        ' The junction table gives reservoir J1 the flow of pipe 1 as the pipe table does; the branch has no flow through it
        Dim Text = Function(Grid As CodeBase.AFTGrid, Row As Integer, Head As String) Grid.TextMatrix(Row, Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).StartsWith(Head)))
        Assert.Equal(Text(Output.GRD_PipeOutput, 1, "Vol. Flow"), Text(Output.GRDLST_JunctionOutput(0), 1, "Vol. Flow"))
        Assert.Equal("N/A", Text(Output.GRDLST_JunctionOutput(0), 3, "Vol. Flow"))
        ' A double-click on the Velocity heading opens Change Units, and feet/min converts the column
        Dim Before = Cell("Velocity")
        Dim Chooser As New Timer With {.Interval = 100}
        AddHandler Chooser.Tick, Sub()
                                     For Each Units In Application.OpenForms.OfType(Of CodeBase.ChangeUnits_Form)().ToList()
                                         Units.LST_Units.SelectedIndex = Units.LST_Units.FindStringExact("feet/min")
                                         Units.BTN_OK.PerformClick()
                                     Next
                                 End Sub
        Chooser.Start()
        Output.GRD_PipeOutput.MouseDownRow = 0
        Output.GRD_PipeOutput.MouseDownCol = Enumerable.Range(1, Output.GRD_PipeOutput.Cols - 1).First(Function(C) Output.GRD_PipeOutput.TextMatrix(0, C).StartsWith("Velocity"))
        GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(Output.GRD_PipeOutput, {EventArgs.Empty})
        Chooser.Stop()
        Assert.InRange(Cell("Velocity") / (Before * 60), 0.999, 1.001)
        ' View > Select Graph Data, Profile, the pipe, Generate: the static pressure runs from the pipe's inlet to its outlet pressure
        GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
        Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
        GraphData.tab_Specs.SelectedTabPage = GraphData.tab_Profile
        GraphData.chklst_ProfilePipes.SetItemChecked(0, True)
        GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
        Dim Profile = CodeBase.GlobalDeclarations.FORMGraph.GRA_Data.Series(0).Points
        Assert.Equal({CodeBase.SolveMod.MaxMinPipePress(1, 1), CodeBase.SolveMod.MaxMinPipePress(1, 2)}, {CSng(Profile(0).Values(0)), CSng(Profile(Profile.Count - 1).Values(0))})
        Assert.Contains(Profile(Profile.Count - 1).Values(0).ToString(), CStr(CodeBase.Graphics.CopyGraphDataToStr()))
        GraphData.Hide()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A steady run's profile graph (reservoirs of 100 ft and 50 ft, 1000 ft of 6.065 in pipe) put on
    ' the Graph List and saved with the model draws again in a new session: File > 1 opens the model,
    ' and a double-click on the listed graph draws its profile, Select Graph Data never opened since
    ' the start.
    <Fact>
    Public Sub ListedGraphDrawsAfterOpenInAFreshSession()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "ResultsTests" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then Box.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
        Try
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 100))
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(400, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(400, 100))
            For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
                With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                    .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig" : .DepthUnits = "feet"
                End With
            Next
            With CodeBase.GlobalDeclarations.PipeObj(1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
            End With
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            End With
            CodeBase.GlobalDeclarations.ProjectPathName = Path
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
            Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
            GraphData.tab_Specs.SelectedTabPage = GraphData.tab_Profile
            GraphData.chklst_ProfilePipes.SetItemChecked(0, True)
            GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim Profile = Function() CodeBase.GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Select(Function(S) String.Join(" ", S.Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)))).ToList()
            Dim Drawn = Profile()
            Assert.NotEmpty(Drawn)
            GraphData.Hide()
            Main.GraphList.AddGraph("Profile P1")
            Main.MNU_FileSave()
            Main.Close()
            Main.Dispose()
            ' the new session: the model opened and the listed graph double-clicked
            Main = WorkspaceTests.StartBehindTheGate()
            CodeBase.GlobalDeclarations.LastFile(1) = Path
            GetType(CodeBase.MDIMain).GetMethod("tb_File_Previous_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
            Dim Node = Main.GraphList.lst_Current.Nodes(0).Nodes("Profile P1")
            GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Flags).Invoke(Main.GraphList.lst_Current, {New TreeNodeMouseClickEventArgs(Node, MouseButtons.Left, 2, 0, 0)})
            Assert.Equal(Drawn, Profile())
        Finally
            Closer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' The pump model's reservoirs and pump, dropped from the toolbox, save their transient data as
    ' the Output Junctions box says by default (its preference was read by nothing, so Select Graph
    ' Data listed no junction): after the transient run they are listed, and the pump's speed graphs
    ' at the run's 100 %; the same model then runs steady, its pump's rise on its curve at the flow.
    <Fact>
    Public Sub DroppedJunctionsSaveTheirTransientDataByDefault()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        TransientTests.RunPumpTransient(Nothing, Sub(Pump) Pump.TXT_Elevation.Text = "0", 1,
            Sub(Messages)
                Assert.Contains("Calculations complete.", Messages)
                Dim Main = CodeBase.GlobalDeclarations.FORMMDI
                GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
                Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
                GraphData.tab_Specs.SelectedTabPage = GraphData.tab_TransientJct
                Assert.Equal({"J1 (Reservoir)", "J2 (Pump)", "J3 (Reservoir)"}, GraphData.lst_TransientJunctionsSelect.Items.Cast(Of Object).Select(Function(I) I.ToString()))
                GraphData.lst_TransientJunctionsSelect.SelectedIndex = 1
                GraphData.btn_TransientJunctionsAddJunction.PerformClick()
                With GraphData.tvw_TransientJunctionParameters
                    .tvw_Params.FocusedNode = .tvw_Params.Nodes(0)
                    .CMB_Parameter.SelectedIndex = .CMB_Parameter.Items.Cast(Of Object).ToList().FindIndex(Function(O) O.ToString() = "Speed")
                End With
                GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
                Dim Speeds = CodeBase.GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)().Single(Function(S) S.Name = "Speed - J2").Points
                Assert.All(Speeds.Cast(Of DevExpress.XtraCharts.SeriesPoint), Sub(P) Assert.Equal(100, P.Values(0), 2))
                GraphData.Hide()
                Messages.Clear()
                Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
                GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
                Assert.Contains("Calculations complete.", Messages)
                With CodeBase.GlobalDeclarations.PipeObj(1)
                    Dim Q = .OutputFlowPipe / .rho * 448.83, Rise = (CodeBase.GlobalDeclarations.PipeObj(2).OutputPressureStag(1) - .OutputPressureStag(2)) * 144 / .rho
                    Assert.InRange(Rise, 100 - 0.01 * Q - 0.00002 * Q ^ 2 - 0.05, 100 - 0.01 * Q - 0.00002 * Q ^ 2 + 0.05)
                End With
            End Sub, False)
    End Sub

    ' A check valve (K 1, closing at 0 ft/sec, typed into its window) between reservoirs of 10 ft and
    ' 50 ft, run steady: the Output has a Valve Summary page (none before the mend: it was built only
    ' for junction types no junction has) and it lists the check valve with its flow; the valve
    ' closes, and its K, which does not apply, reads N/A in the window and in the table's Excel
    ' export (before the mend blank in the window and -1E+30 in the sheet).
    <Fact>
    Public Sub ValveSummaryListsACheckValve()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                                       Sub(CV)
                                                                           CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                           CV.TXT_CloseVelocity.Text = "0" : CV.TXT_DeltaPressure.Text = "1"
                                                                           CV.BTN_OK.PerformClick()
                                                                       End Sub, 200, 10, 50)
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        Assert.NotNull(Output.TAB_GeneralOutput.TabPageFromKey("Valve_Summary"))
        Dim Grid = Output.GRDLST_Summary(CodeBase.GlobalDeclarations.OutputPageEnum.PAGE_VALVE_SUMMARY)
        Dim Text = Function(Head As String) Grid.TextMatrix(1, Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).Replace(vbCrLf, " ").StartsWith(Head)))
        Assert.Equal({"CHECK", "N/A"}, {Text("Valve Type"), Text("K")})
        Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, Val(Text("Mass Flow")), 1)
        Dim Book = ExportValveSummary(Grid)
        Using Written As New ClosedXML.Excel.XLWorkbook(Book)
            Dim Sheet = Written.Worksheet("Valve Summary")
            Assert.Equal("N/A", Sheet.Cell(3, Sheet.Row(1).CellsUsed().First(Function(C) C.GetString() = "K").Address.ColumnNumber).GetString())
        End Using
        CodeBase.GlobalDeclarations.ExcelExportMgr = New CodeBase.ExcelExportManager
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The Valve Summary table's right-click Add to Excel Export Manager, and Export into an empty
    ' workbook; returns the workbook's path.
    Private Shared Function ExportValveSummary(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "ValveSummary.xlsx"), Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Using Empty As New ClosedXML.Excel.XLWorkbook
            Empty.Worksheets.Add("Sheet1")
            Empty.SaveAs(Book)
        End Using
        Dim Exported As Boolean
        Using Exporter As New Timer With {.Interval = 200}
            AddHandler Exporter.Tick, Sub()
                                          For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                              Dim Manager = TryCast(F, CodeBase.ExcelExportManager_Form)
                                              If Manager IsNot Nothing AndAlso Not Exported Then
                                                  Exported = True
                                                  Manager.CMB_FileLocationType.SelectedIndex = 1 : Manager.TXT_WorkBookPathName.Text = Book
                                                  Manager.BeginInvoke(Sub() Manager.BTN_Export.PerformClick())
                                              ElseIf F.Modal AndAlso F.Visible Then
                                                  F.DialogResult = DialogResult.Cancel
                                              End If
                                          Next
                                      End Sub
            Exporter.Start()
            Dim Corner = Grid.PointToScreen(New Drawing.Point(Grid.GetCellRect(0, 0).Left + 2, Grid.GetCellRect(0, 0).Top + 2))
            GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(Grid, {New MouseEventArgs(MouseButtons.Right, 1, Grid.PointToClient(Corner).X, Grid.PointToClient(Corner).Y, 0)})
            GetType(Control).GetMethod("WndProc", Flags).Invoke(Grid, {Message.Create(Grid.Handle, &H7B, Grid.Handle, New IntPtr((Corner.Y << 16) Or (Corner.X And &HFFFF)))})
            Grid.ContextMenuStrip.Items(0).PerformClick()
            Grid.ContextMenuStrip.Close()
        End Using
        Return Book
    End Function

    ' The check valve of ValveSummaryListsACheckValve between a 10 ft and a 50 ft reservoir, which the
    ' steady run closes, and a valve (Cv 400, typed into its window) from the 10 ft reservoir to a 0 ft
    ' one, run as a transient: the Valve Summary's Excel export writes each valve's state as the window
    ' shows it, Failed Closed and Open (before the mend Open and Open: the output file the transient's
    ' state is read from was closed, and each cell read the state of the table's first row).
    <Fact>
    Public Sub TransientValveSummaryExportsEachValvesState()
        Dim Main = WorkspaceTests.StartBehindTheGate(), W = CodeBase.GlobalDeclarations.FORMWorkspace
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(W.IMGToolbox10,
                                                                           Sub(CV)
                                                                               CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                               CV.TXT_CloseVelocity.Text = "0" : CV.TXT_DeltaPressure.Text = "1"
                                                                               CV.BTN_OK.PerformClick()
                                                                           End Sub, 100, 10, 50)
            ' the Confirmation that the steady results are cleared answered OK
            Using Closer As New Timer With {.Interval = 200}
                AddHandler Closer.Tick, Sub()
                                            For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(M) M.Modal AndAlso M.Visible).ToList()
                                                F.DialogResult = DialogResult.OK
                                            Next
                                        End Sub
                Closer.Start()
                WorkspaceTests.Drop(W.IMGToolbox08, New Drawing.Point(300, 350))
                WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(500, 350))
                WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 350))
                WorkspaceTests.DrawPipe(New Drawing.Point(300, 350), New Drawing.Point(500, 350))
            End Using
            Using Frm As New CodeBase.JunctionSpec_Form(8) With {.CurrentJctIndex = 4}
                Frm.SetupFormBeforeLoad()
                Frm.Show()
                Frm.Fields(0).TXT_Value.Text = "0" : Frm.Fields(1).TXT_Value.Text = "400"
                Frm.BTN_OK.PerformClick()
            End Using
            For P = 1 To 4
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    If P > 2 Then .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(100, 0) : .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.0018 : .RoughnessUnits = "inches"
                    .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.GlobalDeclarations.JctObj(5).JTank
                .LiquidElevation = 0 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
            For Each J In {Tuple.Create(1, 2), Tuple.Create(3, 1), Tuple.Create(5, 1)}
                With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                    .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0 : .PipeDepthElev(J.Item2) = 0
                End With
            Next
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.SystemData
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 0.1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 0.1
            End With
            Assert.Contains("Calculations complete.", TransientTests.RunSectioned(Main))
            Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRDLST_Summary(CodeBase.GlobalDeclarations.OutputPageEnum.PAGE_VALVE_SUMMARY)
            Dim StateColumn = Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).Replace(vbCrLf, " ").Trim = "Valve State")
            Dim Window = Enumerable.Range(1, Grid.Rows - 1).Select(Function(R) Grid.TextMatrix(R, StateColumn).Trim).ToList()
            Assert.Equal({"Failed Closed", "Open"}, Window)
            Using Written As New ClosedXML.Excel.XLWorkbook(ExportValveSummary(Grid))
                Dim Sheet = Written.Worksheet("Valve Summary"), Column = Sheet.Row(1).CellsUsed().First(Function(C) C.GetString() = "Valve State").Address.ColumnNumber
                Assert.Equal(Window, {3, 4}.Select(Function(R) Sheet.Cell(R, Column).GetString()).ToList())
            End Using
        Finally
            CodeBase.GlobalDeclarations.ExcelExportMgr = New CodeBase.ExcelExportManager
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Reservoir (100 ft) - 1000 ft - check valve (K 1, typed into its window) - 200 ft - reservoir (0 ft),
    ' run as a transient; the Visual Report window opened from the Window menu and its pipe animation set
    ' up by DisplayVisualReport (which nothing calls: the window points to the Workspace layers). The
    ' animation bar's step track bar dragged to step 4 shows step 4, its time and the pipes' colours at
    ' that step (the bar's handlers were joined to nothing: the step stayed 0 and no pipe was coloured).
    <Fact>
    Public Sub VisualReportAnimationStepsWithItsTrackBar()
        Dim Main = WorkspaceTests.StartBehindTheGate(), Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Try
            RunCheckValveTransientIntoVisualReport(Main)
            Dim V = CodeBase.GlobalDeclarations.FORMVisual
            Assert.True(V.barAnimate.Visible)
            Assert.True(CodeBase.ComponentData.TransientControl.TotalTimeSteps >= 4)
            ' the thumb dragged from step 0 to step 4
            Dim Bar = CType(GetType(DevExpress.XtraBars.BarItemLink).GetField("Editor", Flags).GetValue(V.TB_Step.Links(0)), TrackBar)
            GetType(TrackBar).GetMethod("OnMouseDown", Flags).Invoke(Bar, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Bar.Value = 4
            GetType(TrackBar).GetMethod("OnMouseUp", Flags).Invoke(Bar, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Equal("4", CStr(V.TXT_Step.EditValue))
            Assert.Equal(Format(4 * CodeBase.ComponentData.TransientControl.TimeStepSeconds, "0.0000"), CStr(V.TXT_Time.EditValue))
            Assert.NotNull(CodeBase.GlobalDeclarations.PipeObj(2).VRObject.ColorBlend)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The run of VisualReportAnimationStepsWithItsTrackBar: the check valve between reservoirs of 100 ft
    ' and 0 ft run as a transient, and the Visual Report window opened with its pipe animation.
    Private Shared Sub RunCheckValveTransientIntoVisualReport(ByVal Main As CodeBase.MDIMain)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                                       Sub(CV)
                                                                           CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                           CV.TXT_CloseVelocity.Text = "0" : CV.TXT_DeltaPressure.Text = "1"
                                                                           CV.BTN_OK.PerformClick()
                                                                       End Sub, 200, 100, 0)
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        For Each P In {1, 2}
            With CodeBase.GlobalDeclarations.PipeObj(P)
                .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
            End With
        Next
        For Each J In {1, 3}
            With CodeBase.GlobalDeclarations.JctObj(J).JTank
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
            End With
        Next
        With CodeBase.ComponentData.SystemData
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        With CodeBase.ComponentData.TransientControl
            .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
        End With
        Assert.Contains("Calculations complete.", TransientTests.RunSectioned(Main))
        GetType(CodeBase.MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_VisualReport, Nothing)})
        CodeBase.Graphics.VisualOutput.AnimateOn = True
        CodeBase.Graphics.DisplayVisualReport()
    End Sub

    ' Two 1000 ft pipes drawn outward from a branch to reservoirs of 50 ft each, run steady (no
    ' flow): the profile of both pipes runs over their 2000 ft (it was refused as not continuous).
    <Fact>
    Public Sub ProfileOfTwoPipesWithNoFlowRunsOverBoth()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then Box.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100))
            WorkspaceTests.Drop(W.IMGToolbox01, New Drawing.Point(250, 100))
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(400, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(250, 100), New Drawing.Point(100, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(250, 100), New Drawing.Point(400, 100))
            For Each J In {1, 3}
                With CodeBase.GlobalDeclarations.JctObj(J).JTank
                    .LiquidElevation = 50 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                End With
            Next
            For P = 1 To 2
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ResultsTests_noflow.imp")
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
            Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
            GraphData.tab_Specs.SelectedTabPage = GraphData.tab_Profile
            GraphData.chklst_ProfilePipes.SetItemChecked(0, True)
            GraphData.chklst_ProfilePipes.SetItemChecked(1, True)
            GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim Points = CodeBase.GlobalDeclarations.FORMGraph.GRA_Data.Series(0).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Assert.InRange(Points.Max(Function(Pt) CDbl(Pt.Argument)), 1999, 2001)
            GraphData.Hide()
        Finally
            Closer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump's transient run graphed in Select Graph Data's Junctions page with three graphs
    ' (Add Graph): the first draws in the main graph and the other two stack under it in the order
    ' built, the first of them on top (it went under the next).
    <Fact>
    Public Sub StackedGraphsFollowTheOrderBuilt()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        TransientTests.RunPumpTransient(Nothing, Sub(Pump) Pump.TXT_Elevation.Text = "0", 1,
            Sub(Messages)
                Dim Main = CodeBase.GlobalDeclarations.FORMMDI
                GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
                Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
                GraphData.tab_Specs.SelectedTabPage = GraphData.tab_TransientJct
                GraphData.lst_TransientJunctionsSelect.SelectedIndex = 1
                GraphData.btn_TransientJunctionsAddJunction.PerformClick()
                With GraphData.tvw_TransientJunctionParameters
                    For Each Name In {"Head Rise", "Power"}
                        .BTN_AddGraph.PerformClick()
                        .CMB_Parameter.SelectedIndex = .CMB_Parameter.Items.Cast(Of Object).ToList().FindIndex(Function(O) O.ToString() = Name)
                    Next
                End With
                GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
                Dim Stacked = CodeBase.GlobalDeclarations.FORMGraph.docGraphTiler.GraphsAndChildren
                Assert.Equal(3, Stacked.Count)
                Assert.True(Stacked(1).Top < Stacked(2).Top)
                GraphData.Hide()
            End Sub, False)
    End Sub

    ' A transient XTS graph saved with user-specified start and stop times comes back with those
    ' times in its time range boxes (they went into the Pump vs. System flow range boxes).
    <Fact>
    Public Sub SavedXTSGraphRestoresItsTimeRange()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
        Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
        GraphData.FormUsageType = CodeBase.GraphData_Form.formusageEnum.formusageTransientXTSData
        GraphData.opt_XTSTimeRange_UserSpecified.Checked = True
        GraphData.txt_XTSTimeRangeStart.Text = "1.5"
        GraphData.txt_XTSTimeRangeStop.Text = "4"
        Dim Saved = GraphData.GraphParamsSave()
        GraphData.txt_XTSTimeRangeStart.Text = "9"
        GraphData.GraphParamsLoad(Saved)
        Assert.Equal({"1.5", "4"}, {GraphData.txt_XTSTimeRangeStart.Text, GraphData.txt_XTSTimeRangeStop.Text})
        GraphData.Hide()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The check valve run of VisualReportAnimationStepsWithItsTrackBar in the Visual Report's pipe
    ' animation, auto scale off with 100 and 50 typed as the scale ends, then its units changed from
    ' psia to psig: the ends become about 85.3 and 35.3 psig (they stayed 100 and 50, now in psig).
    <Fact>
    Public Sub VisualReportScaleEndsFollowAUnitsChange()
        Dim Main = WorkspaceTests.StartBehindTheGate(), Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Try
            RunCheckValveTransientIntoVisualReport(Main)
            Dim U = CodeBase.GlobalDeclarations.FORMVisual.PipeAnimationControl
            U.CMB_ParameterUnits.Change_ComboBox_ListIndex("psia")
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Flags).Invoke(U.CMB_ParameterUnits, {EventArgs.Empty})
            U.CHK_AutoScale.Checked = False
            For Each Box In {Tuple.Create(U.TXT_MaxValue, "100", "TXT_MaxValue_Leave"), Tuple.Create(U.TXT_MinValue, "50", "TXT_MinValue_Leave")}
                Box.Item1.Text = Box.Item2
                U.GetType().GetMethod(Box.Item3, Flags).Invoke(U, {Box.Item1, EventArgs.Empty})
            Next
            U.CMB_ParameterUnits.Change_ComboBox_ListIndex("psig")
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Flags).Invoke(U.CMB_ParameterUnits, {EventArgs.Empty})
            Assert.Equal("psig", CodeBase.Graphics.VisualOutput.AnimateParameterUnits)
            Assert.InRange(CodeBase.Graphics.VisualOutput.AnimateScaleMax, 85.2!, 85.4!)
            Assert.InRange(CodeBase.Graphics.VisualOutput.AnimateScaleMin, 35.2!, 35.4!)
            Assert.InRange(Val(U.TXT_MaxValue.Text), 85.2, 85.4)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Three pipes drawn and the first deleted, so pipe 3 takes the first place in the model: in
    ' Select Graph Data's profile animating the output, pipe 3 checked stays checked when Minimum,
    ' then Maximum and Minimum, then the steady state are picked (the list was searched for a pipe
    ' numbered 1, or pipe 3 was kept past the end of an array of two, and the check was lost).
    <Fact>
    Public Sub ProfileKeepsAPipesCheckWhenMinimumIsPicked()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            For Y = 100 To 300 Step 100 : WorkspaceTests.DrawPipe(New Drawing.Point(100, Y), New Drawing.Point(300, Y)) : Next
            CodeBase.Workspace_Mod.SwitchAndDelPipe(1, 0, True)
            GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
            Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
            GraphData.tab_Specs.SelectedTabPage = GraphData.tab_Profile
            GraphData.cmb_ProfilePathType.SelectedIndex = 0
            GraphData.Opt_ProfileAnimateOutput.Checked = True
            GraphData.chklst_ProfilePipes.SetItemChecked(CodeBase.AFTListControlMembers.AFTListGetIndex(GraphData.chklst_ProfilePipes, 3), True)
            For Each Pick In {3, 1, -1}
                If Pick > 0 Then GraphData.cmb_ProfileMaxMin.SelectedIndex = Pick Else GraphData.chk_ProfileSteadyState.Checked = True
                GetType(CodeBase.GraphData_Form).GetMethod(If(Pick > 0, "cmb_ProfieMaxMin_SelectedIndexChanged", "OPT_ParameterProfile_SteadyState_CheckedChanged"), Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
                Assert.Equal({"3"}, GraphData.chklst_ProfilePipes.CheckedIndices.Cast(Of Integer).Select(Function(I) CStr(GraphData.chklst_ProfilePipes.AFTList(I).Value)).ToArray())
            Next
            GraphData.Hide()
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The three pipes of ProfileKeepsAPipesCheckWhenMinimumIsPicked with pipe 3 selected on the
    ' Workspace: the Visual Report pipe animation's Workspace selection button checks pipe 3 alone,
    ' and so does Select Special with None and then pipe 3 ticked, first in its list in model
    ' order (each checked pipe 2, first in the animation's list sorted by number). With no run, the
    ' scale's message that there is no output is answered.
    <Fact>
    Public Sub VisualReportAnimationChecksTheWorkspaceSelectedPipe()
        Dim Main = WorkspaceTests.StartBehindTheGate(), Flags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If TypeOf Box Is CodeBase.SelectSpecial_Form Then CType(Box, CodeBase.SelectSpecial_Form).BTN_None.PerformClick() : CType(Box, CodeBase.SelectSpecial_Form).LST_ShowPipes.SetItemChecked(0, True)
                                        If Box.Modal AndAlso Box.Visible Then Box.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        Closer.Start()
        Try
            For Y = 100 To 300 Step 100 : WorkspaceTests.DrawPipe(New Drawing.Point(100, Y), New Drawing.Point(300, Y)) : Next
            CodeBase.Workspace_Mod.SwitchAndDelPipe(1, 0, True)
            CodeBase.GlobalDeclarations.FORMWorkspace.DiagramWS.Selection.Select(CodeBase.GlobalDeclarations.PipeObj(1).GoPipe)
            Using Host As New Form, U As New CodeBase.VisualReportPipeAnimation_UC
                Host.Controls.Add(U) : Host.Show()
                U.Initialize(CodeBase.VisualReportPipeAnimation_UC.FormUsageEnum.FormUsageVisualOption)
                For Each Button In {U.BTN_SelectWorkspace, U.BTN_SelectSpecial}
                    U.GetType().GetMethod(Button.Name & "_Click", Flags).Invoke(U, {Button, EventArgs.Empty})
                    Assert.Equal({3}, U.SelectedVRAnnimtionPipeTags())
                Next
            End Using
        Finally
            Closer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' In the Visual Report pipe animation's scale, a maximum typed as 1,000 over a minimum of 500
    ' and entered is kept as 1000, and the scale is not taken as inverted.
    <Fact>
    Public Sub VisualReportScaleMaximumKeepsItsThousandsSeparator()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Using U As New CodeBase.VisualReportPipeAnimation_UC
                U.Initialize(CodeBase.VisualReportPipeAnimation_UC.FormUsageEnum.FormUsageVisualOption)
                U.CHK_AutoScale.Checked = False
                U.TXT_MinValue.Text = "500"
                U.TXT_MaxValue.Text = "1,000"
                U.GetType().GetMethod("TXT_MaxValue_KeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(U, {U.TXT_MaxValue, New KeyEventArgs(Keys.Enter)})
                Assert.Equal(1000.0!, CodeBase.Graphics.VisualOutput.AnimateScaleMax)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

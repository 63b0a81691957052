Imports System.Reflection
Imports System.Windows.Forms
Imports CodeBase
Imports Xunit

Public Class PumpSystemGraphTests

    ' A reservoir (10 ft), 100 ft of pipe, a pump (100/90/70 ft at 0/500/1000 gal/min typed into
    ' its curve fit window, its other boxes left as they are: defined by its OK), 1000 ft of pipe
    ' and a reservoir (50 ft) run steady, the pump's rise on its curve at the run's flow; the
    ' Graph Results bar's Pump vs. System Curve opens the graph data window on its page with the
    ' pump chosen, and Generate draws the pump's curve in feet over gal/min up to 120 % of the
    ' run's flow, and the system curve from the solver run with the pump at each flow; the flow units
    ' changed to gal/hr, the Automatic range and the curves follow them.
    <Fact>
    Public Sub PumpVsSystemCurveDrawsThePumpAndSystemCurves()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            Dim RunFlow = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83
            ' The run's point lies on the pump's curve: its rise between its pipes is the curve's head
            Dim Rise = (GlobalDeclarations.PipeObj(2).OutputPressureStag(1) - GlobalDeclarations.PipeObj(1).OutputPressureStag(2)) * 144 / GlobalDeclarations.PipeObj(1).rho
            Assert.InRange(Rise, 100 - 0.01 * RunFlow - 0.00002 * RunFlow ^ 2 - 0.05, 100 - 0.01 * RunFlow - 0.00002 * RunFlow ^ 2 + 0.05)
            ' Window > Graph Results, its bar's Pump vs. System Curve, Generate
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            Assert.Same(GraphData.tab_PvS, GraphData.tab_Specs.SelectedTabPage)
            GetType(GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim Series = GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)()
            Dim PumpCurve = Series.First(Function(S) S.Name = "Pump Curve (J2)").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Dim SystemCurve = Series.First(Function(S) S.Name = "System Curve").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Assert.Equal("Head (feet)", GlobalDeclarations.FORMGraph.GraphAxisY.Title.Text) ' the page's pressure kind, as its axis is titled
            Assert.InRange(CDbl(PumpCurve.Last().Argument) / RunFlow, 1.19, 1.21)
            Assert.InRange(CDbl(SystemCurve.Last().Argument) / RunFlow, 1.19, 1.21)
            ' The point nearest the run's flow lies on the curve typed in: 100 - 0.01 Q - 0.00002 Q² ft
            Dim Near = PumpCurve.OrderBy(Function(Pt) Math.Abs(CDbl(Pt.Argument) - RunFlow)).First()
            Dim Q = CDbl(Near.Argument)
            Assert.InRange(Near.Values(0), 100 - 0.01 * Q - 0.00002 * Q * Q - 0.1, 100 - 0.01 * Q - 0.00002 * Q * Q + 0.1)
            ' The system curve is the pump's rise with the pump held at each flow: the reservoirs'
            ' 40 ft at the least flow, more as the flow grows
            Assert.InRange(SystemCurve.First().Values(0), 39.9, 42.0)
            Assert.True(SystemCurve.Last().Values(0) > SystemCurve.First().Values(0) + 1)
            ' The Automatic flow range follows a change of the flow units within their kind: in gal/hr
            ' it runs to 120 % of the run's flow in gal/hr (it stayed at the gal/min number), and
            ' Generate draws the curves over it, the run's point on the graph
            GraphData.cmb_PvSXUnits.AFTListSetSelectedItem("gal/hr")
            Assert.InRange(CDbl(GraphData.txt_PvSFlowEnd.Text) / (RunFlow * 60), 1.19, 1.21)
            ' The model has no control valves: their All/None buttons hide with their caption and list
            Assert.Equal(GraphData.pnl_PVSControlValves.Visible, GraphData.pnl_PVSControlValvesListCommands.Visible)
            GetType(GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim PumpCurveHr = GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)().First(Function(S) S.Name = "Pump Curve (J2)").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Assert.InRange(CDbl(PumpCurveHr.Last().Argument) / (RunFlow * 60), 1.19, 1.21)
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A new pump's curve window shows its head column as Head in feet, as the run reads it (it
    ' showed dP in psia); the column's Parameter picked as Pressure in its list (its Units then
    ' psid), the curve runs as pressure: the rise between the pump's pipes at the run's flow is the
    ' curve's, 100 - 0.01 Q - 0.00002 Q² psid (the pick stored a type the run did not know, and
    ' Head one it read as pressure).
    <Fact>
    Public Sub PumpCurveTypedAsPressureRunsAsPressure()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Shown As String = Nothing
        Dim Main = RunPumpModel(Answer, Sub(C)
                                            Shown = C.GRD_Data.TextMatrix(1, 2) & " " & C.GRD_Data.TextMatrix(2, 2)
                                            C.GRD_Data.StartEditing(1, 2)
                                            Dim List = DirectCast(C.GRD_Data.Editor, ComboBox)
                                            List.SelectedIndex = List.Items.IndexOf("Pressure")
                                            GetType(ComboBox).GetMethod("OnDropDownClosed", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(List, {EventArgs.Empty})
                                            C.GRD_Data.FinishEditing()
                                        End Sub)
        Try
            Assert.Equal("Head feet", Shown)
            Dim Q = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83
            Dim Rise = GlobalDeclarations.PipeObj(2).OutputPressureStag(1) - GlobalDeclarations.PipeObj(1).OutputPressureStag(2)
            Assert.InRange(Rise, 100 - 0.01 * Q - 0.00002 * Q ^ 2 - 0.05, 100 - 0.01 * Q - 0.00002 * Q ^ 2 + 0.05)
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' After the pump model's steady run, View Output shows the Pump Summary page (the page was never
    ' built, and its cells read N/A): the pump's row gives the run's flow, its head rise on the curve
    ' typed in and its full speed.
    <Fact>
    Public Sub PumpSummaryListsThePumpWithTheRunsFlowAndHead()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Try
            Dim Output = GlobalDeclarations.FORMOutput
            Assert.NotNull(Output.TAB_GeneralOutput.TabPageFromKey("Pump_Summary"))
            Dim Grid = Output.GRDLST_Summary(1)
            Dim Cell = Function(Head As String) Val(Grid.TextMatrix(1, Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).Replace(vbCr, "").Replace(vbLf, " ").StartsWith(Head))))
            Dim Q = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83
            Assert.InRange(Cell("Vol. Flow") / Q, 0.999, 1.001)
            Assert.InRange(Cell("dH"), 100 - 0.01 * Q - 0.00002 * Q ^ 2 - 0.05, 100 - 0.01 * Q - 0.00002 * Q ^ 2 + 0.05)
            Assert.Equal(100, Cell("Speed"))
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump model with an end of curve of 1100 gal/min typed in its curve fit window: the Pump
    ' vs. System page's Automatic flow range runs to it in the units picked, 66000 gal/hr and
    ' 153 lbm/sec (it ran to 0).
    <Fact>
    Public Sub PumpVsSystemFlowRangeEndsAtTheEndOfCurveInTheGraphsUnits()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Sub(C) C.TXT_RunoutFlowRate.Text = "1100")
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            GraphData.cmb_PvSXUnits.AFTListSetSelectedItem("gal/hr")
            Assert.InRange(Val(GraphData.txt_PvSFlowEnd.Text), 65990, 66010)
            GraphData.cmb_PVSFlowType.SelectedIndex = 1
            GraphData.cmb_PvSXUnits.AFTListSetSelectedItem("lbm/sec")
            Assert.InRange(Val(GraphData.txt_PvSFlowEnd.Text), 152.5, 153.5)
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Starts the program behind the gate and runs steady a reservoir (10 ft), 100 ft of pipe, a pump
    ' (100/90/70 at 0/500/1000 gal/min typed into its curve fit window after Pick, if given, has set
    ' the window: defined by its OK), 1000 ft of pipe and a reservoir (50 ft); Answer answers the
    ' windows that open.
    Friend Shared Function RunPumpModel(ByVal Answer As Timer, ByVal Pick As Action(Of CurveFit_Form)) As MDIMain
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        AddHandler Answer.Tick, Sub()
                                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If TypeOf F Is CurveFit_Form AndAlso F.Visible Then
                                            Dim C = DirectCast(F, CurveFit_Form)
                                            If Pick IsNot Nothing Then Pick(C) : Pick = Nothing
                                            For R = 0 To 2 ' typed into the grid's cells
                                                For Each Cell In {Tuple.Create(1, {"0", "500", "1000"}(R)), Tuple.Create(2, {"100", "90", "70"}(R)), Tuple.Create(4, {"5", "65", "75"}(R))}
                                                    Assert.True(C.GRD_Data.StartEditing(C.GRD_Data.FrozenRows + 1 + R, Cell.Item1))
                                                    C.GRD_Data.Editor.Text = Cell.Item2
                                                    C.GRD_Data.FinishEditing()
                                                Next
                                            Next
                                            C.BTN_Select_All.PerformClick()
                                            C.BTN_PerformCurveFit.PerformClick()
                                            C.BTN_OK.PerformClick()
                                        ElseIf F Is GlobalDeclarations.FORMSolutionProgress AndAlso F.Visible AndAlso GlobalDeclarations.FORMSolutionProgress.BTN_ViewOutput.Enabled Then
                                            GlobalDeclarations.FORMSolutionProgress.BTN_ViewOutput.PerformClick()
                                        ElseIf F.Modal AndAlso F.Visible AndAlso Not TypeOf F Is Pump_Form AndAlso F IsNot GlobalDeclarations.FORMSolutionProgress Then
                                            F.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        Answer.Start()
        Dim W = GlobalDeclarations.FORMWorkspace
        For Each Drop In {Tuple.Create(2, 100), Tuple.Create(17, 250), Tuple.Create(2, 450)}
            Dim Button = GetType(Workspace_Form).GetProperty("IMGToolbox" & Drop.Item1.ToString("00"), Flags).GetValue(W)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(Drop.Item2, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        Dim AtJct = Function(J As Integer) New Drawing.Point(CInt((GlobalDeclarations.JctObj(J).GoJunction.Center.X - W.DiagramWS.DocPosition.X) * W.DiagramWS.DocScale), CInt((GlobalDeclarations.JctObj(J).GoJunction.Center.Y - W.DiagramWS.DocPosition.Y) * W.DiagramWS.DocScale))
        For Each Ends In {Tuple.Create(1, 2), Tuple.Create(2, 3)}
            GetType(Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            For Each Step1 In {Tuple.Create("Down", AtJct(Ends.Item1)), Tuple.Create("Move", AtJct(Ends.Item2)), Tuple.Create("Up", AtJct(Ends.Item2))}
                W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2.X, Step1.Item2.Y, 0)})
            Next
        Next
        For Each J In {Tuple.Create(1, 10.0!), Tuple.Create(3, 50.0!)}
            With GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        For Each P In {Tuple.Create(1, 100.0!), Tuple.Create(2, 1000.0!)}
            With GlobalDeclarations.PipeObj(P.Item1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item2, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
            End With
        Next
        With ComponentData.SystemData ' water
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
        End With
        Dim Pump As New Pump_Form
        With DirectCast(Pump, Junction_Mod.iCommonJunctionForm)
            .cFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal
            .cCurrentJctIndex = 2
            .cSetupFormBeforeLoad()
        End With
        Pump.Show()
        Pump.TXT_Elevation.Text = "0"
        Pump.BTN_PumpConfig.PerformClick()
        Pump.BTN_OK.PerformClick()
        Pump.Dispose()
        Assert.True(GlobalDeclarations.JctObj(2).Defined) ' with its curve alone (no rated speed)
        GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "PumpSystemGraphTests.imp")
        GetType(MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Return Main
    End Function

    ' A double-click on the Pump Summary's Vol. Flow heading opens Change Units (nothing opened), and
    ' gal/hr picked there shows the column in gal/hr: its heading and the run's flow times 60.
    <Fact>
    Public Sub PumpSummaryFlowColumnTakesTheUnitsPickedInChangeUnits()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Chooser As New Timer With {.Interval = 100}
        Try
            Answer.Stop()
            Dim Grid = GlobalDeclarations.FORMOutput.GRDLST_Summary(1)
            Dim Head = Function(C As Integer) Grid.TextMatrix(0, C).Replace(vbCr, "").Replace(vbLf, " ")
            Grid.MouseDownRow = 0
            Grid.MouseDownCol = Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Head(C).StartsWith("Vol. Flow"))
            AddHandler Chooser.Tick, Sub()
                                         For Each Units In Application.OpenForms.OfType(Of ChangeUnits_Form)().ToList()
                                             Units.LST_Units.SelectedIndex = Units.LST_Units.FindStringExact("gal/hr")
                                             Units.BTN_OK.PerformClick()
                                         Next
                                     End Sub
            Chooser.Start()
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Grid, {EventArgs.Empty})
            Assert.Equal("Vol. Flow (gal/hr)", Head(Grid.MouseDownCol))
            Dim Q = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83 * 60
            Assert.InRange(Val(Grid.TextMatrix(1, Grid.MouseDownCol)) / Q, 0.999, 1.001)
        Finally
            Chooser.Dispose()
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump model's Pump vs. System Curve with its efficiency curve shown: the efficiency curve
    ' (from the efficiencies typed into the curve fit window) runs over the same flows as the pump
    ' curve, its last point at the range's end (it stopped one step short).
    <Fact>
    Public Sub PumpEfficiencyCurveRunsOverTheWholeFlowRange()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            GraphData.chk_PvSShowCompositeEfficiencyCurve.Checked = True
            GetType(GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim Series = GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)()
            Dim PumpCurve = Series.First(Function(S) S.Name = "Pump Curve (J2)").Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Dim Efficiency = Series.First(Function(S) S.Name.StartsWith("Efficiency")).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            Assert.Equal(PumpCurve.Count(), Efficiency.Count())
            Assert.InRange(CDbl(Efficiency.Last().Argument) / CDbl(PumpCurve.Last().Argument), 0.999, 1.001)
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A control valve holding 20 psia at its outlet between reservoirs of 100 ft and 0 ft, run
    ' steady: the Pump vs. System page lists it with the run's flow in the gal/min picked as its
    ' flow units (it showed 0 and no units).
    <Fact>
    Public Sub PumpVsSystemListsTheControlValveWithItsFlow()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            ValveExitTests.RunBetweenReservoirs(Of JunctionSpec_Form)(GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                      Sub(CV)
                                                                          For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "0"), Tuple.Create(2, "20"), Tuple.Create(3, "500")}
                                                                              CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                          Next
                                                                          CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                                                                          CV.BTN_OK.PerformClick()
                                                                      End Sub, 2000)
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            GraphData.cmb_PvSXUnits.AFTListSetSelectedItem("gal/min")
            Dim Text = CType(GraphData.chklst_PvSControlValves.Items(0), AFTListItem).Name
            Assert.EndsWith(" gal/min)", Text)
            Dim Q = GlobalDeclarations.PipeObj(1).OutputFlowPipe / GlobalDeclarations.PipeObj(1).rho * 448.83
            Assert.InRange(Val(Text.Substring(Text.LastIndexOf("(") + 1)) / Q, 0.99, 1.01)
            GraphData.Hide()
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A saved Pump vs. System Curve whose multiple-pump list still names, bare as older lists
    ' kept it, a pump no longer in the model (J9): the rest of it is restored, its efficiency curve
    ' shown (the missing pump's check threw and ended the restore).
    <Fact>
    Public Sub SavedGraphWithAMissingPumpRestoresTheRest()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            GraphData.chk_PvSShowCompositeEfficiencyCurve.Checked = True
            Dim Saved As New Graph_Cls
            Saved.SetProperties(GraphData.GraphParamsSave())
            Saved.List2.Add("9")
            GraphData.chk_PvSShowCompositeEfficiencyCurve.Checked = False
            GraphData.GraphParamsLoad(Saved.GetProperties())
            Assert.True(GraphData.chk_PvSShowCompositeEfficiencyCurve.Checked)
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A saved Pump vs. System Curve whose single-pump list names a pump by a tag that is not a
    ' number (P2^1) fails to restore: built as the graph list builds it, no graph is drawn (the
    ' error was dropped and the half-restored page drawn as if restored).
    <Fact>
    Public Sub SavedGraphThatFailsToRestoreIsNotDrawn()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            Dim Saved As New Graph_Cls
            Saved.SetProperties(GraphData.GraphParamsSave())
            Saved.List1.Add("P2^1")
            GraphData.GraphParamsLoad(Saved.GetProperties())
            GraphData.BuildGraph("Saved")
            Assert.Equal(0, GlobalDeclarations.FORMGraph.GRA_Data.Series.Count)
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump model's Pump vs. System Curve data taken for a CSV file has its columns separated
    ' by commas (they came separated by tabs).
    <Fact>
    Public Sub PumpVsSystemCurveDataForCsvIsCommaSeparated()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            GetType(GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GlobalDeclarations.FORMGraphData, {Nothing, EventArgs.Empty})
            Dim Data = CStr(CodeBase.Graphics.CopyGraphDataToStr(, , ","))
            Assert.DoesNotContain(vbTab, Data)
            Assert.Contains(",", Data.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Last())
            GlobalDeclarations.FORMGraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump model's Pump vs. System Curve in gal/min with its efficiency curve: each point
    ' lies on the efficiencies typed in, 5 + 0.17 Q - 0.0001 Q² % (every point read the
    ' efficiency at zero flow, 5 %, the flow having gone through a density of zero).
    <Fact>
    Public Sub PumpEfficiencyCurveFollowsTheFlowInVolumeUnits()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            Dim GraphData = GlobalDeclarations.FORMGraphData
            GraphData.cmb_PvSXUnits.AFTListSetSelectedItem("gal/min")
            GraphData.chk_PvSShowCompositeEfficiencyCurve.Checked = True
            GetType(GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
            Dim Efficiency = GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)().First(Function(S) S.Name.StartsWith("Efficiency")).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint)()
            For Each Pt In {Efficiency.First(), Efficiency.Last()}
                Dim Q = CDbl(Pt.Argument)
                Assert.InRange(Pt.Values(0), 5 + 0.17 * Q - 0.0001 * Q * Q - 0.2, 5 + 0.17 * Q - 0.0001 * Q * Q + 0.2)
            Next
            GraphData.Hide()
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump model's Pump vs. System Curve with the pump's station (J1 to the pump) and its
    ' correction shown: the correction curve is the station piping's head at each flow, in the
    ' graph's feet (it was 0 at every flow).
    <Fact>
    Public Sub PumpStationCorrectionCurveIsTheStationPipingsHead()
        Dim Answer As New Timer With {.Interval = 200}
        Dim Main = RunPumpModel(Answer, Nothing)
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Try
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_GraphResults, Nothing)})
            GetType(MDIMain).GetMethod("tb_gr_PumpSystem_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_gr_PumpSystem, Nothing)})
            GlobalDeclarations.EnableMisaVoFeatures = True
            Dim Instruction = DirectCast(GlobalDeclarations.FORMGraphData.BuildPumpSystemInstruction(), AFTGraphFunctions.AFTGraphInstruction_PumpvSystem)
            Dim Tag = Instruction.GetFirstCurveSetPumpTag()
            Instruction.PumpCurveSetByTag(Tag).ShowCorrection = True
            Dim Station As New GlobalDeclarations.PumpStationClass With {.PumpJctIndex = 2, .InletJctIndex = 1, .OutletJctIndex = 2}
            Instruction.PumpStationInfo = New List(Of GlobalDeclarations.PumpStationClass) From {Station}
            Dim Correction = AFTGraphFunctions.BuildPvSSeries_SinglePump_SystemCurve(Instruction, Tag).First(Function(S) S.Name.StartsWith("Pump Correction"))
            Assert.True(Station.PipingdH(2) > 0.01)
            Assert.InRange(Correction.YData(1), Station.PipingdH(2) * 0.999, Station.PipingdH(2) * 1.001)
            GlobalDeclarations.FORMGraphData.Hide()
        Finally
            GlobalDeclarations.EnableMisaVoFeatures = False
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

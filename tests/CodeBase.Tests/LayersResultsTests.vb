' Check the Workspace's colour map layer and animation controls on small models of a reservoir, a
' pipe and an assigned flow or a second junction. The first test runs its transient with a timer
' whose ticks handle Analysis Setup once and pass every other modal window to Answer. The second
' needs no run. The third runs through TransientTests. ColourMapLayerWindow adds a layer from the
' Layers panel and returns its settings window, whose grid, labels and lists the assertions read
' together with the pipe's diagram colours and the Workspace's animation boxes. Each test closes
' the layer settings window and calls File New before closing the main window.
Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class LayersResultsTests

    ''' <summary>
    ''' Public is included with NonPublic so one set serves both private handlers and public
    ''' properties reached by reflection.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' This is called on each timer tick during a run. It walks a copy of OpenForms, because
    ''' clicking or closing forms changes that collection, and acts only on visible modal windows.
    ''' </summary>
    Private Shared Sub Answer(ByVal Messages As List(Of String))
        For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If Not F.Modal OrElse Not F.Visible Then Continue For
            If TypeOf F Is CodeBase.General_Info_Form Then
                CType(F, CodeBase.General_Info_Form).BTN_OK.PerformClick()
            ElseIf TypeOf F Is CodeBase.SolutionProgress_Form Then
                With CType(F, CodeBase.SolutionProgress_Form)
                    If .BTN_ViewWorkspace.Enabled OrElse .BTN_Cancel.Text = "Close" Then
                        If .BTN_ViewWorkspace.Enabled Then .BTN_ViewWorkspace.PerformClick() Else .BTN_Cancel.PerformClick()
                    End If
                End With
            ElseIf Not TypeOf F Is CodeBase.AnalysisSetup_Form Then
                F.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ' A colour map layer added from the Layers panel, its settings opened: its colour map window
    Private Shared Function ColourMapLayerWindow(ByVal Main As CodeBase.MDIMain) As CodeBase.WorkspaceLayers_ColorMap_Form
        Dim Layers = Main.WorkspaceLayers
        ' The panel's menu items are private, so they are read by reflection and clicked. The new
        ' layer is taken to be the tree's last node, which is focused so Layer Settings opens that
        ' layer's window.
        CType(GetType(CodeBase.WorkspaceLayers_UC).GetProperty("mnuAddColorMapLayer", Flags).GetValue(Layers), ToolStripMenuItem).PerformClick()
        Layers.TreeList_Layer.FocusedNode = Layers.TreeList_Layer.Nodes(Layers.TreeList_Layer.Nodes.Count - 1)
        CType(GetType(CodeBase.WorkspaceLayers_UC).GetProperty("mnuLayerSettings", Flags).GetValue(Layers), ToolStripMenuItem).PerformClick()
        ' Under flattens a control tree depth first, each child's descendants before the child
        ' itself. The colour map window is found as a control inside frmWorkspaceLayersSetup, not
        ' among the open forms.
        Dim Under As Func(Of Control, IEnumerable(Of Control)) = Function(C) C.Controls.Cast(Of Control)().SelectMany(Function(K) Under(K).Concat({K}))
        Return Under(Layers.frmWorkspaceLayersSetup).OfType(Of CodeBase.WorkspaceLayers_ColorMap_Form)().First()
    End Function

    ' The transient of TransientTests (a reservoir, 2000 ft of pipe, a flow stopping in 0.5 s) run
    ' from Run Model; a colour map layer added from the Layers panel colours the pipe by its max
    ' static pressure (Generate), its Units list holding the pressure units, and Reverse Colors
    ' turns its colours end for end; as an animation layer the pipe's colours follow the time step.
    ' A number of conditions typed past the integer range is held at 160 (it threw an overflow).
    <Fact>
    Public Sub ColourMapLayerShowsTheTransientAndAnimatesIt()
        Dim App As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", Flags).Invoke(App, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        For Each J In {Tuple.Create(2, 100), Tuple.Create(3, 400)}
            ' The button name is built from the number with format "00", so 2 gives IMGToolbox02.
            ' Junction 1 at X 100 and junction 2 at X 400 are the reservoir and assigned flow set
            ' below.
            Dim Button = CType(GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox" & J.Item1.ToString("00"), Flags).GetValue(W), ToolStripButton)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(J.Item2, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step_ In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step_.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step_.Item2, 100, 0)})
        Next
        ' Exactly one pipe must come from the drag, since PipeObj(1) is set below.
        Assert.Equal(1, CodeBase.GlobalDeclarations.MaxPipeIndex)
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
        End With
        With CodeBase.GlobalDeclarations.JctObj(2).JFlowKnown
            ' The assigned flow is 100 lbm/sec scaled by the percent table: 100% at 0 s, 0% at 0.5
            ' s, held at 0% to 3 s. The table runs past the 2 s stop, so the flow stays stopped.
            .FlowType = 1 : .Flow = 100 : .FlowUnits = "lbm/sec" : .Position = 1 : .PctDependentValues = 1
            For Each Point In {Tuple.Create(0.0!, 100.0!), Tuple.Create(0.5!, 0.0!), Tuple.Create(3.0!, 0.0!)}
                .TransientData(0).AddXYData(Point.Item1, Point.Item2)
            Next
            .TransientData(0).XUnits = "seconds" : .TransientData(0).YUnits(1) = "Percent"
        End With
        Dim P = CodeBase.GlobalDeclarations.PipeObj(1)
        With P
            ' With 2000 ft and a wavespeed of 4000 ft/s, a wave crosses the pipe in 0.5 s and
            ' returns in 1 s, so the 2 s run holds two round trips.
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(2000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        With CodeBase.ComponentData.TransientControl
            ' The start and stop times are written both in the chosen units and in seconds, here
            ' the same numbers, 0 and 2.
            .StartTime = 0 : .StopTime = 2 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 2
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "LayersResultsTests.imp")
        Dim Click = GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags)
        Dim Messages As New List(Of String)
        Dim Closer As New Timer With {.Interval = 200}
        ' Pipe Sectioning: the panel's search, then OK with the sectioning it selects; then the run's windows
        Dim Sectioned As Boolean
        AddHandler Closer.Tick, Sub()
                                    Dim Setup = Application.OpenForms.OfType(Of CodeBase.AnalysisSetup_Form).FirstOrDefault
                                    ' Sectioned limits setup handling to the first tick that finds
                                    ' the window visible: the panel's Search, then OK. Answer runs
                                    ' on every tick after that.
                                    If Not Sectioned AndAlso Setup IsNot Nothing AndAlso Setup.Visible Then
                                        Sectioned = True
                                        CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick()
                                        Setup.BTN_OK.PerformClick()
                                    End If
                                    Answer(Messages)
                                End Sub
        Closer.Start()
        ' Analysis Setup's private handler is called with the Pipe Sectioning menu item. The
        ' assert after it shows the search chose a time step above zero.
        Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
        Assert.True(CodeBase.ComponentData.SectioningData.TimeStep > 0)
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        ' The timer stops only once the run call has returned and its windows have been answered.
        Closer.Stop()
        Dim Form = ColourMapLayerWindow(Main)
        Form.CMB_Parameter.SelectedIndex = Form.CMB_Parameter.FindStringExact("Max Pressure Static")
        Assert.Contains("psig", Form.CMB_Units.Items.Cast(Of Object).Select(Function(I) Form.CMB_Units.GetItemText(I)))
        ' 99999999999 is above Int32's 2147483647, and the box must hold it at 160.
        Form.CMB_NumberOfConditions.Text = "99999999999"
        Assert.Equal("160", Form.CMB_NumberOfConditions.Text)
        Form.CMB_NumberOfConditions.Text = "5"
        ' Generate with 5 conditions must show the pipe in the layer and colour it something other
        ' than gray.
        Form.BTN_GenerateColorMap.PerformClick()
        Assert.True(P.GoPipe.VisibleInLayer)
        Assert.NotEqual(Drawing.Color.Gray, P.GoPipe.LayerColor)
        ' Colours reads column 3's back colour on every row after header row 0, as a fresh list on
        ' each call. The snapshot reversed in place must then equal the grid after Reverse Colors.
        Dim Colours = Function() Enumerable.Range(1, Form.GRD_ColorMap.Rows - 1).Select(Function(R) CType(Form.GRD_ColorMap.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, R, 3), Drawing.Color)).ToList()
        Dim Spread = Colours()
        Form.BTN_ReverseColorSpread.PerformClick()
        Spread.Reverse()
        Assert.Equal(Spread, Colours())
        Form.OPT_Animation.Checked = True
        W.TXT_Step.EditValue = 0
        ' The last colour of the pipe's ColorBlend at step 0 is the reference; at step 5 it must
        ' differ.
        Dim Start = P.GoPipe.ColorBlend.Colors.Last
        W.TXT_Step.EditValue = 5 ' the closed end under the closure's pressure rise
        Assert.NotEqual(Start, P.GoPipe.ColorBlend.Colors.Last)
        ' The settings window is closed before File New clears the model it shows.
        Main.WorkspaceLayers.frmWorkspaceLayersSetup.Close()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A colour map layer of the pipes' Length in miles, on a pipe of half a foot (9.47E-05 miles),
    ' keeps its digits: its maximum reads 0.000095 (0.010, the digits counted in the exponent text).
    <Fact>
    Public Sub ColourMapOfAShortPipeInMilesKeepsItsDigits()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        ' WorkspaceTests' Drop and DrawPipe stand in for the reflection steps above: two toolbox
        ' 02 junctions joined by one pipe.
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(300, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
        With CodeBase.GlobalDeclarations.PipeObj(1)
            ' 0.5 ft is 0.5 / 5280 = 9.47E-05 miles, which rounds at six decimals to the expected
            ' 0.000095.
            .LengthUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(0.5, 0)
        End With
        Dim Form = ColourMapLayerWindow(Main)
        Form.CMB_Parameter.SelectedIndex = Form.CMB_Parameter.FindStringExact("Length")
        ' The Units list follows the parameter, so miles is picked after Length is chosen.
        Form.CMB_Units.SelectedIndex = Form.CMB_Units.FindStringExact("miles")
        Assert.Equal("0.000095", Form.LabelColorMapMaxValue.Text)
        Main.WorkspaceLayers.frmWorkspaceLayersSetup.Close()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A reservoir, 2000 ft of pipe and an assigned flow run from 1 s to 2 s: a time typed into the
    ' Workspace's animation box goes to its step counted from the start, 1.5 s to the step of 0.5 s
    ' (it counted from 0 s), and Stop shows step 0 at 1.0000 s (at 0.0000).
    <Fact>
    Public Sub AnimationTimeTypedCountsStepsFromTheStartTime()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(400, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(400, 150))
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
        End With
        With CodeBase.GlobalDeclarations.JctObj(2).JFlowKnown
            .FlowType = 1 : .Flow = 100 : .FlowUnits = "lbm/sec" : .Position = 1 : .PctDependentValues = 1
        End With
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(2000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        With CodeBase.ComponentData.TransientControl
            ' The run covers 1 s to 2 s, so the typed 1.5 s lies 0.5 s past the start.
            .StartTime = 1 : .StopTime = 2 : .TimeUnits = "seconds" : .StartTimeSeconds = 1 : .StopTimeSeconds = 2
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "LayersResultsTests.imp")
        TransientTests.RunSectioned(Main)
        ColourMapLayerWindow(Main).OPT_Animation.Checked = True
        W.TXT_Time.EditValue = "1.5"
        ' The expected step counts from the start time: (1.5 - 1) / TimeStepSeconds, so a 0.01 s
        ' step gives step 50. CLng rounds to the nearest whole step.
        Assert.Equal(CLng(0.5 / CodeBase.ComponentData.TransientControl.TimeStepSeconds), W.CurrentAnimStep)
        ' Stop's private handler is invoked as a click. It must return to step 0 and show the
        ' start time to four decimals, 1.0000.
        GetType(CodeBase.Workspace_Form).GetMethod("BTN_Stop_ItemClick", Flags).Invoke(W, {W, New DevExpress.XtraBars.ItemClickEventArgs(W.BTN_Stop, Nothing)})
        Assert.Equal(0L, W.CurrentAnimStep)
        Assert.Equal("1.0000", W.TXT_Time.EditValue)
        Main.WorkspaceLayers.frmWorkspaceLayersSetup.Close()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

End Class

Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class TransientTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' Closes each modal window a run opens: the Waterhammer Assistant's question is answered OK, the
    ' progress window is left by View Output once the run is over, a message box by Cancel.
    Private Shared Sub Answer(ByVal Messages As List(Of String))
        For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If Not F.Modal OrElse Not F.Visible Then Continue For
            If TypeOf F Is CodeBase.General_Info_Form Then
                CType(F, CodeBase.General_Info_Form).BTN_OK.PerformClick()
            ElseIf TypeOf F Is CodeBase.SolutionProgress_Form Then
                With CType(F, CodeBase.SolutionProgress_Form)
                    If .BTN_ViewOutput.Enabled OrElse .BTN_Cancel.Text = "Close" Then
                        For Each M In .LST_Message.Items : Messages.Add(M.ToString) : Next
                        If .BTN_ViewOutput.Enabled Then .BTN_ViewOutput.PerformClick() Else .BTN_Cancel.PerformClick()
                    End If
                End With
            ElseIf Not TypeOf F Is CodeBase.AnalysisSetup_Form Then
                F.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ' A multi-condition event whose one entry is "2 s or more since the junction's last event" is met
    ' at 5 s when that event began at 1 s (the time since it was never computed and read 0).
    <Fact>
    Public Sub MultiConditionOnTimeSinceTheLastEventIsMetOnceThatTimeHasPassed()
        Dim Jcts = CodeBase.GlobalDeclarations.JctObj
        Try
            CodeBase.GlobalDeclarations.JctObj = {Nothing, New CodeBase.JunctionCommon With {.TimeLastEvent = 1}}
            CodeBase.TransientEventMod.TransientEventSimpleList("T901") = New CodeBase.TransientEventSimple("T901|23|1|2||0|0|0|0")
            CodeBase.TransientEventMod.TransientEventSimpleList("T901").Data.EventValueSolver = 2
            CodeBase.TransientEventMod.TransientEventMultiConditionList("M901") = New CodeBase.TransientEventMultiCondition("M901|0|T901")
            Assert.True(CodeBase.SolveMod.StartNewEventsMulti(1, 1, 901, 5, 0))
        Finally
            CodeBase.GlobalDeclarations.JctObj = Jcts
            CodeBase.TransientEventMod.TransientEventSimpleList.Remove("T901")
            CodeBase.TransientEventMod.TransientEventMultiConditionList.Remove("M901")
        End Try
    End Sub

    ' A reservoir (100 ft) feeds 2000 ft of 6.065 in pipe to an assigned flow of 100 lbm/s that stops
    ' in 0.5 s, less than 2L/a. Sectioned by the Pipe Sectioning panel and run from Run Model, the
    ' transient runs to its stop time and the pressure at the closed end rises by about a·ΔV/g; the
    ' Output window's Transient Max/Min table shows the solver's maximum, its time and station.
    <Fact>
    Public Sub ClosingFlowRaisesTheJoukowskyPressure()
        Dim App As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", Flags).Invoke(App, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        For Each J In {Tuple.Create(2, 100), Tuple.Create(3, 400)}
            Dim Button = CType(GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox" & J.Item1.ToString("00"), Flags).GetValue(W), ToolStripButton)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(J.Item2, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step_ In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step_.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step_.Item2, 100, 0)})
        Next
        Assert.Equal(1, CodeBase.GlobalDeclarations.MaxPipeIndex)
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
        End With
        With CodeBase.GlobalDeclarations.JctObj(2).JFlowKnown
            .FlowType = 1 : .Flow = 100 : .FlowUnits = "lbm/sec" : .Position = 1 : .PctDependentValues = 1
            For Each Point In {Tuple.Create(0.0!, 100.0!), Tuple.Create(0.5!, 0.0!), Tuple.Create(3.0!, 0.0!)}
                .TransientData(0).AddXYData(Point.Item1, Point.Item2)
            Next
            .TransientData(0).XUnits = "seconds" : .TransientData(0).YUnits(1) = "Percent"
        End With
        Dim P = CodeBase.GlobalDeclarations.PipeObj(1)
        With P
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(2000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        With CodeBase.ComponentData.TransientControl
            .StartTime = 0 : .StopTime = 2 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 2
        End With
        ' a force set over the pipe
        With CodeBase.Pipe_Mod.ForceSetManager.Item(CodeBase.Pipe_Mod.ForceSetManager.AddForceSet())
            .FromPipeTag = 1 : .ToPipeTag = 1 : .ToPipeLength = 2000
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "TransientTests.imp")
        Dim Click = GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags)
        Dim Messages As New List(Of String)
        Dim Closer As New Timer With {.Interval = 200}
        ' Pipe Sectioning: the panel's search, then OK with the sectioning it selects; then the run's windows
        Dim Sectioned As Boolean
        AddHandler Closer.Tick, Sub()
                                    Dim Setup = Application.OpenForms.OfType(Of CodeBase.AnalysisSetup_Form).FirstOrDefault
                                    If Not Sectioned AndAlso Setup IsNot Nothing AndAlso Setup.Visible Then
                                        Sectioned = True
                                        CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick()
                                        ' Output Junctions: Select All, so the reservoir's level is kept and checked
                                        Setup.ACC_OutputJcts.GetType().GetMethod("OnClick", Flags).Invoke(Setup.ACC_OutputJcts, Nothing)
                                        CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_OutputJunctionsUC).BTN_Select_All.PerformClick()
                                        Setup.BTN_OK.PerformClick()
                                    End If
                                    Answer(Messages)
                                End Sub
        Closer.Start()
        Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
        Assert.True(CodeBase.ComponentData.SectioningData.TimeStep > 0)
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Closer.Stop()
        Assert.Contains("Running Transient Solver...", Messages)
        Assert.Contains("Calculations complete.", Messages)
        ' The infinite reservoir neither drains nor overflows
        Assert.False(CodeBase.GlobalDeclarations.JctObj(1).JTank.TankDrainedFlag Or CodeBase.GlobalDeclarations.JctObj(1).JTank.TankOverflowFlag)
        ' The Output window's Transient Max/Min table: the solver's highest stagnation pressure, its time and station
        Dim Grid = CodeBase.GlobalDeclarations.FORMOutput.GRD_TransientPipeMaxMin
        Dim Cell = Function(Head As String) Val(Grid.TextMatrix(1, Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).Replace(vbCr, "").Replace(vbLf, " ") = Head)))
        Dim Station = Enumerable.Range(0, P.NSections + 1).OrderByDescending(Function(S) P.PStagSecMax(S)).First()
        Assert.InRange(Cell("Max. Stag. Pressure (psia)") / P.PStagSecMax(Station), 0.999, 1.001)
        Assert.InRange(Cell("Max. Stag. Pressure Time (seconds)") - P.PStagSecMaxTime(Station), -0.005, 0.005)
        Assert.Equal(Station, Cell("Max. Stag. Pressure Station"))
        ' The Excel export of the table writes its parameters, six columns each, and no more
        Dim Params As New List(Of Integer)
        CodeBase.FileIO_Mod.GetListOfOutputParams(CodeBase.ComponentData.objtypesEnum.objtypePipeTransientMaxMin, Params, New List(Of Integer), New List(Of String), 0)
        Assert.Equal(Grid.Cols - 1, Params.Count * 6)
        ' The Transient Output table's right-click menu adds it to the Excel Export Manager, whose Export
        ' writes a block of time steps for each station the table lists: the highest stagnation pressure
        ' in them is the solver's
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "TransientTests.xlsx")
        Using Empty As New ClosedXML.Excel.XLWorkbook
            Empty.Worksheets.Add("Sheet1")
            Empty.SaveAs(Book)
        End Using
        Dim Exporter As New Timer With {.Interval = 200}, Exported As Boolean
        AddHandler Exporter.Tick, Sub()
                                      For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                          Dim Manager = TryCast(F, CodeBase.ExcelExportManager_Form)
                                          If Manager IsNot Nothing AndAlso Not Exported Then
                                              Exported = True
                                              Manager.CMB_FileLocationType.SelectedIndex = 1
                                              Manager.TXT_WorkBookPathName.Text = Book
                                              Manager.BeginInvoke(Sub() Manager.BTN_Export.PerformClick())
                                          ElseIf F.Modal AndAlso F.Visible Then
                                              F.DialogResult = DialogResult.Cancel
                                          End If
                                      Next
                                  End Sub
        Exporter.Start()
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        Output.TAB_PipeOutput.SelectedTab = Output.TAB_PipeOutput.TabPageFromKey("Pipe_Transient_Results_Currently_Displayed_Only")
        Dim Table = Output.GRD_TransientPipeOutput
        Dim Corner = Table.PointToScreen(New Drawing.Point(Table.GetCellRect(0, 0).Left + 2, Table.GetCellRect(0, 0).Top + 2))
        GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(Table, {New MouseEventArgs(MouseButtons.Right, 1, Table.PointToClient(Corner).X, Table.PointToClient(Corner).Y, 0)})
        GetType(Control).GetMethod("WndProc", Flags).Invoke(Table, {Message.Create(Table.Handle, &H7B, Table.Handle, New IntPtr((Corner.Y << 16) Or (Corner.X And &HFFFF)))})
        Table.ContextMenuStrip.Items(0).PerformClick()
        Table.ContextMenuStrip.Close()
        Exporter.Stop()
        Using Written As New ClosedXML.Excel.XLWorkbook(Book)
            Dim Cells = Written.Worksheet("Pipe Transient").Column(2).CellsUsed().Skip(2).Select(Function(C) C.GetDouble()).ToList()
            Assert.Equal(P.NumTransientOutputSections * (CodeBase.ComponentData.TransientControl.TotalTimeSteps + 1), Cells.Count)
            Assert.InRange(Cells.Max() / P.PStagSecMax(Station), 0.999, 1.001)
        End Using
        ' Joukowsky: a·ΔV/g in feet of liquid, as psi, against the highest pressure at the closed end
        Dim V As Double = 100 / 62.3 / (Math.PI * (6.065 / 12) ^ 2 / 4)
        Dim Joukowsky As Double = P.Wavespeed * V / 32.174 * 62.3 / 144
        Dim Rise As Double = P.PStagSecMax(P.NSections) - P.OutputPressureStag(2)
        Assert.InRange(Rise / Joukowsky, 0.9, 1.2)
        ' The force file holds the set's force at each stored step, the largest the force summary's
        Dim Values() As Single = Nothing, Points As Long, Forces = CodeBase.Pipe_Mod.ForceSetManager.Item(1)
        With CodeBase.GlobalDeclarations.TransOutFile
            .OpenFile()
            .GetRangeForceValues(Points, False, False, Forces.ForceSetID, Values, 0, 2)
            .CloseFile()
        End With
        Assert.Equal(CodeBase.ComponentData.TransientControl.TotalTimeSteps + 1, Points)
        Assert.Equal(Math.Max(Forces.MaxForceIncludes(0), -Forces.MinForceIncludes(0)), Values.Max(Function(F) Math.Abs(F)), 0)
        ' Select Graph Data's transient junction page: the reservoir's inlet mass flow against time
        GetType(CodeBase.MDIMain).GetMethod("tb_View_SelectGraphData_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_View_SelectGraphData, Nothing)})
        Dim GraphData = CodeBase.GlobalDeclarations.FORMGraphData
        GraphData.tab_Specs.SelectedTabPage = GraphData.tab_TransientJct
        GraphData.lst_TransientJunctionsSelect.SelectedIndex = 0
        GraphData.btn_TransientJunctionsAddJunction.PerformClick()
        With GraphData.tvw_TransientJunctionParameters
            .tvw_Params.FocusedNode = .tvw_Params.Nodes(0)
            .CMB_Parameter.SelectedIndex = .CMB_Parameter.Items.Cast(Of Object).ToList().FindIndex(Function(O) O.ToString() = "Mass Flow Rate Inlet")
        End With
        GetType(CodeBase.GraphData_Form).GetMethod("mnuGenerate_Click", Flags).Invoke(GraphData, {Nothing, EventArgs.Empty})
        Dim Inflow = CodeBase.GlobalDeclarations.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series)().Single(Function(S) S.Name.StartsWith("Mass Flow Rate Inlet")).Points
        Assert.Equal(100, Inflow(0).Values(0), 1)
        GraphData.Hide()
        ' a new model leaves no output behind for the windows of later tests
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A pump started to a synchronous motor (Startup, 1800 rpm, 2 lbm-ft2, motor torque 80 lbf-ft over
    ' the start table) from Off With Flow Through turns from rest and drives the flow forward: its
    ' start event had no event picked, and the solver took the startup for a trip.
    <Fact>
    Public Sub PumpStartedToASynchronousMotorTurnsAndDrivesTheFlowForward()
        StartPump(Nothing, Sub(Messages)
                               Assert.Contains("Calculations complete.", Messages)
                               With CodeBase.GlobalDeclarations.JctObj(2).JPump
                                   Assert.Equal(CodeBase.GlobalDeclarations.PumpOperationEnum.PumpOperationStartup, .PumpOperation)
                                   Assert.True(.Alpha > 0.5) ' the speed, a ratio of 1800 rpm
                                   Assert.True(.V > 0) ' the flow, forward
                               End With
                           End Sub)
    End Sub

    ' The same pump's Start Event typed as Time >= 0.5 s (the Single Event's value shows on the
    ' Transient tab) comes back on reopen and starts the pump at 0.5 s: the window showed only the
    ' Event Type and stored the event as Time > 0, with units "None", and the pump started at once.
    <Fact>
    Public Sub PumpStartEventTypedAsTimeComesBackAndStartsThePumpAtItsTime()
        StartPump(Sub(Pump)
                      Pump.TAB_Specs.SelectedTab = Pump.TAB_Transient
                      Assert.True(Pump.TXT_EventValue_FirstEvent.Visible)
                      Pump.TXT_EventValue_FirstEvent.Text = "0.5"
                  End Sub,
                  Sub(Messages)
                      Assert.Contains("Calculations complete.", Messages)
                      With CodeBase.GlobalDeclarations.JctObj(2)
                          Assert.Equal(1, .TransEventFlag)
                          Assert.InRange(.EventStartTime, 0.5!, 0.5! + CodeBase.ComponentData.SectioningData.TimeStep)
                      End With
                      Using Pump = ModelFileRoundTripTests.PumpWindow(2)
                          Assert.Equal("Greater Than or Equal To", Pump.CMB_EventOperator_FirstEvent.Text)
                          Assert.Equal("0.5", Pump.TXT_EventValue_FirstEvent.Text)
                          Assert.Equal("seconds", Pump.CMB_EventValueUnits_FirstEvent.Text)
                      End Using
                  End Sub)
    End Sub

    ' The pump of PumpSystemGraphTests.RunPumpModel given its startup in its window (with Typing's
    ' further input) and run for 1 s; Ran reads the run's messages and the model before it is cleared.
    Private Shared Sub StartPump(ByVal Typing As Action(Of CodeBase.Pump_Form), ByVal Ran As Action(Of List(Of String)))
        RunPumpTransient(Nothing, Sub(Pump)
                                      Pump.OPT_HydroModel_4Q.Checked = True
                                      Pump.OPT_HydroModel_4Q_Automatic.Checked = True
                                      Pump.OPT_Trans_Startup.Checked = True
                                      Pump.OPT_Trans_StartupSpeedSyncMotor.Checked = True
                                      Pump.TXT_Trans_StartupSpeedSyncRPM.Text = "1800"
                                      Pump.TXT_InertRot.Text = "2"
                                      For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "80"), Tuple.Create(2, 1, "100"), Tuple.Create(2, 2, "80")}
                                          Pump.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                                          Pump.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                                          Pump.GRD_TransientData_FirstTransient.FinishEditing()
                                      Next
                                      Pump.OPT_SpecialCondition_OffWithFlow.Checked = True
                                      If Typing IsNot Nothing Then Typing(Pump)
                                  End Sub, 1, Ran)
    End Sub

    ' The pump of PumpSystemGraphTests.RunPumpModel (Curve: further input in its curve window), at
    ' 1800 rpm and given its transient in its window by Typing, in a transient model run from 0 to
    ' StopTime s with the sectioning searched and every junction's output kept (by the Output
    ' Junctions default, and by Select All in its panel unless SelectJunctions is False); Ran reads
    ' the run's messages and the model before it is cleared.
    Friend Shared Sub RunPumpTransient(ByVal Curve As Action(Of CodeBase.CurveFit_Form), ByVal Typing As Action(Of CodeBase.Pump_Form), ByVal StopTime As Single, ByVal Ran As Action(Of List(Of String)), Optional ByVal SelectJunctions As Boolean = True)
        Dim Builder As New Timer With {.Interval = 200}, Closer As New Timer With {.Interval = 200}
        Dim Main = PumpSystemGraphTests.RunPumpModel(Builder, Curve)
        Builder.Stop()
        Dim Messages As New List(Of String), Sectioned As Boolean
        AddHandler Closer.Tick, Sub()
                                    Dim Setup = Application.OpenForms.OfType(Of CodeBase.AnalysisSetup_Form).FirstOrDefault
                                    If Not Sectioned AndAlso Setup IsNot Nothing AndAlso Setup.Visible Then
                                        Sectioned = True
                                        CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick()
                                        If SelectJunctions Then SaveAllJunctions(Setup)
                                        Setup.BeginInvoke(Sub() Setup.BTN_OK.PerformClick())
                                    End If
                                    For Each F In Application.OpenForms.OfType(Of CodeBase.General_RadioButtons_Form).Where(Function(R) R.Visible).ToList()
                                        F.BeginInvoke(Sub() F.BTN_OK.PerformClick())
                                    Next
                                    Answer(Messages)
                                End Sub
        Closer.Start()
        Try
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            Using Pump = ModelFileRoundTripTests.PumpWindow(2)
                Pump.TXT_Inert_PumpSpeed.Text = "1800"
                Typing(Pump)
                Pump.BTN_OK.PerformClick()
            End Using
            For Each P In {1, 2}
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = StopTime : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = StopTime
            End With
            GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Ran(Messages)
        Finally
            Closer.Dispose()
            Builder.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The curve window's last column turned to power (5/65/75 hp), as the data check asks of a
    ' curve pump with inertia in a transient model.
    Private Shared Sub LastColumnAsPower(ByVal C As CodeBase.CurveFit_Form)
        C.GRD_Data.StartEditing(1, 4)
        CType(C.GRD_Data.Editor, ComboBox).SelectedItem = "Power"
        GetType(ComboBox).GetMethod("OnDropDownClosed", Flags).Invoke(C.GRD_Data.Editor, {EventArgs.Empty})
        C.GRD_Data.FinishEditing()
    End Sub

    ' A curve pump tripped with inertia (Trip With Inertia and No Back Flow, which its Combined Check
    ' Valve opens, 1800 rpm, 2.5 lbm-ft2),
    ' its curve window's last column turned to power (5/65/75 hp) as its data check asks of a trip in
    ' a transient model, is defined and coasts down on its curve once its Single Event, Time >= 0.5 s,
    ' is met: the run ends without error, and the pump's speed in the transient output is its steady
    ' 1.0 until 0.5 s and below it, but not at rest, at 2 s (its data check asked the standard
    ' curve's trip for four quadrant data and a speed vs. time table, and refused power data where
    ' it means to refuse efficiency data, so it stayed undefined).
    <Fact>
    Public Sub CurvePumpTrippedWithInertiaCoastsDown()
        RunPumpTransient(AddressOf LastColumnAsPower,
                         Sub(Pump)
                             Pump.FRM_CloseVelocity.AFTCheckBox.Checked = True
                             Pump.OPT_Trans_Trip.Checked = True
                             Pump.TXT_InertRot.Text = "2.5"
                             Pump.TAB_Specs.SelectedTab = Pump.TAB_Transient
                             Pump.TXT_EventValue_FirstEvent.Text = "0.5"
                         End Sub, 2,
                         Sub(Messages)
                             Assert.True(CodeBase.GlobalDeclarations.JctObj(2).Defined) ' its data complete
                             Assert.Contains("Calculations complete.", Messages)
                             Dim Times() As Single = Nothing, Speeds = PumpSpeeds(Times)
                             For I = 1 To Speeds.Length - 1
                                 If Times(I) <= 0.5 Then Assert.Equal(1, Speeds(I), 3) ' its speed held until the trip
                             Next
                             Assert.InRange(Speeds(Speeds.Length - 1), 0.01, 0.9) ' coasting down at 2 s
                         End Sub)
    End Sub

    ' The same pump tripped on its Single Event, Time >= 0.1 s, writes its trip in the event
    ' messages: the messages were chosen by pumptransientmodelEnum members numbered 7 to 12 in this
    ' project, while the window stores Trip as 2.
    <Fact>
    Public Sub PumpTrippedByItsEventWritesItsTripMessage()
        RunPumpTransient(AddressOf LastColumnAsPower,
                         Sub(Pump)
                             Pump.FRM_CloseVelocity.AFTCheckBox.Checked = True
                             Pump.OPT_Trans_Trip.Checked = True
                             Pump.TXT_InertRot.Text = "2.5"
                             Pump.TAB_Specs.SelectedTab = Pump.TAB_Transient
                             Pump.TXT_EventValue_FirstEvent.Text = "0.1"
                         End Sub, 0.2,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             Assert.Contains(CodeBase.SolveMod.EventMessagesByTimeList, Function(M) M.StartsWith("Pump Junction 2 tripped at Time: 0.1"))
                         End Sub)
    End Sub

    ' The pump on its four quadrant curve, Speed vs. Time (100 to 50 % in 0.1 s) on its Single Event,
    ' Time >= 0.1 s, writes the speed vs. time message: the window stores it as 4, which no
    ' pumptransientmodelEnum member of StartNewEvents' cases took, so it wrote none.
    <Fact>
    Public Sub FourQuadrantSpeedVsTimePumpWritesItsFirstEventMessage()
        RunPumpTransient(Nothing,
                         Sub(Pump)
                             Pump.OPT_HydroModel_4Q.Checked = True
                             Pump.TAB_Specs.SelectedTab = Pump.TAB_Transient
                             Pump.OPT_Trans_vTime.Checked = True
                             For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "50")}
                                 Pump.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                                 Pump.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                                 Pump.GRD_TransientData_FirstTransient.FinishEditing()
                             Next
                             Pump.OPT_StartTransient_Single.Checked = True
                             Pump.CMB_EventParameter_FirstEvent.SelectedIndex = Pump.CMB_EventParameter_FirstEvent.AFTListGetIndex(CodeBase.GlobalDeclarations.eventEnum.eventTime)
                             Pump.CMB_EventOperator_FirstEvent.SelectedIndex = Pump.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Greater Than or Equal To
                             Pump.TXT_EventValue_FirstEvent.Text = "0.1"
                         End Sub, 0.2,
                         Sub(Messages)
                             Assert.Equal(4, CodeBase.GlobalDeclarations.JctObj(2).JPump.TransientModel)
                             Assert.Contains(CodeBase.SolveMod.EventMessagesByTimeList, Function(M) M.StartsWith("Pump Junction 2 first event started at Time: 0.1"))
                         End Sub, False)
    End Sub

    ' Analysis Setup's Output Junctions panel: Select All, so the run keeps each junction's transient data
    Private Shared Sub SaveAllJunctions(ByVal Setup As CodeBase.AnalysisSetup_Form)
        Setup.ACC_OutputJcts.GetType().GetMethod("OnClick", Flags).Invoke(Setup.ACC_OutputJcts, Nothing)
        CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_OutputJunctionsUC).BTN_Select_All.PerformClick()
    End Sub

    ' The pump's (junction 2) speed at each time of the run's transient output, as its graph reads it.
    Private Shared Function PumpSpeeds(ByRef Times() As Single) As Single()
        Dim Speeds() As Single = Nothing, Points As Long
        With CodeBase.GlobalDeclarations.TransOutFile
            .OpenFile()
            .GetRangeJunctionWHValues(CodeBase.GlobalDeclarations.transJctOutEnum.transJctOutPumpSpeed, CodeBase.GlobalDeclarations.JctObj(2).Number, Points, Speeds, 0, CodeBase.ComponentData.TransientControl.StopTimeSeconds, , , , True, True, Times)
            .CloseFile()
        End With
        Return Speeds
    End Function

    ' An assigned flow of 100 lbm/s at the end of 2000 ft of pipe from a reservoir, whose table takes
    ' it to 0 in 0.5 s once its Single Event, Time >= 1 s, picked in its window, is met: the flow
    ' stays 100 lbm/s until the event and is 0 after it (the event list was empty, so no event could
    ' be picked and the flow never changed).
    <Fact>
    Public Sub AssignedFlowChangesAtItsEvent()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Closer As New Timer With {.Interval = 200}, Messages As New List(Of String), Sectioned As Boolean
        Try
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 100))
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox03, New Drawing.Point(400, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(400, 100))
            With CodeBase.GlobalDeclarations.JctObj(1).JTank
                .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
            End With
            With CodeBase.GlobalDeclarations.PipeObj(1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(2000, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
            End With
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Using Frm As New CodeBase.AssignedFlow_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 2}
                Frm.cSetupFormBeforeLoad()
                Frm.Show()
                Frm.TXT_Elevation.Text = "0"
                Frm.OPT_Flow_Mass.Checked = True
                Frm.TXT_Flow.Text = "100"
                Frm.CMB_FlowUnits.Text = "lbm/sec"
                For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.5"), Tuple.Create(2, 2, "0")}
                    Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                    Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                    Frm.GRD_TransientData_FirstTransient.FinishEditing()
                Next
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(CodeBase.GlobalDeclarations.eventEnum.eventTime)
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Greater Than or Equal To
                Frm.TXT_EventValue_FirstEvent.Text = "1"
                Frm.BTN_OK.PerformClick()
            End Using
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 2 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 2
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "TransientTests.imp")
            AddHandler Closer.Tick, Sub()
                                        Dim Setup = Application.OpenForms.OfType(Of CodeBase.AnalysisSetup_Form).FirstOrDefault
                                        If Not Sectioned AndAlso Setup IsNot Nothing AndAlso Setup.Visible Then
                                            Sectioned = True
                                            CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick()
                                            Setup.BeginInvoke(Sub() Setup.BTN_OK.PerformClick())
                                        End If
                                        Answer(Messages)
                                    End Sub
            Closer.Start()
            GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Assert.Contains("Calculations complete.", Messages)
            ' the mass flow at the pipe's outlet, the assigned flow, at 0.5 s and at 2 s (steps of 0.5 s)
            Dim Flows() As Single = Nothing, Points As Long
            With CodeBase.GlobalDeclarations.TransOutFile
                .OpenFile()
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipeMassFlow, 1, CodeBase.GlobalDeclarations.PipeObj(1).NSections, Points, Flows, 0, 2, , , "lbm/sec")
                .CloseFile()
            End With
            Assert.Equal(100, Flows(2), 1)
            Assert.Equal(0, Flows(Points), 1)
        Finally
            Closer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A curve pump (1800 rpm) run on a speed vs. time table, 100 % until 1 s and 50 % from 2 s, turns
    ' at the table's speeds, as its transient output shows them: the solver took the curve pump (0)
    ' for no centrifugal pump and ran the table's 50 % as a flow, the speed staying at 1.
    <Fact>
    Public Sub PumpOnASpeedVsTimeTableTurnsAtTheTablesSpeeds()
        RunPumpTransient(Nothing,
                         Sub(Pump)
                             Pump.OPT_Trans_vTime.Checked = True
                             For Each Row In {Tuple.Create(1, "0", "100"), Tuple.Create(2, "1", "100"), Tuple.Create(3, "2", "50"), Tuple.Create(4, "10", "50")}
                                 For Each Cell In {Tuple.Create(1, Row.Item2), Tuple.Create(2, Row.Item3)}
                                     Pump.GRD_TransientData_FirstTransient.StartEditing(Row.Item1, Cell.Item1)
                                     Pump.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item2
                                     Pump.GRD_TransientData_FirstTransient.FinishEditing()
                                 Next
                             Next
                         End Sub, 3,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             Dim Times() As Single = Nothing, Speeds = PumpSpeeds(Times)
                             For I = 1 To Speeds.Length - 1
                                 If Times(I) <= 1 Then Assert.Equal(1, Speeds(I), 3)
                                 If Times(I) >= 2 Then Assert.Equal(0.5, Speeds(I), 3)
                             Next
                         End Sub)
    End Sub

    ' A curve pump given the standard curve's startup (Startup With Inertia and No Back Flow or
    ' Reverse Speed; power data, 2 lbm-ft2, a synchronous motor of 1800 rpm) from Off With Flow
    ' Through: its Status list asks for the speed vs. torque data, and with the table typed (80
    ' lbf-ft) the pump turns from rest (only the four quadrant startup was asked for the table, so
    ' this one was defined without it and stayed at speed 0).
    <Fact>
    Public Sub CurvePumpStartedOnItsTorqueTableTurns()
        RunPumpTransient(AddressOf LastColumnAsPower,
                         Sub(Pump)
                             Pump.FRM_CloseVelocity.AFTCheckBox.Checked = True ' Startup opens with it
                             Pump.OPT_Trans_Startup.Checked = True
                             Pump.OPT_Trans_StartupSpeedSyncMotor.Checked = True
                             Pump.TXT_Trans_StartupSpeedSyncRPM.Text = "1800"
                             Pump.TXT_InertRot.Text = "2"
                             Pump.OPT_SpecialCondition_OffWithFlow.Checked = True
                             Pump.TAB_Specs.SelectedTab = Pump.TAB_Status
                             Assert.Contains(Pump.LST_Undefined.Items.Cast(Of Object), Function(Item) Item.ToString.Contains("Speed vs. Torque data"))
                             For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "80"), Tuple.Create(2, 1, "100"), Tuple.Create(2, 2, "80")}
                                 Pump.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                                 Pump.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                                 Pump.GRD_TransientData_FirstTransient.FinishEditing()
                             Next
                         End Sub, 1,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             Dim Times() As Single = Nothing, Speeds = PumpSpeeds(Times)
                             Assert.Equal(0, Speeds(1), 3) ' at rest at the start
                             Assert.True(Speeds(Speeds.Length - 1) > 0.5) ' turning at 1 s
                         End Sub)
    End Sub

    ' Runs the model's transient as a user does: Analysis Setup opened on Pipe Sectioning, Search and
    ' OK, then Run Model, each window the run opens answered. Returns the run's messages.
    Friend Shared Function RunSectioned(ByVal Main As CodeBase.MDIMain) As List(Of String)
        Dim Messages As New List(Of String), Sectioned As Boolean
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        Dim Setup = Application.OpenForms.OfType(Of CodeBase.AnalysisSetup_Form).FirstOrDefault
                                        If Not Sectioned AndAlso Setup IsNot Nothing AndAlso Setup.Visible Then
                                            Sectioned = True
                                            Setup.ACC_Sectioning.GetType().GetMethod("OnClick", Flags).Invoke(Setup.ACC_Sectioning, Nothing)
                                            CType(Setup.PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick()
                                            Setup.BeginInvoke(Sub() Setup.BTN_OK.PerformClick())
                                        End If
                                        For Each F In Application.OpenForms.OfType(Of CodeBase.General_RadioButtons_Form).Where(Function(R) R.Visible).ToList()
                                            F.BeginInvoke(Sub() F.BTN_OK.PerformClick())
                                        Next
                                        Answer(Messages)
                                    End Sub
            Closer.Start()
            GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        End Using
        Return Messages
    End Function

    ' The mass flow (lbm/sec) at a pipe's outlet at each step the run wrote from 0 to StopTime, from
    ' index 1; Points is the last index. Section, when given, is the station read instead of the outlet.
    Friend Shared Function OutletFlows(ByVal Pipe As Integer, ByVal StopTime As Single, ByRef Points As Long, Optional ByVal Section As Integer = -1) As Single()
        Dim Flows() As Single = Nothing
        With CodeBase.GlobalDeclarations.TransOutFile
            .OpenFile()
            .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipeMassFlow, Pipe, If(Section < 0, CodeBase.GlobalDeclarations.PipeObj(Pipe).NSections, Section), Points, Flows, 0, StopTime, , , "lbm/sec")
            .CloseFile()
        End With
        Return Flows
    End Function

    ' A check valve (K 1, closing at 0 ft/sec, typed into its window) between a 10 ft reservoir
    ' upstream (1000 ft of pipe) and a 50 ft one downstream (100 ft), which the steady run closes,
    ' starts the transient closed and passes no flow (it started with its steady ValveState 1, a
    ' status the transient solver has no case for, so it ran open and -2.0 lbm/s went back through it
    ' at the first step).
    <Fact>
    Public Sub CheckValveClosedInTheSteadyRunStaysClosedInTheTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                                          Sub(CV)
                                                                              CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                                                                              CV.TXT_CloseVelocity.Text = "0" : CV.OPT_DeltaPressureType_Pressure.Checked = True : CV.TXT_DeltaPressure.Text = "1"
                                                                              CodeBase.AFTListControlMembers.AFTListSetSelectedItem(CV.CMB_DeltaPressureUnits, "psid", True)
                                                                              CV.BTN_OK.PerformClick()
                                                                          End Sub, 100, 10, 50)
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            For Each P In {1, 2}
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            ' the reservoirs' pipe depths, as their windows give them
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
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            ' the mass flow at the check valve's inlet, at each written step
            Dim Points As Long, Flows = OutletFlows(1, 1, Points)
            Assert.True(Points > 10)
            For I = 1 To CInt(Points)
                Assert.Equal(0, Flows(I), 3)
            Next
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A reservoir (100 ft) feeds 1000 ft of pipe to a branch, 100 ft on to an assigned flow of 10 lbm/s
    ' that stops in 0.1 s from 0.2 s, and 100 ft to an exit relief valve (crack 65 psia, Cv 20, typed
    ' into its window), which the steady run leaves closed at 57.8 psia. The closure's wave takes the
    ' valve over its crack and it opens (it started with its steady ValveState 1, a status the
    ' transient solver has no case for, so it was never solved, its pipe end held 57.8 psia and no
    ' flow while the branch reached 86 psia).
    <Fact>
    Public Sub ReliefValveClosedInTheSteadyRunOpensInTheTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim Messages = RunExitReliefValve(Main, "65")
            Assert.Contains("Calculations complete.", Messages)
            Assert.DoesNotContain(Messages, Function(M) M.Contains("Relief valve"))
            ' the mass flow into the relief valve, at each written step
            Dim Points As Long, Flows = OutletFlows(3, 0.5, Points)
            Assert.Equal(0, Flows(1), 3)
            Assert.True(Flows.Take(CInt(Points) + 1).Max() > 10)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The model above with the relief valve's crack pressure typed as Crack (psia), run 0.5 s; returns
    ' the run's messages.
    Private Shared Function RunExitReliefValve(ByVal Main As CodeBase.MDIMain, ByVal Crack As String) As List(Of String)
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100))
        WorkspaceTests.Drop(W.IMGToolbox01, New Drawing.Point(300, 100))
        WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(500, 100))
        WorkspaceTests.Drop(W.IMGToolbox21, New Drawing.Point(300, 300))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
        WorkspaceTests.DrawPipe(New Drawing.Point(300, 100), New Drawing.Point(500, 100))
        WorkspaceTests.DrawPipe(New Drawing.Point(300, 100), New Drawing.Point(300, 300))
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
        End With
        For Each P In {Tuple.Create(1, 1000.0!), Tuple.Create(2, 100.0!), Tuple.Create(3, 100.0!)}
            With CodeBase.GlobalDeclarations.PipeObj(P.Item1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item2, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
            End With
        Next
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        Using Frm As New CodeBase.JunctionSpec_Form(CodeBase.GlobalDeclarations.JctObj(2).JctType) With {.CurrentJctIndex = 2}
            Frm.SetupFormBeforeLoad()
            Frm.Show()
            Frm.Fields(0).TXT_Value.Text = "0"
            Frm.BTN_OK.PerformClick()
        End Using
        Using Frm As New CodeBase.AssignedFlow_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 3}
            Frm.cSetupFormBeforeLoad()
            Frm.Show()
            Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = "10" : Frm.CMB_FlowUnits.Text = "lbm/sec"
            For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "0")}
                Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                Frm.GRD_TransientData_FirstTransient.FinishEditing()
            Next
            Frm.OPT_StartTransient_Single.Checked = True
            Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(CodeBase.GlobalDeclarations.eventEnum.eventTime)
            Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Greater Than or Equal To
            Frm.TXT_EventValue_FirstEvent.Text = "0.2"
            Frm.BTN_OK.PerformClick()
        End Using
        Using Frm As New CodeBase.ReliefValve_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 4}
            Frm.cSetupFormBeforeLoad()
            Frm.Show()
            Frm.TXT_Elevation.Text = "0" : Frm.OPT_PressureControlType_Pressure.Checked = True
            Frm.TXT_CrackPressure.Text = Crack : Frm.CMB_CrackPressureUnits.AFTListSetSelectedItem("psia")
            Frm.OPT_ValveType_Exit.Checked = True : Frm.CHK_ConstantBackpressure.Checked = True
            Frm.TXT_BackPressure.Text = "0" : Frm.CMB_BackPressureUnits.AFTListSetSelectedItem("psig")
            Frm.TXT_Loss.Text = "20"
            Frm.BTN_OK.PerformClick()
        End Using
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        With CodeBase.ComponentData.TransientControl
            .StartTime = 0 : .StopTime = 0.5 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 0.5
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "TransientTests.imp")
        Return RunSectioned(Main)
    End Function

    ' The Output window's Event Messages page (sorted by time), as the run left it
    Private Shared Function EventMessagesPage() As List(Of String)
        Return CodeBase.GlobalDeclarations.FORMOutput.TREE_EventsByTime.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode)().Select(Function(N) CStr(N.GetValue(0))).ToList()
    End Function

    ' The same model with the crack at 55 psia: the steady run leaves the valve passing flow, and the
    ' transient closes it at its first step (0.025 s). The Event Messages page began with "closed at
    ' Time: 0 seconds" as well: the step-zero solve made only for the artificial transient check
    ' recorded it, and the transient's setup then cleared the run's messages but not the page's events.
    <Fact>
    Public Sub ReliefValveOpenInTheSteadyRunClosesOnlyAtItsFirstStep()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Assert.Contains("Calculations complete.", RunExitReliefValve(Main, "55"))
            Assert.StartsWith("Relief Valve Junction 4 closed at Time: 0.025", EventMessagesPage()(0))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An internal relief valve with Constant back pressure (crack 20 psia, its Cv curve from 0 at 20
    ' psia to 28 at 60 psia typed into its curve window and read as XY interpolated, as a model file
    ' may give it) between the reservoirs, which the steady run opens, runs its transient (its Cv was
    ' read from the curve's row numbered by the pressure, which it has not, and the relaxation moved
    ' away from the estimate: the run ended in "Relief valve convergence problem").
    <Fact>
    Public Sub InternalReliefValveOnItsCvCurveRunsItsTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.ReliefValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox21,
                Sub(RV)
                    RV.TXT_CrackPressure.Text = "20" : RV.CMB_CrackPressureUnits.AFTListSetSelectedItem("psia") : RV.OPT_PressureControlType_Pressure.Checked = True
                    RV.CHK_ConstantBackpressure.Checked = True : RV.TXT_BackPressure.Text = "0" : RV.CMB_BackPressureUnits.AFTListSetSelectedItem("psig")
                    RV.OPT_Loss_CvVariable.Checked = True
                    Using Curve As New Timer With {.Interval = 200}
                        AddHandler Curve.Tick, Sub()
                                                   Dim C = Application.OpenForms.OfType(Of CodeBase.CurveFit_Form)().FirstOrDefault(Function(F) F.Visible)
                                                   If C Is Nothing Then Return
                                                   Curve.Stop()
                                                   C.BeginInvoke(Sub()
                                                                     Dim Points = {"20", "0", "30", "4", "40", "10", "50", "18", "60", "28"}
                                                                     For R = 0 To Points.Length - 1
                                                                         C.GRD_Data.StartEditing(C.GRD_Data.FrozenRows + 1 + R \ 2, 1 + R Mod 2) : C.GRD_Data.Editor.Text = Points(R) : C.GRD_Data.FinishEditing()
                                                                     Next
                                                                     C.BTN_Select_All.PerformClick() : C.BTN_PerformCurveFit.PerformClick() : C.BTN_OK.PerformClick()
                                                                 End Sub)
                                               End Sub
                        Curve.Start()
                        RV.BTN_Constants.PerformClick()
                    End Using
                    RV.BTN_OK.PerformClick()
                End Sub, 200)
            CodeBase.GlobalDeclarations.JctObj(2).JReliefValve.CurveFitType = CodeBase.GlobalDeclarations.eCurveFitTypes.XYinterpolated
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The model ValveExitTests.RunBetweenReservoirs built and ran steady, made transient for 1 s (pipes
    ' of 4000 ft/sec, the reservoirs' pipes at their surface, water of 319000 psia bulk modulus) and
    ' run from Run Model with sectioning searched; returns the run's messages.
    Private Shared Function RunOneSecond(ByVal Main As CodeBase.MDIMain) As List(Of String)
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        For P = 1 To CodeBase.GlobalDeclarations.MaxPipeIndex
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
        Return RunSectioned(Main)
    End Function

    ' A reservoir (100 ft) - 100 ft - pressure reducing control valve (30 psia after it, full open
    ' Cv 500) - 1000 ft - valve (Cv 800, its table closing it from 100 % at 0 s to 0 % at 0.5 s) -
    ' 1000 ft - reservoir (0 ft), typed into the windows, run 1 s: the control valve holds 30 psia
    ' after it until the closure's wave comes back to it, then opens fully and the Event Messages
    ' say it could not maintain control (it started the transient in none of the states the solver
    ' runs it through, so it opened with no state and no message).
    <Fact>
    Public Sub ControlValveThatLosesControlInTheTransientSaysSo()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(W.IMGToolbox02, 100), Tuple.Create(W.IMGToolbox09, 250), Tuple.Create(W.IMGToolbox08, 400), Tuple.Create(W.IMGToolbox02, 550)}
                WorkspaceTests.Drop(J.Item1, New Drawing.Point(J.Item2, 150))
            Next
            For X = 100 To 400 Step 150
                WorkspaceTests.DrawPipe(New Drawing.Point(X, 150), New Drawing.Point(X + 150, 150))
            Next
            Dim Typing As Action(Of CodeBase.JunctionSpec_Form) = Nothing
            Using Typist As New Timer With {.Interval = 200}
                AddHandler Typist.Tick, Sub()
                                            Dim Window = Application.OpenForms.OfType(Of CodeBase.JunctionSpec_Form)().FirstOrDefault(Function(F) F.Visible)
                                            If Window IsNot Nothing AndAlso Typing IsNot Nothing Then
                                                Dim Typed = Typing
                                                Typing = Nothing
                                                Window.BeginInvoke(Sub() Typed(Window))
                                            End If
                                        End Sub
                Typist.Start()
                Typing = Sub(CV)
                             For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "0"), Tuple.Create(2, "30"), Tuple.Create(3, "500")}
                                 CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                             Next
                             CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                             CV.BTN_OK.PerformClick()
                         End Sub
                W.WorkspaceJctIndex = 2
                W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(2).GoJunction)
                Typing = Sub(V)
                             V.Fields.Single(Function(F) F.Title = "Elevation").TXT_Value.Text = "0"
                             V.Fields.Single(Function(F) F.Title = "Loss Value (Cv)").TXT_Value.Text = "800"
                             For Each Row In {Tuple.Create(1, "0", "100"), Tuple.Create(2, "0.5", "0"), Tuple.Create(3, "2", "0")}
                                 For Each Cell In {Tuple.Create(1, Row.Item2), Tuple.Create(2, Row.Item3)}
                                     V.GRD_Transient.StartEditing(Row.Item1, Cell.Item1)
                                     V.GRD_Transient.Editor.Text = Cell.Item2
                                     V.GRD_Transient.FinishEditing()
                                 Next
                             Next
                             V.BTN_OK.PerformClick()
                         End Sub
                W.WorkspaceJctIndex = 3
                W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(3).GoJunction)
            End Using
            For Each J In {Tuple.Create(1, 100), Tuple.Create(4, 0)}
                With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                    .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                    .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
                End With
            Next
            For Each P In {Tuple.Create(1, 100), Tuple.Create(2, 1000), Tuple.Create(3, 1000)}
                With CodeBase.GlobalDeclarations.PipeObj(P.Item1)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item2, 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.0018 : .RoughnessUnits = "inches" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.4 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ControlValveTransient.imp")
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            Dim Points As Long, Inlet() As Single = Nothing, Outlet() As Single = Nothing
            With CodeBase.GlobalDeclarations.TransOutFile
                .OpenFile()
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, 1, CodeBase.GlobalDeclarations.PipeObj(1).NSections, Points, Inlet, 0, 1, , , "psia")
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, 2, 0, Points, Outlet, 0, 1, , , "psia")
                .CloseFile()
            End With
            ' 0 to 0.7 s: 30 psia after the valve; from 0.8 s the wave has opened it (no drop across it)
            For I = 1 To 29
                Assert.InRange(Outlet(I), 29.99, 30.01)
            Next
            For I = 33 To CInt(Points)
                Assert.InRange(Outlet(I) - Inlet(I), -0.5, 0.5)
            Next
            Assert.Contains("Control Valve Junction 2 could not maintain control at Time: 0.7500 seconds", CodeBase.SolveMod.EventMessagesByTimeList)
            Assert.Contains("Control Valve Junction 2 could not maintain control at Time: 0.7500 seconds", EventMessagesPage()) ' the Output window's page
            Assert.Equal(CInt(CodeBase.GlobalDeclarations.cvStateEnum.cvStateFailedOpen), CodeBase.GlobalDeclarations.JctObj(2).JControlValve.TransientState)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A venturi (K 0.2, throat 15 in2, typed into its window) between a 100 ft and a 50 ft reservoir
    ' passes the transient's flow on: its two pipe ends carry the same flow, which moves away from
    ' the steady flow (the solver's dispatch called VenturiCalc for a type number no junction has, so
    ' both ends kept their steady flow and pressure from 0 to 1 s).
    <Fact>
    Public Sub VenturiPassesTheTransientFlowOn()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox20,
                                                                            Sub(F)
                                                                                F.Fields(0).TXT_Value.Text = "0"
                                                                                F.Fields.Single(Function(X) X.Title = "Loss Coefficient (K)").TXT_Value.Text = "0.2"
                                                                                With F.Fields.Single(Function(X) X.Title = "Throat Area")
                                                                                    .TXT_Value.Text = "15" : .CMB_Units.AFTListSetSelectedItem("inches2")
                                                                                End With
                                                                                F.BTN_OK.PerformClick()
                                                                            End Sub, 1000, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Points As Long, Inlet = OutletFlows(1, 1, Points), Outlet = OutletFlows(2, 1, Points, 0)
            For I = 1 To CInt(Points)
                Assert.Equal(Inlet(I), Outlet(I), 2)
            Next
            Assert.True(Math.Abs(Inlet(CInt(Points)) - Inlet(1)) > 1)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A liquid accumulator (5 ft3, elasticity 1000, typed into its window) between the reservoirs runs
    ' its transient (the gas accumulators' volume check took it for a gas accumulator: junction type
    ' 23 for 22, and the run ended "Calculations terminated in error").
    <Fact>
    Public Sub LiquidAccumulatorRunsItsTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.LiquidAccumulator_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox23,
                                                                                 Sub(F)
                                                                                     F.TXT_Elevation.Text = "0" : F.TXT_InitialVolume.Text = "5" : F.TXT_Elasticity.Text = "1000" : F.TXT_InitialPressure.Text = "40"
                                                                                     F.BTN_OK.PerformClick()
                                                                                 End Sub, 100, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The liquid accumulator's run above, its pipes full all through: the first pipe's percent liquid
    ' full reads 1 over the run, along the pipe and at its inlet (the output file holds no partially
    ' full data, and the fraction was left at 0, an empty pipe).
    <Fact>
    Public Sub FullPipeReadsAsFullFromTheOutputFile()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.LiquidAccumulator_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox23,
                                                                                 Sub(F)
                                                                                     F.TXT_Elevation.Text = "0" : F.TXT_InitialVolume.Text = "5" : F.TXT_Elasticity.Text = "1000" : F.TXT_InitialPressure.Text = "40"
                                                                                     F.BTN_OK.PerformClick()
                                                                                 End Sub, 100, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Full = CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePctLiquidFull, Points As Long, OverTheRun() As Single = Nothing, AlongThePipe() As Single = Nothing
            With CodeBase.GlobalDeclarations.TransOutFile
                .OpenFile()
                .GetRangePipeWHValues(Full, 1, 0, Points, OverTheRun, 0, 1, , , , True)
                .GetPipeWHValuesForEntirePipe(Full, 1, 0, 0, AlongThePipe)
                Assert.Equal(1.0!, .GetSinglePipeTransWHValue(Full, 1, 0, 0, 0, , True))
                .CloseFile()
            End With
            Assert.True(Points > 1)
            Assert.All(OverTheRun.Skip(1).Concat(AlongThePipe), Sub(V) Assert.Equal(1.0!, V))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A gas accumulator (1 ft3 of gas, polytropic 1.2, relief at 20 psig, typed into its window) at the
    ' end of 1000 ft of pipe from a reservoir (100 ft) relieves in its transient with a finite flow at
    ' the pipe's end (with no pipe leaving it, its relief flow was divided by that side's B of 0 and
    ' the run ended in "Accumulator volume convergence problem").
    <Fact>
    Public Sub GasAccumulatorAtAPipeEndRelievesWithAFiniteFlow()
        Dim Main = WorkspaceTests.StartBehindTheGate(), W = CodeBase.GlobalDeclarations.FORMWorkspace
        Try
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150)) : WorkspaceTests.Drop(W.IMGToolbox22, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            With CodeBase.GlobalDeclarations.JctObj(1).JTank
                .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
            End With
            With CodeBase.GlobalDeclarations.PipeObj(1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
            End With
            Using Frm = CType(SpecWindowTests.OpenJunction(New CodeBase.GasAccumulator_Form, 2), CodeBase.GasAccumulator_Form)
                Frm.TXT_Elevation.Text = "0" : Frm.TXT_Polytropic.Text = "1.2"
                Frm.OPT_GasVolume_ActualInitial.Checked = True : Frm.TXT_InitialGasVolume.Text = "1" : Frm.CMB_InitialGasVolumeUnits.AFTListSetSelectedItem("feet3")
                Frm.CHK_ReliefValve.Checked = True : Frm.TXT_ReliefPressure.Text = "20" : Frm.CMB_ReliefPressureUnits.AFTListSetSelectedItem("psig")
                Frm.BTN_OK.PerformClick()
            End Using
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "GasAccumulator.imp")
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            Dim Points As Long, Flows = OutletFlows(1, 1, Points)
            Assert.DoesNotContain(Flows.Skip(1).Take(CInt(Points)), Function(F) Single.IsNaN(F) OrElse Single.IsInfinity(F))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An air valve between two pipes at 70 ft (vacuum breaker and gas release, CdA in 0.02, out 0.005
    ' ft2, liquid at 60 deg. F, typed into its window) runs its transient, its flow the same in both
    ' pipes (Run Model threw MissingMemberException: the steady/transient check passes three arguments).
    <Fact>
    Public Sub AirValveRunsItsTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.AirValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox25,
                                                                        Sub(F)
                                                                            F.TXT_Elevation.Text = "70" : F.OPT_NumPipes_TwoPipes.Checked = True : F.OPT_ValveType_Dual.Checked = True
                                                                            F.TXT_InflowCdA.Text = "0.02" : F.CMB_InflowCdAUnits.AFTListSetSelectedItem("feet2")
                                                                            F.TXT_OutflowCdA.Text = "0.005" : F.CMB_OutflowCdAUnits.AFTListSetSelectedItem("feet2")
                                                                            F.OPT_LiquidTemperatureType_UserSpecified.Checked = True : F.TXT_LiquidTemperature.Text = "60" : F.CMB_LiquidTemperatureUnits.AFTListSetSelectedItem("deg. F")
                                                                            F.BTN_OK.PerformClick()
                                                                        End Sub, 1000, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Points As Long, Inlet = OutletFlows(1, 1, Points), Outlet = OutletFlows(2, 1, Points, 0)
            Assert.Equal(Inlet(CInt(Points)), Outlet(CInt(Points)), 2)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A weir at 60 ft (notch 78 ft, 2 ft wide, channel 4 ft, both areas constant 20 ft2, typed into its
    ' window) runs its transient, its downstream tank feeding the downstream pipe (WeirCalc took the
    ' downstream pipe from pipe slot 0 and threw NullReferenceException at 0 s).
    <Fact>
    Public Sub WeirRunsItsTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.Weir_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox28,
                                                                    Sub(F)
                                                                        F.TXT_Elevation.Text = "60" : F.TXT_SurfacePressure.Text = "0" : F.CMB_SurfacePressureUnits.AFTListSetSelectedItem("psig")
                                                                        F.TXT_UpstreamBottomElevation.Text = "60" : F.TXT_UpstreamWeirHeight.Text = "25" : F.TXT_NotchElevation.Text = "78"
                                                                        F.TXT_NotchWidth.Text = "2" : F.TXT_ChannelWidth.Text = "4"
                                                                        F.OPT_UpstreamArea_Constant.Checked = True : F.TXT_UpstreamArea.Text = "20" : F.CMB_UpstreamAreaUnits.AFTListSetSelectedItem("feet2")
                                                                        F.OPT_DownstreamArea_Constant.Checked = True : F.TXT_DownstreamArea.Text = "20" : F.CMB_DownstreamAreaUnits.AFTListSetSelectedItem("feet2")
                                                                        F.TXT_DownstreamBottomElevation.Text = "60"
                                                                        F.BTN_OK.PerformClick()
                                                                    End Sub, 1000, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Points As Long, Outlet = OutletFlows(2, 1, Points, 0)
            Assert.True(Points > 3)
            Assert.True(Outlet.Skip(1).Take(CInt(Points)).Min() > 5)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A turbine (rated 400 gal/min, 20 ft, 1200 rpm, 8.8 lbf-ft, four-quadrant grids typed into its
    ' window) with a torque grid that falls to 0 at the fifth angle and no gate table runs its
    ' transient at its initial gate opening, passing the flow on (it read its empty gate table, whose
    ' "no value" overflowed the four-quadrant lookup at 0 s).
    <Fact>
    Public Sub TurbineWithoutAGateTableRunsItsTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            RunBetweenReservoirsTurbine(Function(R, C) (0.1 + 0.09 * (C - 1)) * (R - 5) / 10)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Points As Long, Inlet = OutletFlows(1, 1, Points), Outlet = OutletFlows(2, 1, Points, 0)
            For I = 1 To CInt(Points)
                Assert.Equal(Inlet(I), Outlet(I), 2)
            Next
            Assert.Equal(100.0F, CodeBase.GlobalDeclarations.JctObj(2).JTurbine.GateOpenPercent)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A turbine typed into its window between the reservoirs of ValveExitTests.RunBetweenReservoirs:
    ' rated 400 gal/min, 20 ft, 1200 rpm, 8.8 lbf-ft, inertia 2, initial speed 1200 rpm and gate 100 %,
    ' 19 angles x 11 gate columns, head 0.2 + 0.08 per column + 0.01 per angle, the torque given.
    Private Shared Sub RunBetweenReservoirsTurbine(ByVal Torque As Func(Of Integer, Integer, Double))
        ValveExitTests.RunBetweenReservoirs(Of CodeBase.Turbine_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox29,
                                                                   Sub(F)
                                                                       F.TXT_Elevation.Text = "0" : F.TXT_RatedFlow.Text = "400" : F.CMB_RatedFlowUnits.AFTListSetSelectedItem("gal/min")
                                                                       F.TXT_RatedHead.Text = "20" : F.CMB_RatedHeadUnits.AFTListSetSelectedItem("feet") : F.TXT_RatedSpeed.Text = "1200"
                                                                       F.TXT_RatedTorque.Text = "8.8" : F.CMB_RatedTorqueUnits.AFTListSetSelectedItem("lbf-ft")
                                                                       F.TXT_Inertia.Text = "2" : F.TXT_InitialSpeed.Text = "1200" : F.TXT_InitialGateOpenPct.Text = "100"
                                                                       F.TXT_NumAngleIncr.Text = "19" : F.TXT_NumFourQuadGateColumns.Text = "11"
                                                                       GetType(CodeBase.Turbine_Form).GetMethod("TXT_NumFourQuadGateColumns_Validated", Flags).Invoke(F, {F, EventArgs.Empty})
                                                                       For R = 1 To 19
                                                                           For C = 1 To 11
                                                                               F.GRD_FH_FourQuadData.TextMatrix(R, C) = (0.2 + 0.08 * (C - 1) + 0.01 * R).ToString()
                                                                               F.GRD_FB_FourQuadData.TextMatrix(R, C) = Torque(R, C).ToString()
                                                                           Next
                                                                       Next
                                                                       F.BTN_OK.PerformClick()
                                                                   End Sub, 1000, 100, 50)
    End Sub

    ' An air valve at 100 ft between the reservoirs, left at the window's Dual (crack 0 psig, CdA in
    ' 0.02, out 0.005 ft2), lets air in below its crack pressure and holds the pipe end at 14.7 psia
    ' (the solver took Dual, ValveType 0, for a valve that opens only above its crack pressure: no
    ' air went in and the pressure fell to 3.9 psia at 0.25 s).
    <Fact>
    Public Sub DualAirValveLetsAirInBelowItsCrackPressure()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.AirValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox25,
                                                                        Sub(F)
                                                                            F.TXT_Elevation.Text = "100" : F.OPT_NumPipes_TwoPipes.Checked = True : F.OPT_ValveType_Dual.Checked = True
                                                                            F.OPT_CrackPressureType_Pressure.Checked = True : F.TXT_CrackPressure.Text = "0" : F.CMB_CrackPressureUnits.AFTListSetSelectedItem("psig")
                                                                            F.TXT_InflowCdA.Text = "0.02" : F.CMB_InflowCdAUnits.AFTListSetSelectedItem("feet2")
                                                                            F.TXT_OutflowCdA.Text = "0.005" : F.CMB_OutflowCdAUnits.AFTListSetSelectedItem("feet2")
                                                                            F.OPT_LiquidTemperatureType_UserSpecified.Checked = True : F.TXT_LiquidTemperature.Text = "60" : F.CMB_LiquidTemperatureUnits.AFTListSetSelectedItem("deg. F")
                                                                            F.BTN_OK.PerformClick()
                                                                        End Sub, 1000, 100, 50)
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Assert.Contains("Air Valve Junction 2 opened at Time: 0.2500 seconds", CodeBase.SolveMod.EventMessagesByTimeList)
            Dim Points As Long, Pressures() As Single = Nothing
            With CodeBase.GlobalDeclarations.TransOutFile
                .OpenFile()
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipePressureStatic, 1, CodeBase.GlobalDeclarations.PipeObj(1).NSections, Points, Pressures, 0, 1, , , "psia")
                .CloseFile()
            End With
            Assert.Equal(14.696, Pressures(2), 1)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A reservoir (100 ft) - 1000 ft of pipe - spray discharge (K 2, flow area 10 in2, exit 0 psig,
    ' typed into its window): its flow is what K 2 on 10 in2 passes at the drop across it, by hand
    ' m = A/sqrt(K)*sqrt(2*gc*rho*dP), 143.6 lbm/s at 14.8 psi, and the transient keeps it (the K did
    ' nothing: the spray passed 158.2 lbm/s at 8.97 psi, one velocity head, as with K 1).
    <Fact>
    Public Sub SprayDischargePassesTheFlowOfItsK()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
            WorkspaceTests.Drop(W.IMGToolbox16, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            With CodeBase.GlobalDeclarations.JctObj(1).JTank
                .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
            End With
            With CodeBase.GlobalDeclarations.PipeObj(1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
            End With
            With CodeBase.ComponentData.SystemData
                .Density = 62.4 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 320000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.4 : .VaporPressureUnits = "psia"
            End With
            Using Frm As New CodeBase.JunctionSpec_Form(CodeBase.GlobalDeclarations.JctObj(2).JctType) With {.CurrentJctIndex = 2}
                Frm.SetupFormBeforeLoad()
                Frm.Show()
                Frm.Fields(0).TXT_Value.Text = "0"
                Frm.Fields.Single(Function(X) X.Title = "Loss Coefficient (K)").TXT_Value.Text = "2"
                With Frm.Fields.Single(Function(X) X.Title = "Flow Area")
                    .TXT_Value.Text = "10" : .CMB_Units.AFTListSetSelectedItem("inches2")
                End With
                With Frm.Fields.Single(Function(X) X.Title = "Exit Pressure")
                    .TXT_Value.Text = "0" : .CMB_Units.AFTListSetSelectedItem("psig")
                End With
                Frm.BTN_OK.PerformClick()
            End Using
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "SprayTransient.imp")
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            Dim Flow As Single = CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe
            Dim Drop As Double = CodeBase.GlobalDeclarations.PipeObj(1).OutputPressureStag(2) - CodeBase.GlobalDeclarations.JctObj(2).JSpray.ExitPressureSolver
            Assert.Equal(10 / 144 / Math.Sqrt(2) * Math.Sqrt(2 * 32.174 * 62.4 * 144 * Drop), Flow, 1)
            Dim Points As Long, Flows = OutletFlows(1, 1, Points)
            Assert.Equal(Flow, Flows(CInt(Points)), 1)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A 100 ft reservoir feeds a detailed tee (1000 ft pipes) that splits to two 0 ft reservoirs; the
    ' pipe to one of them was drawn from that reservoir into the tee, so its flow is negative. The
    ' transient keeps the tee's loss on that pipe (its reversed flow took the loss to 0).
    <Fact>
    Public Sub TeeKeepsItsLossOnAPipeDrawnAgainstTheFlow()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(W.IMGToolbox02, 100, 150), Tuple.Create(W.IMGToolbox07, 300, 150), Tuple.Create(W.IMGToolbox02, 500, 150), Tuple.Create(W.IMGToolbox02, 300, 350)}
                WorkspaceTests.Drop(J.Item1, New Drawing.Point(J.Item2, J.Item3))
            Next
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(300, 150), New Drawing.Point(500, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(300, 350), New Drawing.Point(300, 150))
            For Each J In {1, 3, 4}
                With CodeBase.GlobalDeclarations.JctObj(J).JTank
                    .LiquidElevation = If(J = 1, 100, 0) : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                    .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
                End With
            Next
            For P As Integer = 1 To 3
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.4 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 320000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.4 : .VaporPressureUnits = "psia"
            End With
            CodeBase.GlobalDeclarations.JctObj(2).JTeeWye.LossType = 1
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "TeeTransient.imp")
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            Assert.True(CodeBase.GlobalDeclarations.PipeObj(3).OutputFlowPipe < 0)
            With CodeBase.GlobalDeclarations.JctObj(2)
                Dim Slot = Enumerable.Range(1, 3).Single(Function(I) Math.Abs(.PipeIndexSigned(I)) = 3)
                Assert.NotEqual(0!, .JTeeWye.Resistance(Slot))
            End With
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pressure sustaining valve (valve 1, 40 psia, full open Cv 50, typed into its window) between a
    ' 100 ft reservoir, its table raising it to 130 ft at 0.1 s, and a 50 ft one (1000 ft pipes) is
    ' opened by the steady run; in the transient its flow rises with the reservoir and it loses what
    ' Cv 50 gives, (gal/min / 50)^2 psi, at each step, as the pressure reducing valve does (the
    ' transient's dispatch took no valve type 1: both pipe ends at it kept their steady 72 gal/min).
    <Fact>
    Public Sub OpenedPressureSustainingValveFollowsTheTransient()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                            Sub(CV)
                                                                                For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "1"), Tuple.Create(2, "40"), Tuple.Create(3, "50")}
                                                                                    CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                                Next
                                                                                CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                                                                                CV.BTN_OK.PerformClick()
                                                                            End Sub, 1000, 100, 50)
            ' the reservoir's table, typed into its window; its OK asks to clear the steady results: OK
            Using Confirm As New Timer With {.Interval = 200}
                AddHandler Confirm.Tick, Sub()
                                             For Each F In Application.OpenForms.OfType(Of CodeBase.General_RadioButtons_Form).Where(Function(R) R.Visible).ToList()
                                                 F.BeginInvoke(Sub() F.BTN_OK.PerformClick())
                                             Next
                                         End Sub
                Confirm.Start()
                Using Frm = DirectCast(SpecWindowTests.OpenJunction(New CodeBase.Tank_Form, 1), CodeBase.Tank_Form)
                    Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                    Frm.CMB_TransientModel.SelectedIndex = 1 ' Liquid Surface Elevation
                    Frm.OPT_AbsoluteTransient_Absolute.Checked = True
                    For Each Row In {Tuple.Create(1, "0", "100"), Tuple.Create(2, "0.1", "130"), Tuple.Create(3, "10", "130")}
                        For Each Cell In {Tuple.Create(1, Row.Item2), Tuple.Create(2, Row.Item3)}
                            Frm.GRD_TransientData_FirstTransient.StartEditing(Row.Item1, Cell.Item1)
                            Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item2
                            Frm.GRD_TransientData_FirstTransient.FinishEditing()
                        Next
                    Next
                    Frm.BTN_OK.PerformClick()
                End Using
            End Using
            Assert.Contains("Calculations complete.", RunOneSecond(Main))
            Dim Points As Long, Up() As Single = Nothing, Down() As Single = Nothing
            Dim Flows = OutletFlows(1, 1, Points), Onward = OutletFlows(2, 1, Points, 0)
            With CodeBase.GlobalDeclarations.TransOutFile
                .OpenFile()
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipePressureStag, 1, CodeBase.GlobalDeclarations.PipeObj(1).NSections, Points, Up, 0, 1, , , "psia")
                .GetRangePipeWHValues(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipePressureStag, 2, 0, Points, Down, 0, 1, , , "psia")
                .CloseFile()
            End With
            Assert.True(Flows(CInt(Points)) > 1.5 * Flows(1))
            For I = 1 To CInt(Points)
                Assert.Equal(Flows(I), Onward(I), 2)
                Assert.InRange((Up(I) - Down(I)) / ((Flows(I) / 62.3 * 448.83 / 50) ^ 2 * 62.3 / 62.4), 0.99, 1.01)
            Next
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An assigned flow whose first transient has three points and whose second, set to repeat, has
    ' two (80 lbm/sec at both ends) passes the steady/transient check: the second set's final value
    ' was read at the first set's point count, past its end, and the repeat was called inconsistent.
    <Fact>
    Public Sub AssignedFlowSecondRepeatingTransientOfFewerPointsIsConsistent()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox03, New Drawing.Point(100, 100))
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.GlobalDeclarations.JctObj(1).JFlowKnown
                .FlowType = 1 : .Flow = 100 : .FlowUnits = "lbm/sec" : .AbsoluteTime = 2 : .RepeatTransient(1) = True
                For Each Point In {Tuple.Create(0.0!, 100.0!), Tuple.Create(1.0!, 50.0!), Tuple.Create(2.0!, 100.0!)}
                    .TransientData(0).AddXYData(Point.Item1, Point.Item2)
                Next
                .TransientData(1).AddXYData(0, 80) : .TransientData(1).AddXYData(1, 80)
                .TransientData(0).XUnits = "seconds" : .TransientData(0).YUnits(1) = "lbm/sec"
                Dim Message As String = ""
                Assert.True(.SteadyTransientConsistent(CodeBase.GlobalDeclarations.JctObj(1), Message), Message)
            End With
        Finally
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A check valve (K 1) whose closing transient starts at K 5 and whose opening transient starts
    ' at -1 fails the steady/transient check (the opening check cleared the closing failure, and the
    ' valve passed with the closing message in hand).
    <Fact>
    Public Sub CheckValveClosingTransientOffItsSteadyKFailsBesideAGoodOpening()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10, New Drawing.Point(100, 100))
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.GlobalDeclarations.JctObj(1).JCheckValve
                .LossType = 1 : .LossValueUser = 1
                .TransientData(1).AddXYData(0, 5) : .TransientData(1).AddXYData(1, 1)
                .TransientData(0).AddXYData(0, -1) : .TransientData(0).AddXYData(1, 1)
                Dim Message As String = ""
                Assert.False(.SteadyTransientConsistent(CodeBase.GlobalDeclarations.JctObj(1), Message))
                Assert.Contains("Initial closing transient K Factor is 5", Message)
            End With
        Finally
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Reservoir (100 ft) - 1000 ft - orifice (K 2, restricted area 20 in2) - 1000 ft - orifice (K 2,
    ' restricted area 0.05 in2) - 1000 ft - reservoir (0 ft), run as a transient: only the second
    ' orifice, whose vena contracta is far below vapor pressure, is warned of cavitation (before the
    ' mend every junction was checked against the first orifice's pressure, and no warning was given).
    <Fact>
    Public Sub TransientWarnsOfCavitationAtTheSecondOrificeOnly()
        Dim Main = WorkspaceTests.StartBehindTheGate(), W = CodeBase.GlobalDeclarations.FORMWorkspace
        Try
            Dim At = {New Drawing.Point(100, 150), New Drawing.Point(250, 150), New Drawing.Point(400, 150), New Drawing.Point(550, 150)}
            For i = 0 To 3
                WorkspaceTests.Drop(If(i = 0 OrElse i = 3, W.IMGToolbox02, W.IMGToolbox12), At(i))
                If i > 0 Then WorkspaceTests.DrawPipe(At(i - 1), At(i))
            Next
            For Each J In {Tuple.Create(2, 20.0!), Tuple.Create(3, 0.05!)}
                Using Frm As New CodeBase.JunctionSpec_Form(12) With {.CurrentJctIndex = J.Item1}
                    Frm.SetupFormBeforeLoad()
                    Frm.Show()
                    Frm.Fields(0).TXT_Value.Text = "0" : Frm.Fields.Single(Function(F) F.Title = "Loss Coefficient (K)").TXT_Value.Text = "2"
                    Frm.BTN_OK.PerformClick()
                End Using
                CodeBase.GlobalDeclarations.JctObj(J.Item1).JOrifice.RestrictedArea = J.Item2
                CodeBase.GlobalDeclarations.JctObj(J.Item1).JOrifice.RestrictedAreaUnits = "inches2"
            Next
            For P = 1 To 3
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0) : .ID = 6.065 : .IDUnits = "inches"
                    .Roughness = 0.0018 : .RoughnessUnits = "inches" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(4, 0.0!)}
                With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                    .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                    .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 0.1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 0.1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "TransientTests_cavitation.imp")
            Assert.Contains("Calculations complete.", RunSectioned(Main))
            Assert.Equal({3}, CodeBase.GlobalDeclarations.MessageManager.GetAllMessages(CodeBase.MessageMgr.messageTypeEnum.JctPossibleCavitation).Select(Function(M) M.ObjectNumber))
        Finally
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' With a pump startup relaxation of 0.5 saved as the user default, User Defaults in the Advanced
    ' Parameters panel shows it in the panel's grid, which the panel then hands back.
    <Fact>
    Public Sub AdvancedParametersUserDefaultsShowTheSavedValue()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            CodeBase.ComponentData.TransientControl.PumpStartRelax = 0.5!
            CodeBase.FileIO_Mod.Write_INI_AdvancedSolutionParameters()
            CodeBase.ComponentData.TransientControl.PumpStartRelax = -1
            Using Host As New Form, UC As New CodeBase.AS_AdvancedControls_ImpulseUC(New CodeBase.AnalysisSetup.MiscData)
                Host.Controls.Add(UC)
                Host.Show()
                UC.BTN_UserDefault.PerformClick()
                UC.TransferData()
                Assert.Equal(0.5!, UC.AdvancedControlsData.PumpStartRelax)
                Assert.Equal(-1.0!, CodeBase.ComponentData.TransientControl.PumpStartRelax)
                ' Set As Default, answered Yes, saves the grid's 0.5 and not the model's -1.
                CodeBase.FileIO_Mod.Write_INI_AdvancedSolutionParameters()
                Dim Answer As New Timer With {.Interval = 200}
                AddHandler Answer.Tick, Sub()
                                            For Each Box As Form In Application.OpenForms
                                                If Box.Modal Then Box.DialogResult = DialogResult.Yes : Box.Close() : Answer.Stop() : Exit For
                                            Next
                                        End Sub
                Answer.Start()
                UC.BTN_SetAsDefault.PerformClick()
                Answer.Dispose()
                CodeBase.FileIO_Mod.Read_INI_AdvancedSolutionParameters_Impulse(CodeBase.ComponentData.TransientControl)
                Assert.Equal(0.5!, CodeBase.ComponentData.TransientControl.PumpStartRelax)
            End Using
        Finally
            CodeBase.ComponentData.TransientControl.PumpStartRelax = -1
            CodeBase.FileIO_Mod.Write_INI_AdvancedSolutionParameters()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' With a 0.01 s time step found by the sectioning and a 2 s run, the Pipe Sectioning panel's
    ' transfer, as the Analysis Setup's auto-transfer makes it, counts the run's 200 time steps anew.
    <Fact>
    Public Sub SectioningTransferCountsTheRunsTimeSteps()
        Dim Main = WorkspaceTests.StartBehindTheGate(), W = CodeBase.GlobalDeclarations.FORMWorkspace
        Try
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            With CodeBase.GlobalDeclarations.PipeObj(1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(400, 0) : .ID = 6.065 : .IDUnits = "inches"
                .Roughness = 0.0018 : .RoughnessUnits = "inches" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec" : .NSections = 10 : .Defined = True
            End With
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            CodeBase.ComponentData.SectioningData.TimeStep = 0.01!
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 2 : .StartTimeSeconds = 0 : .StopTimeSeconds = 2 : .TimeStep = 0.01! : .TotalTimeSteps = 0
            End With
            Using Host As New Form, UC As New CodeBase.AS_SectioningUC(New CodeBase.AnalysisSetup.PipeSectioningData, New CodeBase.AnalysisSetup.TransientData)
                Host.Controls.Add(UC)
                Host.Show()
                UC.Transfer_Sectioning_Data(True)
                Assert.Equal(200, CodeBase.ComponentData.TransientControl.TotalTimeSteps)
            End Using
        Finally
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump of RunPumpTransient, with no transient of its own, read back from the run's output
    ' file: its outlet static pressure in psig is the model's, the pressure less the atmosphere (a
    ' junction output other than its ambient pressure was taken for the atmosphere, 4 psi off).
    <Fact>
    Public Sub PumpOutletPressureFromTheOutputFileInPsigIsLessTheAtmosphere()
        RunPumpTransient(Nothing, Sub(Pump)
                                  End Sub, 0.5,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             Dim Rows() As Integer = {0, 2}, FromModel(1), FromFile(1) As Double
                             CodeBase.SolveMod.GetPumpSumOutputVars(1, Rows, FromModel, CodeBase.GlobalDeclarations.pumpsumOutputEnum.pumpsumPStaticOut, "psig", 0, False, True, -1, False)
                             CodeBase.GlobalDeclarations.TransOutFile.OpenFile()
                             CodeBase.SolveMod.GetPumpSumOutputVars(1, Rows, FromFile, CodeBase.GlobalDeclarations.pumpsumOutputEnum.pumpsumPStaticOut, "psig", 0, False, True, -1, True)
                             CodeBase.GlobalDeclarations.TransOutFile.CloseFile()
                             Assert.True(FromModel(1) > 10, FromModel(1).ToString)
                             Assert.InRange(FromFile(1), FromModel(1) - 1, FromModel(1) + 1)
                         End Sub)
    End Sub

    ' The run above, asked through the API mapping for its maximum transient pressure (ID 15) on
    ' junction 1, an object not valid for it: the value stays ERR (pipe 1's maximum was read).
    <Fact>
    Public Sub MaxTransientPressureAskedOfAnInvalidObjectStaysERR()
        RunPumpTransient(Nothing, Sub(Pump)
                                  End Sub, 0.5,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             Dim Param As New CodeBase.FileIO_Mod.APIParameterInfo(15)
                             CodeBase.ComponentData.APIMapAndGetParameterData(Param, New CodeBase.FileIO_Mod.APIObjectInfo(CodeBase.AFTAPI.ObjectType.Junction, 1) With {.Index = 1}, False)
                             Assert.Equal("ERR", Param.Value)
                         End Sub)
    End Sub

    ' The run above, its first pipe's upstream mass flow asked of the max/min summary, which keeps no
    ' slot for upstream or downstream values: it reads 0 (words before the section's own were read,
    ' another section's value).
    <Fact>
    Public Sub MaxMinSummaryOfAParameterWithNoSlotReadsZero()
        RunPumpTransient(Nothing, Sub(Pump)
                                  End Sub, 0.5,
                         Sub(Messages)
                             Assert.Contains("Calculations complete.", Messages)
                             With CodeBase.GlobalDeclarations.TransOutFile
                                 .OpenFile()
                                 Dim Value = .GetMaxMinXStreamSummaryValue(CodeBase.GlobalDeclarations.transFilePipeEnum.transFilePipeMassFlowUp, 1, 1, CodeBase.GlobalDeclarations.MaxMinEnum.MaxFlag, , True)
                                 .CloseFile()
                                 Assert.Equal(0!, Value)
                             End With
                         End Sub)
    End Sub

End Class

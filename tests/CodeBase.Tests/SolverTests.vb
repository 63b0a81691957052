Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class SolverTests

    Private Shared Function StartMain() As CodeBase.MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Return Main
    End Function

    ' Each Analysis Setup item of the main window opens the Analysis Setup window on its panel.
    <Fact>
    Public Sub AnalysisSetupItemsOpenTheirPanel()
        Dim Main = StartMain()
        Dim Click = GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim Opened As CodeBase.AnalysisSetup.Section = CodeBase.AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each F As Form In Application.OpenForms
                                        If TypeOf F Is CodeBase.AnalysisSetup_Form AndAlso F.Visible Then
                                            Opened = CType(GetType(CodeBase.AnalysisSetup_Form).GetField("OpenToSection", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(F), CodeBase.AnalysisSetup.Section)
                                            F.DialogResult = DialogResult.Cancel
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        For Each Pair In {Tuple.Create(Of Object, CodeBase.AnalysisSetup.Section)(Main.tb_Common_SystemProperties, CodeBase.AnalysisSetup.Section.Fluid),
                          Tuple.Create(Of Object, CodeBase.AnalysisSetup.Section)(Main.tb_Common_MOCTransient, CodeBase.AnalysisSetup.Section.SimulationDuration),
                          Tuple.Create(Of Object, CodeBase.AnalysisSetup.Section)(Main.tb_Common_SolCtrl, CodeBase.AnalysisSetup.Section.Tolerance)}
            Opened = CodeBase.AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Pair.Item1, Nothing)})
            Assert.Equal(Pair.Item2, Opened)
        Next
        Closer.Stop()
        Main.Close()
        Main.Dispose()
    End Sub

    ' Drops junction type T from the Workspace toolbox at the view point P, as a drag and drop does.
    Private Shared Sub Drop(ByVal W As CodeBase.Workspace_Form, ByVal T As Integer, ByVal P As Drawing.Point)
        Dim Button = CType(GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox" & T.ToString("00"), BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(W), ToolStripButton)
        Dim Screen = W.DiagramWS.PointToScreen(P)
        W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Shared Sub Mouse(ByVal W As CodeBase.Workspace_Form, ByVal What As String, ByVal P As Drawing.Point)
        W.DiagramWS.GetType().GetMethod("OnMouse" & What, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, P.X, P.Y, 0)})
    End Sub

    ' The steady run of two reservoirs (100 ft and 50 ft) joined by 1000 ft of 6.065 in pipe, from
    ' Run Model with its progress window, gives the flow of Darcy-Weisbach for the friction factor it
    ' reports, to the flow tolerance entered in the Tolerance panel.
    <Fact>
    Public Sub SteadyRunOfTwoReservoirsCompletes()
        Dim Main = StartMain()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Drop(W, 2, New Drawing.Point(100, 100))
        Drop(W, 2, New Drawing.Point(400, 100))
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Mouse(W, "Down", New Drawing.Point(100, 100)) : Mouse(W, "Move", New Drawing.Point(250, 100)) : Mouse(W, "Move", New Drawing.Point(400, 100)) : Mouse(W, "Up", New Drawing.Point(400, 100))
        Assert.Equal(1, CodeBase.GlobalDeclarations.MaxPipeIndex)
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        ' water as the Fluid panel keeps a user-specified fluid
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        ' a relative flow tolerance entered in the Tolerance panel (Analysis > Steady) is the run's
        Dim Entry As New Timer With {.Interval = 200}
        AddHandler Entry.Tick, Sub()
                                   For Each F As Form In Application.OpenForms
                                       Dim Setup = TryCast(F, CodeBase.AnalysisSetup_Form)
                                       If Setup Is Nothing OrElse Not Setup.Visible Then Continue For
                                       Entry.Stop()
                                       Dim Rel = Setup.PNL_SectionUCSpace.Controls(0).Controls(0).Controls.OfType(Of Label).Last(Function(L) L.Text = "Relative Change:")
                                       Dim Table = CType(Rel.Parent, TableLayoutPanel)
                                       Table.GetControlFromPosition(1, Table.GetRow(Rel)).Text = "0.0001"
                                       Setup.BTN_OK.PerformClick()
                                       Exit For
                                   Next
                               End Sub
        Entry.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Analysis_Steady, Nothing)})
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "SolverTests_steady.imp")
        Dim Messages As New List(Of String)
        Dim MassFlow, Friction As Double
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso (F.BTN_ViewWorkspace.Enabled OrElse F.BTN_Cancel.Text = "Close") Then
                                        For Each M In F.LST_Message.Items : Messages.Add(M.ToString) : Next
                                        If CodeBase.SolveMod.NumSolverLegObjs > 0 Then MassFlow = CodeBase.SolveMod.SolverLegObj(1).FlowLeg : Friction = CodeBase.GlobalDeclarations.PipeObj(1).PreviousFfactor
                                        If F.BTN_ViewWorkspace.Enabled Then F.BTN_ViewWorkspace.PerformClick() Else F.BTN_Cancel.PerformClick()
                                    End If
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then Box.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Closer.Stop()
        Assert.Contains("Running Steady-State Solver...", Messages)
        Assert.Contains("Calculations complete.", Messages)
        Assert.Equal(CodeBase.SolveMod.SolverErrorEnum.NO_ERRORS, CodeBase.SolveMod.SolverError)
        Assert.Equal(0.0001!, CSng(GetType(CodeBase.SolveMod).GetField("RelFlowTolerance", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)))
        ' Darcy-Weisbach with the friction factor the run reports: the 50 ft of head is lost in the pipe
        Dim D As Double = 6.065 / 12, V As Double = MassFlow / 62.3 / (Math.PI * D * D / 4)
        Assert.InRange(Friction * 1000 / D * V * V / (2 * 32.174), 49.9, 50.1)
        ' a new model leaves no output behind for the windows of later tests
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A branch fed from a 180 ft reservoir through 600 ft of 4.026 in pipe and draining to reservoirs
    ' at 120 ft and 100 ft through 500 ft and 700 ft of 3.068 in pipe: the branch gets its pressure
    ' equation, so the flow in equals the flows out.
    <Fact>
    Public Sub BranchFlowsBalance()
        Dim Main = StartMain()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim R1 As New Drawing.Point(100, 100), B As New Drawing.Point(300, 100), R2 As New Drawing.Point(500, 100), R3 As New Drawing.Point(300, 300)
        Drop(W, 2, R1) : Drop(W, 1, B) : Drop(W, 2, R2) : Drop(W, 2, R3)
        For Each P In {Tuple.Create(R1, B), Tuple.Create(B, R2), Tuple.Create(B, R3)}
            GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Mouse(W, "Down", P.Item1) : Mouse(W, "Move", P.Item2) : Mouse(W, "Up", P.Item2)
        Next
        For Each J In {Tuple.Create(1, 180.0!), Tuple.Create(3, 120.0!), Tuple.Create(4, 100.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        For Each P In {Tuple.Create(1, 600.0!, 4.026!), Tuple.Create(2, 500.0!, 3.068!), Tuple.Create(3, 700.0!, 3.068!)}
            With CodeBase.GlobalDeclarations.PipeObj(P.Item1)
                .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item2, 0)
                .ID = P.Item3 : .IDUnits = "inches" : .Roughness = 0.0018 : .RoughnessUnits = "inches"
            End With
        Next
        With CodeBase.ComponentData.SystemData
            .Density = 62.164 : .DensityUnits = "lbm/ft3" : .Viscosity = 0.799 : .ViscosityUnits = "centipoise"
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "SolverTests_branch.imp")
        Dim Flows(3) As Double
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso (F.BTN_ViewWorkspace.Enabled OrElse F.BTN_Cancel.Text = "Close") Then
                                        For i = 1 To 3 : Flows(i) = CodeBase.GlobalDeclarations.PipeObj(i).OutputFlowPipe : Next
                                        If F.BTN_ViewWorkspace.Enabled Then F.BTN_ViewWorkspace.PerformClick() Else F.BTN_Cancel.PerformClick()
                                    End If
                                End Sub
        Closer.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Closer.Stop()
        Assert.True(Flows(1) > 1)
        Assert.InRange(Flows(2) + Flows(3), Flows(1) * 0.999, Flows(1) * 1.001)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A volume balance between two pipes (a 100 ft reservoir, 1000 ft of 6.065 in pipe, the volume
    ' balance with its elevation typed into its window, 500 ft of pipe, a 0 ft reservoir) runs steady
    ' from Run Model: the run ends and the flow passes the volume balance whole (Run threw
    ' MissingMemberException for its BaseAreaType before the mend).
    <Fact>
    Public Sub VolumeBalanceModelRuns()
        Dim Main = StartMain()
        Dim Messages = ValveExitTests.RunBetweenReservoirs(Of CodeBase.VolumeBalance_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox19,
                                                                                          Sub(VB)
                                                                                              VB.TXT_Elevation.Text = "0"
                                                                                              VB.BTN_OK.PerformClick()
                                                                                          End Sub, 500)
        Assert.True(CodeBase.GlobalDeclarations.JctObj(2).Defined)
        Assert.Contains("Calculations complete.", Messages)
        Dim Flow = CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe
        Assert.True(Flow > 1)
        Assert.Equal(Flow, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The pump of PumpSystemGraphTests.RunPumpModel set in its window to Variable Speed, controlling
    ' its Discharge Pressure at 30 psig (Always, Static), runs forward with its setpoint at the
    ' discharge: each reservoir counted as a finite tank, and the tank update moved the suction
    ' pressure into the pump's node, so the run put 30 psig at the suction and ran backwards; the
    ' window stored Static as Stagnation.
    <Fact>
    Public Sub PumpControllingItsDischargePressureRunsForwardWithItsSetpointAtTheDischarge()
        Dim Answer As New Timer With {.Interval = 200}, Again As New Timer With {.Interval = 200}
        Dim Main = PumpSystemGraphTests.RunPumpModel(Answer, Nothing)
        Try
            Answer.Stop()
            AddHandler Again.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(AddressOf SpecWindowTests.AnswerRunWindows)
            Again.Start()
            Using Pump = ModelFileRoundTripTests.PumpWindow(2)
                Pump.OPT_Speed_Variable.Checked = True
                Pump.OPT_ControlType_DischargePressure.Checked = True
                Pump.TXT_ControlSetpoint.Text = "30"
                Pump.CMB_ControlSetpointUnits.AFTListSetSelectedItem("psig")
                Pump.OPT_ControlExceed_Always.Checked = True
                Pump.OPT_StagnationControl_Static.Checked = True
                Pump.BTN_OK.PerformClick()
            End Using
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Assert.True(CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe > 1)
            Assert.Equal(44.7, CodeBase.GlobalDeclarations.PipeObj(2).OutputPressureStatic(1), 2) ' 30 psig, static as picked
        Finally
            Answer.Dispose()
            Again.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The same pump set in its window to Pump Off, Flow Through with its Combined Check Valve: the
    ' 50 ft reservoir drives the flow back, the check valve closes, and the re-run holds the pump's
    ' leg at no flow, each side at its reservoir's static pressure (the closed state was cleared
    ' before the re-run, which passed -92.67 gal/min back through the pump).
    <Fact>
    Public Sub SteadyRunOfAPumpWhoseCheckValveClosesHasNoReverseFlowThroughIt()
        Dim Answer As New Timer With {.Interval = 200}, Again As New Timer With {.Interval = 200}
        Dim Main = PumpSystemGraphTests.RunPumpModel(Answer, Nothing)
        Try
            Answer.Stop()
            AddHandler Again.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList().ForEach(AddressOf SpecWindowTests.AnswerRunWindows)
            Again.Start()
            Using Pump = ModelFileRoundTripTests.PumpWindow(2)
                Pump.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Pump.OPT_SpecialCondition_OffWithFlow.Checked = True
                Pump.BTN_OK.PerformClick()
            End Using
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Assert.True(CodeBase.GlobalDeclarations.JctObj(2).JPump.IntegralCheckValveClosed)
            For Each P In {Tuple.Create(1, 2, 10.0), Tuple.Create(2, 1, 50.0)} ' pipe, its end at the pump, its reservoir's level
                Assert.Equal(0, CodeBase.GlobalDeclarations.PipeObj(P.Item1).OutputFlowPipe, 3)
                Assert.Equal(14.696 + P.Item3 * 62.3 / 144, CodeBase.GlobalDeclarations.PipeObj(P.Item1).OutputPressureStag(P.Item2), 2)
            Next
        Finally
            Answer.Dispose()
            Again.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A reservoir (100 ft) - 1000 ft - check valve (K 1, closing at 0 ft/sec, reopening at 1 psid) -
    ' 100 ft - assigned flow of 10 lbm/s whose table takes it to 0 in 0.5 s on its Single Event, the
    ' check valve's state "Valve Opens" (1), picked in its window: the valve is open, so the event
    ' starts at once and the flow is 0 at 1 s (the event compared the valve's transient status,
    ' jctstatusOpen 0, by "greater than" 1, CompareOperatorEnum.IsEqualTo being 0, so it never
    ' started and 10 lbm/s kept on).
    <Fact>
    Public Sub TransientStartedWhenACheckValveIsOpenStarts()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 100)) : WorkspaceTests.Drop(W.IMGToolbox10, New Drawing.Point(250, 100)) : WorkspaceTests.Drop(W.IMGToolbox03, New Drawing.Point(400, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(250, 100)) : WorkspaceTests.DrawPipe(New Drawing.Point(250, 100), New Drawing.Point(400, 100))
            With CodeBase.GlobalDeclarations.JctObj(1).JTank
                .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
            End With
            For Each P In {Tuple.Create(1, 1000.0!), Tuple.Create(2, 100.0!)}
                With CodeBase.GlobalDeclarations.PipeObj(P.Item1)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item2, 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
            End With
            Using CV As New CodeBase.CheckValve_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 2}
                CV.cSetupFormBeforeLoad()
                CV.Show()
                CV.TXT_Elevation.Text = "0" : CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1" : CV.TXT_CloseVelocity.Text = "0"
                CV.OPT_DeltaPressureType_Pressure.Checked = True : CV.TXT_DeltaPressure.Text = "1"
                CodeBase.AFTListControlMembers.AFTListSetSelectedItem(CV.CMB_DeltaPressureUnits, "psid", True)
                CV.BTN_OK.PerformClick()
            End Using
            Using Frm As New CodeBase.AssignedFlow_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 3}
                Frm.cSetupFormBeforeLoad()
                Frm.Show()
                Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = "10" : Frm.CMB_FlowUnits.Text = "lbm/sec"
                For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.5"), Tuple.Create(2, 2, "0")}
                    Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                    Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                    Frm.GRD_TransientData_FirstTransient.FinishEditing()
                Next
                Frm.OPT_StartTransient_Single.Checked = True
                Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(CodeBase.GlobalDeclarations.eventEnum.eventCheckValve)
                Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the check valve, junction 2
                Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(1) ' Valve Opens
                Frm.BTN_OK.PerformClick()
            End Using
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 1 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 1
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "SolverTests_event.imp")
            Assert.Contains("Calculations complete.", TransientTests.RunSectioned(Main))
            ' the mass flow at the assigned flow at 1 s
            Dim Points As Long, Flows = TransientTests.OutletFlows(2, 1, Points)
            Assert.Equal(0, Flows(Points), 1)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The junction of Tool between ValveExitTests.RunBetweenReservoirs' reservoirs (100 ft and 0 ft,
    ' 1000 ft of pipe each side), its values typed into its window (title, value, units), run steady;
    ' returns the run's messages.
    Private Shared Function RunJunctionBetweenReservoirs(ByVal Tool As ToolStripButton, ByVal ParamArray Values()() As String) As List(Of String)
        Return ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(Tool,
                                                                                 Sub(W)
                                                                                     W.Fields(0).TXT_Value.Text = "0"
                                                                                     For Each V In Values
                                                                                         Dim Field = W.Fields.Single(Function(F) F.Title = V(0))
                                                                                         Field.TXT_Value.Text = V(1)
                                                                                         If V.Length > 2 Then Field.CMB_Units.Change_ComboBox_ListIndex(V(2))
                                                                                     Next
                                                                                     W.BTN_OK.PerformClick()
                                                                                 End Sub, 1000)
    End Function

    ' An assigned pressure of 30 psig between the reservoirs holds its pressure (44.70 psia): the
    ' solver's known-pressure checks read it as JT_ExternalBoundary, which was the dead end's 11.
    <Fact>
    Public Sub AssignedPressureHoldsItsPressureInASteadyRun()
        Dim Main = StartMain()
        Try
            Assert.Contains("Calculations complete.", RunJunctionBetweenReservoirs(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox04, {"Pressure", "30", "psig"}))
            Assert.Equal(44.696, CodeBase.GlobalDeclarations.PipeObj(1).OutputPressureStag(2), 2)
            Assert.Equal(44.696, CodeBase.GlobalDeclarations.PipeObj(2).OutputPressureStag(1), 2)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An orifice (K 2, flow area 20 in2) between the reservoirs leaves its results: the output file
    ' wrote an item count for its exit pressure and no value (its writer took "CO" as the control
    ' valve), so the file read as incomplete and the run had no output.
    <Fact>
    Public Sub OrificeRunLeavesItsResults()
        Dim Main = StartMain()
        Try
            Assert.Contains("Calculations complete.", RunJunctionBetweenReservoirs(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox12, {"Loss Coefficient (K)", "2"}, {"Flow Area", "20", "inches2"}))
            Assert.NotEqual(0, CodeBase.ComponentData.OutputData.IsThereOutput)
            Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An area change (K 0.5, angle 180) between the reservoirs runs with no error logged: its pipe
    ' elevations were read as a reducer's or expander's elevation deltas, which it has not.
    <Fact>
    Public Sub AreaChangeRunsWithoutAnErrorLogged()
        Dim Log As String = IO.Path.Combine(CodeBase.CommonFiles.UserDataFolder(), "ErrorLog.csv")
        Dim Entries = Function() If(IO.File.Exists(Log), IO.File.ReadAllLines(Log).Length, 0)
        Dim Main = StartMain()
        Try
            Dim Before As Integer = Entries()
            Assert.Contains("Calculations complete.", RunJunctionBetweenReservoirs(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox05, {"Loss Coefficient (K)", "0.5"}, {"Angle (deg)", "180"}))
            Assert.Equal(Before, Entries())
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A weir at 60 ft (notch 78 ft, 2 ft wide, channel 4 ft, both areas constant 20 ft2, typed into its
    ' window) between the reservoirs, the downstream one at 70 ft: its downstream basin settles where
    ' the downstream pipe carries what the weir passes (the basin level was worked out from the
    ' downstream pipe's own flow, which left it where it stood and the junction out of balance).
    <Fact>
    Public Sub WeirDownstreamPipeCarriesTheWeirsFlowInTheSteadyRun()
        Dim Main = StartMain()
        Try
            Assert.Contains("Calculations complete.", ValveExitTests.RunBetweenReservoirs(Of CodeBase.Weir_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox28,
                                                                    Sub(F)
                                                                        F.TXT_Elevation.Text = "60" : F.TXT_SurfacePressure.Text = "0" : F.CMB_SurfacePressureUnits.AFTListSetSelectedItem("psig")
                                                                        F.TXT_UpstreamBottomElevation.Text = "60" : F.TXT_UpstreamWeirHeight.Text = "25" : F.TXT_NotchElevation.Text = "78"
                                                                        F.TXT_NotchWidth.Text = "2" : F.TXT_ChannelWidth.Text = "4"
                                                                        F.OPT_UpstreamArea_Constant.Checked = True : F.TXT_UpstreamArea.Text = "20" : F.CMB_UpstreamAreaUnits.AFTListSetSelectedItem("feet2")
                                                                        F.OPT_DownstreamArea_Constant.Checked = True : F.TXT_DownstreamArea.Text = "20" : F.CMB_DownstreamAreaUnits.AFTListSetSelectedItem("feet2")
                                                                        F.TXT_DownstreamBottomElevation.Text = "60"
                                                                        F.BTN_OK.PerformClick()
                                                                    End Sub, 1000, 100, 70))
            Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A reservoir (100 ft) - 1000 ft - branch - 100 ft - assigned flow of 10 lbm/s stopped in 0.1 s
    ' from 0.2 s, the branch - 100 ft - exit relief valve (crack 65 psia, Cv 20), closed in the steady
    ' run, and a second assigned flow (1 lbm/s, 100 ft from the reservoir) whose Single Event is the
    ' relief valve's state "Valve Opens" (3), picked in its window: its event starts at the time the
    ' relief valve opens (the event compared the valve's transient status, a jctstatusEnum, with 3
    ' by "greater than", CompareOperatorEnum.IsEqualTo being 0, and its no-opening-data branch read
    ' jctstatusOpen 0 as closed, so it never started).
    <Fact>
    Public Sub TransientStartedWhenAReliefValveOpensStartsAsItOpens()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(W.IMGToolbox02, 100, 100), Tuple.Create(W.IMGToolbox01, 300, 100), Tuple.Create(W.IMGToolbox03, 500, 100), Tuple.Create(W.IMGToolbox21, 300, 300), Tuple.Create(W.IMGToolbox03, 100, 300)}
                WorkspaceTests.Drop(J.Item1, New Drawing.Point(J.Item2, J.Item3))
            Next
            For Each P In {Tuple.Create(100, 100, 300, 100), Tuple.Create(300, 100, 500, 100), Tuple.Create(300, 100, 300, 300), Tuple.Create(100, 100, 100, 300)}
                WorkspaceTests.DrawPipe(New Drawing.Point(P.Item1, P.Item2), New Drawing.Point(P.Item3, P.Item4))
            Next
            With CodeBase.GlobalDeclarations.JctObj(1).JTank
                .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0 : .PipeDepthElev(2) = 0
            End With
            For P = 1 To 4
                With CodeBase.GlobalDeclarations.PipeObj(P)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(If(P = 1, 1000.0!, 100.0!), 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.4 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
                .BulkModulus = 320000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.4 : .VaporPressureUnits = "psia"
            End With
            Using Frm As New CodeBase.JunctionSpec_Form(CodeBase.GlobalDeclarations.JctObj(2).JctType) With {.CurrentJctIndex = 2}
                Frm.SetupFormBeforeLoad()
                Frm.Show()
                Frm.Fields(0).TXT_Value.Text = "0"
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm As New CodeBase.ReliefValve_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 4}
                Frm.cSetupFormBeforeLoad()
                Frm.Show()
                Frm.TXT_Elevation.Text = "0" : Frm.OPT_PressureControlType_Pressure.Checked = True
                Frm.TXT_CrackPressure.Text = "65" : Frm.CMB_CrackPressureUnits.AFTListSetSelectedItem("psia")
                Frm.OPT_ValveType_Exit.Checked = True : Frm.CHK_ConstantBackpressure.Checked = True
                Frm.TXT_BackPressure.Text = "0" : Frm.CMB_BackPressureUnits.AFTListSetSelectedItem("psig")
                Frm.TXT_Loss.Text = "20"
                Frm.BTN_OK.PerformClick()
            End Using
            For Each J In {Tuple.Create(3, "10", CodeBase.GlobalDeclarations.eventEnum.eventTime, 1), Tuple.Create(5, "1", CodeBase.GlobalDeclarations.eventEnum.eventReliefValve, 3)}
                Using Frm As New CodeBase.AssignedFlow_Form With {.cFormUsage = CodeBase.GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = J.Item1}
                    Frm.cSetupFormBeforeLoad()
                    Frm.Show()
                    Frm.TXT_Elevation.Text = "0" : Frm.OPT_Flow_Mass.Checked = True : Frm.TXT_Flow.Text = J.Item2 : Frm.CMB_FlowUnits.Text = "lbm/sec"
                    For Each Cell In {Tuple.Create(1, 1, "0"), Tuple.Create(1, 2, "100"), Tuple.Create(2, 1, "0.1"), Tuple.Create(2, 2, "0")}
                        Frm.GRD_TransientData_FirstTransient.StartEditing(Cell.Item1, Cell.Item2)
                        Frm.GRD_TransientData_FirstTransient.Editor.Text = Cell.Item3
                        Frm.GRD_TransientData_FirstTransient.FinishEditing()
                    Next
                    Frm.OPT_StartTransient_Single.Checked = True
                    Frm.CMB_EventParameter_FirstEvent.SelectedIndex = Frm.CMB_EventParameter_FirstEvent.AFTListGetIndex(J.Item3)
                    If J.Item3 = CodeBase.GlobalDeclarations.eventEnum.eventReliefValve Then Frm.CMB_EventFirstObject_FirstEvent.SelectedIndex = 0 ' the relief valve, junction 4
                    Frm.CMB_EventOperator_FirstEvent.SelectedIndex = Frm.CMB_EventOperator_FirstEvent.AFTListGetIndex(J.Item4) ' Greater Than or Equal To; Valve Opens
                    If J.Item3 = CodeBase.GlobalDeclarations.eventEnum.eventTime Then Frm.TXT_EventValue_FirstEvent.Text = "0.2"
                    Frm.BTN_OK.PerformClick()
                End Using
            Next
            Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            With CodeBase.ComponentData.TransientControl
                .StartTime = 0 : .StopTime = 0.3 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 0.3
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "SolverTests_relief.imp")
            Assert.Contains("Calculations complete.", TransientTests.RunSectioned(Main))
            Dim Opened = CodeBase.SolveMod.EventMessagesByTimeList.First(Function(M) M.StartsWith("Relief Valve Junction 4 opened at Time:"))
            Assert.Contains("Assigned Flow Junction 5 first event started at Time:" & Opened.Substring(Opened.IndexOf(":") + 1), CodeBase.SolveMod.EventMessagesByTimeList)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A control valve (toolbox type 9) typed into its window as a pressure reducing valve (valve
    ' type 0) holding 20 psia at its outlet, full open Cv 500, between a 100 ft reservoir (1000 ft
    ' of pipe) and a 0 ft one (2000 ft): the steady run holds the set point after the valve and
    ' passes the same flow through both pipes (before the mend the run logged ElevationDeltaUnits
    ' missing on ControlValve, the leg into the valve was not made dependent, so the valve "could
    ' not control" and the run ended with no flow).
    <Fact>
    Public Sub ControlValveHoldsItsOutletPressureInTheSteadyRun()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim Messages = ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                                           Sub(CV)
                                                                                               For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "0"), Tuple.Create(2, "20"), Tuple.Create(3, "500")}
                                                                                                   CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                                               Next
                                                                                               CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                                                                                               CV.BTN_OK.PerformClick()
                                                                                           End Sub, 2000)
            Assert.Contains("Calculations complete.", Messages)
            Assert.DoesNotContain(Messages, Function(M) M.Contains("could Not control"))
            With CodeBase.GlobalDeclarations.PipeObj(2)
                Assert.Equal(20, .OutputPressureStatic(1), 3)
                Assert.True(.OutputFlowPipe > 1)
                Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, .OutputFlowPipe, 3)
            End With
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The same valve set to 80 psia, more than the 100 ft reservoir gives: the steady run says it
    ' could not control and opened, and the valve passes the flow at its full open Cv, a loss (before
    ' the mend the opened valve was taken as closed, no flow; then as a source holding 80 psia).
    <Fact>
    Public Sub ControlValveThatCannotReachItsSetPointOpens()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim Messages = ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                                           Sub(CV)
                                                                                               For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "0"), Tuple.Create(2, "80"), Tuple.Create(3, "500")}
                                                                                                   CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                                               Next
                                                                                               CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                                                                                               CV.BTN_OK.PerformClick()
                                                                                           End Sub, 2000)
            Assert.Contains("Calculations complete.", Messages)
            Assert.Contains(Messages, Function(M) M.Contains("could Not control pressure And opened"))
            With CodeBase.GlobalDeclarations.PipeObj(2)
                Assert.True(.OutputFlowPipe > 1)
                Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, .OutputFlowPipe, 3)
                Assert.True(.OutputPressureStatic(1) < CodeBase.GlobalDeclarations.PipeObj(1).OutputPressureStatic(2))
            End With
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The valve of ControlValveThatCannotReachItsSetPointOpens, opened, loses across it what its full
    ' open Cv 500 gives at its flow, (gal/min / 500)^2 psi, as an opened flow control valve does (before
    ' the mend the opened pressure reducing valve took its set pressure, 80, as its K: 1.3 psi at
    ' 142 gal/min, where Cv 500 gives 0.08).
    <Fact>
    Public Sub OpenedPressureReducingValveLosesItsFullOpenCvDrop()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim Messages = ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                                           Sub(CV)
                                                                                               For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "0"), Tuple.Create(2, "80"), Tuple.Create(3, "500")}
                                                                                                   CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                                               Next
                                                                                               CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psia")
                                                                                               CV.BTN_OK.PerformClick()
                                                                                           End Sub, 2000)
            Assert.Contains(Messages, Function(M) M.Contains("could Not control pressure And opened"))
            Dim Up = CodeBase.GlobalDeclarations.PipeObj(1), Down = CodeBase.GlobalDeclarations.PipeObj(2)
            Dim GalPerMin = Down.OutputFlowPipe / 62.3 * 448.83
            Assert.InRange((Up.OutputPressureStag(2) - Down.OutputPressureStag(1)) / ((GalPerMin / 500) ^ 2 * 62.3 / 62.4), 0.98, 1.02)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pressure drop control valve (valve type 3) set in its window to a drop of 5 psid, full open Cv 50,
    ' between a 100 ft and a 50 ft reservoir (1000 ft of pipe each side): the window offers its set point
    ' as a pressure difference and the steady run holds 5 psi across the valve, the same flow through
    ' both pipes (before the mend the run took no drop at all, 0 psi: RJct's branch that makes the set
    ' drop the valve's loss was tied to a valve type 4, which none has, and read a K, while SetJctLossData
    ' kept the full open loss where the set drop belongs; and the window offered pressures only).
    <Fact>
    Public Sub PressureDropControlValveHoldsItsDropInTheSteadyRun()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim Offered As Boolean
            Dim Messages = ValveExitTests.RunBetweenReservoirs(Of CodeBase.JunctionSpec_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox09,
                                                                                           Sub(CV)
                                                                                               For Each Entry In {Tuple.Create(0, "0"), Tuple.Create(1, "3"), Tuple.Create(2, "5"), Tuple.Create(3, "50")}
                                                                                                   CV.Fields(Entry.Item1).TXT_Value.Text = Entry.Item2
                                                                                               Next
                                                                                               Offered = CV.Fields(2).CMB_Units.AFTListGetIndex("psid") >= 0
                                                                                               CV.Fields(2).CMB_Units.AFTListSetSelectedItem("psid")
                                                                                               CV.BTN_OK.PerformClick()
                                                                                           End Sub, 1000, 100, 50)
            Assert.Contains("Calculations complete.", Messages)
            Dim Up = CodeBase.GlobalDeclarations.PipeObj(1), Down = CodeBase.GlobalDeclarations.PipeObj(2)
            Assert.Equal(5, Up.OutputPressureStag(2) - Down.OutputPressureStag(1), 2)
            Assert.Equal(Up.OutputFlowPipe, Down.OutputFlowPipe, 3)
            Assert.True(Offered)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The weir of WeirDownstreamPipeCarriesTheWeirsFlowInTheSteadyRun with the Kindsvater-Carter
    ' equation and no downstream area: its upstream level rises above the notch with the flow, as
    ' with Francis (the equation's case was empty, so the level sat at the notch for any flow).
    <Fact>
    Public Sub KindsvaterCarterWeirLevelRisesWithItsFlow()
        Dim Main = StartMain()
        Try
            Assert.Contains("Calculations complete.", ValveExitTests.RunBetweenReservoirs(Of CodeBase.Weir_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox28,
                                                                    Sub(F)
                                                                        F.TXT_Elevation.Text = "60" : F.TXT_SurfacePressure.Text = "0" : F.CMB_SurfacePressureUnits.AFTListSetSelectedItem("psig")
                                                                        F.TXT_UpstreamBottomElevation.Text = "60" : F.TXT_UpstreamWeirHeight.Text = "25" : F.TXT_NotchElevation.Text = "78"
                                                                        F.TXT_NotchWidth.Text = "2" : F.TXT_ChannelWidth.Text = "4"
                                                                        F.OPT_UpstreamArea_Constant.Checked = True : F.TXT_UpstreamArea.Text = "20" : F.CMB_UpstreamAreaUnits.AFTListSetSelectedItem("feet2")
                                                                        F.OPT_DownstreamArea_Infinite.Checked = True
                                                                        F.BTN_OK.PerformClick()
                                                                        CodeBase.GlobalDeclarations.JctObj(2).JWeir.WeirEquation = CodeBase.WeirEquationEnum.KindsvaterCarter
                                                                    End Sub, 1000, 100, 0))
            With CodeBase.GlobalDeclarations.JctObj(2).JWeir
                Assert.True(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe > 0)
                Assert.Equal(CDbl((CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe / 62.3 / 3.33 / 2) ^ (2 / 3) + .DistToNotchUpstreamFt), .LiquidUpHeightFt, 2)
            End With
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A counterflow exchanger (type 2) and a two-shell one (type 9) with equal capacity rates and NTU 1
    ' give 0.5 and 0.490, the limits of their forms at CStar 1 (both were 0/0, NaN); each shell pass
    ' of the two-shell one takes NTU 1/2.
    <Fact>
    Public Sub HeatExchangerWithEqualCapacityRatesHasAnEffectiveness()
        For Each Entry In {Tuple.Create(2, 0.5), Tuple.Create(9, 0.4899)}
            Assert.Equal(Entry.Item2, CodeBase.Solver3.CalcHexEffectiveness(Entry.Item1, 1, 5, 5, 0, 0), 3)
        Next
    End Sub

    ' A variable impeller's power curves, 10 hp at 10 in and 20 hp at 12 in, at 11 in give the
    ' quadratic through the two with their mean at the quarter point, as its head and NPSH do:
    ' 18.33 hp (with the mean at the eighth point, 23.57 hp, above both).
    <Fact>
    Public Sub PumpPowerBetweenTwoImpellersLiesBetweenTheirPowers()
        Dim P As New CodeBase.Pump With {.PowerType = 1, .ImpellerData = -11, .ImpellerSizeSolver = 11 / 12.0!, .NumImpellersAtRPM = 2}
        Dim Configs(2) As CodeBase.PumpConfig
        For i = 1 To 2
            Configs(i) = New CodeBase.PumpConfig With {.CurveFitType = 1, .ImpellerDiaSolver = (8 + 2 * i) / 12.0!}
            Configs(i).EffCurveFitConstantSolver(0) = 10 * i
        Next
        GetType(CodeBase.Pump).GetField("mvarPumpConfigAdjusted", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(P, Configs)
        Assert.Equal(18.333, P.GetPumpPower(1), 2)
    End Sub

    ' 527.67 deg. R put into a slurry fluid's own temperature units by the index its units give, as the
    ' settling slurry properties do (deg. R gave 68 and Kelvin and Rankine were swapped).
    <Fact>
    Public Sub PropertyTemperatureIsInTheFluidsOwnUnits()
        For Each Entry In {Tuple.Create("deg. R", 527.67), Tuple.Create("deg. F", 68.0), Tuple.Create("deg. C", 20.0), Tuple.Create(CodeBase.SolveMod.CP_TEMPERATURE_UNITS, 293.15)}
            Assert.Equal(Entry.Item2, CodeBase.Solver3.GetPropTemp(527.67!, CodeBase.SolveMod.GetTemperatureUnitsIndex(Entry.Item1)), 2)
        Next
    End Sub

End Class

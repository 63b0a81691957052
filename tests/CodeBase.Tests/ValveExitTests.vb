Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class ValveExitTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ' Closes each modal window a run opens: the Waterhammer Assistant's question is answered OK, the
    ' progress window is left by View Workspace once the run is over, a message box by Cancel.
    Friend Shared Sub Answer(ByVal Messages As List(Of String))
        For Each F As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
            If Not F.Modal OrElse Not F.Visible Then Continue For
            If TypeOf F Is CodeBase.General_Info_Form Then
                CType(F, CodeBase.General_Info_Form).BTN_OK.PerformClick()
            ElseIf TypeOf F Is CodeBase.SolutionProgress_Form Then
                With CType(F, CodeBase.SolutionProgress_Form)
                    If .BTN_ViewWorkspace.Enabled OrElse .BTN_Cancel.Text = "Close" Then
                        For Each M In .LST_Message.Items : Messages.Add(M.ToString) : Next
                        If .BTN_ViewWorkspace.Enabled Then .BTN_ViewWorkspace.PerformClick() Else .BTN_Cancel.PerformClick()
                    End If
                End With
            ElseIf Not TypeOf F Is CodeBase.AnalysisSetup_Form Then
                F.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ' A reservoir (100 ft) feeds 1000 ft of 6.065 in pipe to a valve exiting to 10 psig that closes by
    ' percent in 0.5 s. Run from Run Model, the transient runs to its stop time (the valve summary of
    ' each written step stopped it in MaxMinPipePress, as the valve has no outlet pipe), and the
    ' valve summary's inlet pressure is the pressure at the pipe's valve end.
    <Fact>
    Public Sub ValveExitingToBackPressureRunsItsTransient()
        Dim App As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", Flags).Invoke(App, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        For Each J In {Tuple.Create(2, 100), Tuple.Create(8, 400)}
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
        ' the valve's elevation, loss, exit pressure and percent open typed into its window
        Using Frm As New CodeBase.JunctionSpec_Form(8) With {.CurrentJctIndex = 2}
            Frm.SetupFormBeforeLoad()
            Frm.Show()
            Frm.Fields(0).TXT_Value.Text = "0" : Frm.Fields(1).TXT_Value.Text = "400"
            Frm.Fields(2).TXT_Value.Text = "10" : Frm.Fields(2).CMB_Units.Text = "psig"
            For Each Row In {Tuple.Create(1, "0", "100"), Tuple.Create(2, "0.5", "0"), Tuple.Create(3, "3", "0")}
                Frm.GRD_Transient.TextMatrix(Row.Item1, 1) = Row.Item2 : Frm.GRD_Transient.TextMatrix(Row.Item1, 2) = Row.Item3
            Next
            Frm.BTN_OK.PerformClick()
        End Using
        Dim P = CodeBase.GlobalDeclarations.PipeObj(1)
        With P
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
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
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ValveExitTests.imp")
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
        Dim Inlet(1) As Double
        CodeBase.SolveMod.GetValveSumOutputVars(1, {0, 2}, Inlet, CodeBase.SolveMod.sumvarChoices.M_UP_PRES, "psia", 1, False, -1, False)
        Assert.Equal(P.OutputPressureStag(2), Inlet(1), 3)
        ' the valve exits to the 10 psig it was given, and its closing raises the pressure at it
        Assert.Equal(CodeBase.Units_Mod.ConvertPressure(10, "psig", "psia"), CodeBase.GlobalDeclarations.JctObj(2).OutputPressureStag, 3)
        Assert.True(P.PStagSecMax(P.NSections) > P.OutputPressureStag(2) + 100)
        ' a new model leaves no output behind for the windows of later tests
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A relief valve's Cv curve typed into its curve window (Enter Curve Data in the valve's window,
    ' as a double click opens it) stays with the valve: Cv 0 at the 20 psia crack pressure to 28 at
    ' 60 psia define it for the run, in psia as its constant back pressure asks, and the curve window
    ' opened again shows the points. Fed by a reservoir 100 ft deep through 1000 ft of pipe, the valve
    ' exiting to 0 psig opens in the steady run, the run ends, and the pipe's flow is the curve's Cv
    ' at the valve's pressure P (18 at 50 psia to 28 at 60 psia) times Sqrt(dP / SG) in gpm.
    <Fact>
    Public Sub ReliefValveKeepsTheCvCurveEnteredInItsCurveWindow()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(W.IMGToolbox21, New Drawing.Point(300, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
        Dim J = CodeBase.GlobalDeclarations.MaxJctIndex
        Dim Points = {"20", "0", "30", "4", "40", "10", "50", "18", "60", "28"}
        Dim Shown As New List(Of String)
        Dim Typing As Boolean = True
        Dim Answered As New HashSet(Of Form)
        Dim Answer As Action(Of Form) = Sub(F)
                                            If TypeOf F Is CodeBase.ReliefValve_Form Then
                                                With CType(F, CodeBase.ReliefValve_Form)
                                                    If Typing Then
                                                        .TXT_CrackPressure.Text = "20" : .CMB_CrackPressureUnits.AFTListSetSelectedItem("psia")
                                                        .OPT_PressureControlType_Pressure.Checked = True : .CHK_ConstantBackpressure.Checked = True : .OPT_Loss_CvVariable.Checked = True
                                                        .OPT_ValveType_Exit.Checked = True : .TXT_BackPressure.Text = "0" : .CMB_BackPressureUnits.AFTListSetSelectedItem("psig")
                                                    End If
                                                    .BTN_Constants.PerformClick()
                                                    If Typing Then .BTN_OK.PerformClick() Else .BTN_Cancel.PerformClick()
                                                End With
                                            ElseIf TypeOf F Is CodeBase.CurveFit_Form Then
                                                With CType(F, CodeBase.CurveFit_Form)
                                                    For R = 0 To Points.Length - 1
                                                        If Typing Then .GRD_Data.StartEditing(.GRD_Data.FrozenRows + 1 + R \ 2, 1 + R Mod 2) : .GRD_Data.Editor.Text = Points(R) : .GRD_Data.FinishEditing()
                                                        Shown.Add(.GRD_Data.TextMatrix(.GRD_Data.FrozenRows + 1 + R \ 2, 1 + R Mod 2))
                                                    Next
                                                    Shown.Add(.GRD_Data.TextMatrix(2, 1))
                                                    If Typing Then .BTN_Select_All.PerformClick() : .BTN_PerformCurveFit.PerformClick() : .BTN_OK.PerformClick() Else .BTN_Cancel.PerformClick()
                                                End With
                                            End If
                                        End Sub
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.Visible AndAlso F.Modal AndAlso Answered.Add(F) Then F.BeginInvoke(Answer, F)
                               Next
                           End Sub
        T.Start()
        W.WorkspaceJctIndex = J
        W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(J).GoJunction)
        With CodeBase.GlobalDeclarations.JctObj(J)
            Assert.True(.Defined)
            Dim Curve = CodeBase.ComponentData.RawDataManager(CodeBase.ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName))
            Assert.Equal({28.0!, 60.0!}, {Curve.YValue(5, 1), Curve.XValue(5)})
            Assert.Equal("psia", .JReliefValve.PressureUnits)
        End With
        Shown.Clear()
        Typing = False
        W.WorkspaceJctIndex = J
        W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(J).GoJunction)
        T.Dispose()
        Assert.Equal(Points.Concat({"psia"}), Shown)
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
        End With
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ValveExitTests.imp")
        Dim Messages As New List(Of String)
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub() ValveExitTests.Answer(Messages)
            Closer.Start()
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        End Using
        Assert.Contains("Relief valve J" & J & " (Relief Valve) opened", Messages)
        Assert.Contains("Calculations complete. Check for control/check valve status in General Output", Messages)
        Assert.Equal(CodeBase.ControlValve.vopenclosedenum.vopen, CType(CodeBase.GlobalDeclarations.JctObj(J).JReliefValve.ValveState, CodeBase.ControlValve.vopenclosedenum))
        Dim P = CodeBase.GlobalDeclarations.PipeObj(1).OutputPressureStag(2)
        Assert.InRange(CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe / ((P - 32) * Math.Sqrt((P - 14.696) * 62.375 / 62.3) * 0.00222801 * 62.3), 0.995, 1.005)
        ' a transient of 0 to 2 s with nothing changing keeps the valve on its curve at the steady
        ' pressure (it went fully open, Cv 28, at the first step and the pressure at it fell 5 psi)
        Main.AnalysisType = CodeBase.GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        With CodeBase.ComponentData.TransientControl
            .StartTime = 0 : .StopTime = 2 : .TimeUnits = "seconds" : .StartTimeSeconds = 0 : .StopTimeSeconds = 2
        End With
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        For Each F In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Visible AndAlso X.Modal AndAlso (TypeOf X Is CodeBase.AnalysisSetup_Form OrElse TypeOf X Is CodeBase.General_RadioButtons_Form)).ToList()
                                            If Answered.Add(F) Then F.BeginInvoke(Sub()
                                                                                      If TypeOf F Is CodeBase.AnalysisSetup_Form Then CType(CType(F, CodeBase.AnalysisSetup_Form).PNL_SectionUCSpace.Controls(0), CodeBase.AS_SectioningUC).BTN_Search.PerformClick() : CType(F, CodeBase.AnalysisSetup_Form).BTN_OK.PerformClick()
                                                                                      If TypeOf F Is CodeBase.General_RadioButtons_Form Then CType(F, CodeBase.General_RadioButtons_Form).BTN_OK.PerformClick()
                                                                                  End Sub)
                                        Next
                                        ValveExitTests.Answer(Messages)
                                    End Sub
            Closer.Start()
            GetType(CodeBase.MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        End Using
        Assert.Contains("Running Transient Solver...", Messages)
        With CodeBase.GlobalDeclarations.PipeObj(1)
            Assert.Equal(P, .PStagSecMin(.NSections), 2)
        End With
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' An internal relief valve with Constant back pressure (crack 25 psia, Cv 20, typed into its
    ' window) between a 100 ft reservoir (1000 ft of pipe) and a 0 ft reservoir (200 ft of pipe)
    ' opens in the steady run and passes its inlet pipe's flow on to its outlet pipe (16.22 lbm/s in
    ' and 11.88 out before the mend: the open valve's node spilled the rest as a spray).
    <Fact>
    Public Sub InternalReliefValveWithConstantBackPressurePassesItsFlowOn()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Messages = RunBetweenReservoirs(Of CodeBase.ReliefValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox21,
                                                                         Sub(RV)
                                                                             RV.TXT_CrackPressure.Text = "25" : RV.CMB_CrackPressureUnits.AFTListSetSelectedItem("psia")
                                                                             RV.CHK_ConstantBackpressure.Checked = True : RV.TXT_BackPressure.Text = "0" : RV.CMB_BackPressureUnits.AFTListSetSelectedItem("psig")
                                                                             RV.TXT_Loss.Text = "20"
                                                                             RV.BTN_OK.PerformClick()
                                                                         End Sub, 200)
        Assert.True(CodeBase.GlobalDeclarations.JctObj(2).JReliefValve.Balanced)
        Assert.Contains("Relief valve J2 (Relief Valve) opened", Messages)
        Dim Flow = CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe
        Assert.True(Flow > 1)
        Assert.Equal(Flow, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A check valve (K 1, closing at 0 ft/sec, typed into its window) between a 10 ft reservoir
    ' upstream (1000 ft of pipe) and a 50 ft reservoir downstream (200 ft of pipe) closes in the steady
    ' run and passes no flow (before the mend the run never checked its special junctions, and
    ' -12.86 lbm/s went back through the open check valve).
    <Fact>
    Public Sub CheckValveAgainstReverseHeadClosesInTheSteadyRun()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Messages = RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10, CheckValveClosingAt("0"), 200, 10, 50)
        Assert.Contains("Check valve J2 (Check Valve) closed", Messages)
        Assert.Equal(0, CodeBase.GlobalDeclarations.PipeObj(1).OutputFlowPipe, 3)
        Assert.Equal(0, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Assert.Single(CodeBase.GlobalDeclarations.MessageManager.GetAllMessages(CodeBase.MessageMgr.messageTypeEnum.ChkValveClosed))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The same check valve between a 100 ft reservoir upstream and a 50 ft one downstream stays open,
    ' and no warning calls it closed (GetJctState read every check valve as closed, and the Warnings
    ' page said "Check valve 2 is closed" beside its 104.8 gal/min).
    <Fact>
    Public Sub OpenCheckValveGivesNoClosedWarning()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10, CheckValveClosingAt("0"), 200, 100, 50)
        Assert.True(CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe > 1)
        Assert.Empty(CodeBase.GlobalDeclarations.MessageManager.GetAllMessages(CodeBase.MessageMgr.messageTypeEnum.ChkValveClosed))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' Closing at 3 ft/sec, the same valve between 100 ft and 50 ft closes in the model's first run, as
    ' its open flow is slower (before the mend the pipe window left the pipes' solver areas 0 until a
    ' run had set them, the first run's close flow was 0, and only a second run closed the valve).
    <Fact>
    Public Sub FirstRunClosesACheckValveBelowItsCloseVelocity()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Messages = RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10, CheckValveClosingAt("3"), 200, 100, 50)
        Assert.Contains("Check valve J2 (Check Valve) closed", Messages)
        Assert.Equal(0, CodeBase.GlobalDeclarations.PipeObj(2).OutputFlowPipe, 3)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The check valve's outlet 10 ft above its inlet, typed into its window, the pipe after it
    ' closed: that pipe's end at the valve takes the valve's pressure less the 10 ft of liquid, as an
    ' open pipe's outlet end does.
    <Fact>
    Public Sub ClosedPipeAfterARaisedValveOutletTakesTheOutletsPressure()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10,
                                                          Sub(CV)
                                                              CV.TXT_Elevation.Text = "0" : CV.CHK_ElevationSame.Checked = False : CV.TXT_ElevationOut.Text = "10"
                                                              CodeBase.GlobalDeclarations.PipeObj(2).SpecialCondition = 1
                                                              CheckValveClosingAt("0")(CV)
                                                          End Sub, 200, 100, 50)
        ' 100 ft of water over the valve's inlet, 90 ft over its outlet (57.96 psia before the mend)
        Assert.Equal(53.634, CodeBase.GlobalDeclarations.PipeObj(2).OutputPressureStag(1), 2)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A reservoir 100 ft deep feeds 1000 ft of pipe to an exit valve (exit 10 psig) closed, its outlet
    ' 10 ft above its inlet: in the steady run the valve takes the pressure at its inlet pipe's end
    ' (57.96 psia; before the mend 10 ft of liquid less, 53.63, as if entered by its outlet).
    <Fact>
    Public Sub ClosedExitValveWithARaisedOutletTakesItsInletPipesPressure()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(W.IMGToolbox08, New Drawing.Point(300, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
        Using Frm As New CodeBase.JunctionSpec_Form(8) With {.CurrentJctIndex = 2}
            Frm.SetupFormBeforeLoad()
            Frm.Show()
            Frm.Fields(0).TXT_Value.Text = "0" : Frm.Fields(1).TXT_Value.Text = "400"
            Frm.Fields(2).TXT_Value.Text = "10" : Frm.Fields(2).CMB_Units.Text = "psig"
            Frm.BTN_OK.PerformClick()
        End Using
        With CodeBase.GlobalDeclarations.JctObj(2)
            .SecondElevationUsed = -1 : .ElevationOut = 10 : .SpecialCondition = 1
        End With
        With CodeBase.GlobalDeclarations.JctObj(1).JTank
            .LiquidElevation = 100 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
        End With
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ValveExitTests.imp")
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub() Answer(New List(Of String))
            Closer.Start()
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        End Using
        Assert.Equal(CodeBase.GlobalDeclarations.PipeObj(1).OutputPressureStag(2), CodeBase.GlobalDeclarations.JctObj(2).OutputPressureStag, 3)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A check valve's window given K 1, the close velocity (ft/sec) and 1 to reopen, then OK
    Private Shared Function CheckValveClosingAt(ByVal CloseVelocity As String) As Action(Of CodeBase.CheckValve_Form)
        Return Sub(CV)
                   CV.OPT_Loss_KConstant.Checked = True : CV.TXT_Loss.Text = "1"
                   CV.TXT_CloseVelocity.Text = CloseVelocity : CV.TXT_DeltaPressure.Text = "1"
                   CV.BTN_OK.PerformClick()
               End Sub
    End Function

    ' An Upstream ft reservoir (100 unless told), 1000 ft of 6.065 in pipe, the junction dropped from
    ' Tool (its window, of type T, opened by a double-click and given its data and OK by Typing),
    ' Length ft of pipe and a Downstream ft reservoir (0 unless told), run steady from Run Model;
    ' the pipes typed into their windows; returns the run's messages.
    Friend Shared Function RunBetweenReservoirs(Of T As Form)(ByVal Tool As ToolStripButton, ByVal Typing As Action(Of T), ByVal Length As Single, Optional ByVal Upstream As Single = 100, Optional ByVal Downstream As Single = 0) As List(Of String)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI, W = CodeBase.GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(Tool, New Drawing.Point(300, 150))
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(500, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(300, 150), New Drawing.Point(500, 150))
        Dim Messages As New List(Of String), Typed As Boolean, PipeLength As String = ""
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        Dim Window = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(F) F.Visible)
                                        Dim PipeWindow = Application.OpenForms.OfType(Of CodeBase.Pipe_Form)().FirstOrDefault(Function(F) F.Visible)
                                        If PipeWindow IsNot Nothing AndAlso PipeLength <> "" Then
                                            For Each Entry In {Tuple.Create("Length", PipeLength), Tuple.Create("Inner Diameter", "6.065"), Tuple.Create("Absolute Roughness", "0.0018")}
                                                PipeWindow.Fields.Single(Function(Field) Field.Title = Entry.Item1).TXT_Value.Text = Entry.Item2
                                            Next
                                            PipeLength = ""
                                            PipeWindow.BeginInvoke(Sub() PipeWindow.BTN_OK.PerformClick())
                                        ElseIf Window Is Nothing Then
                                            Answer(Messages)
                                        ElseIf Not Typed Then
                                            Typed = True
                                            Window.BeginInvoke(Sub() Typing(Window))
                                        End If
                                    End Sub
            Closer.Start()
            W.WorkspaceJctIndex = 2
            W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(2).GoJunction)
            For Each J In {Tuple.Create(1, Upstream), Tuple.Create(3, Downstream)}
                With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                    .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                End With
            Next
            For Each P In {Tuple.Create(1, 1000.0!), Tuple.Create(2, Length)}
                PipeLength = P.Item2.ToString() : W.WorkspaceJctIndex = 0
                W.LIN_Pipe_DblClick(0, 0, P.Item1)
            Next
            With CodeBase.ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            End With
            CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), GetType(T).Name & ".imp")
            GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        End Using
        Return Messages
    End Function

    ' After a run, K 2 is typed into the open check valve's window over its K 1 and OK pressed; the
    ' user declines clearing the results and then cancels the window, so the valve keeps K 1 (before
    ' the mend the junction had already taken K 2 when the prompt was declined).
    <Fact>
    Public Sub DecliningToClearResultsLeavesTheCheckValveAsItWas()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        RunBetweenReservoirs(Of CodeBase.CheckValve_Form)(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox10, CheckValveClosingAt("0"), 200, 100, 50)
        Assert.NotEqual(0, CodeBase.ComponentData.OutputData.IsThereOutput)
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace, Stage As Integer
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick, Sub()
                                        Dim Prompt = Application.OpenForms.OfType(Of CodeBase.General_RadioButtons_Form)().FirstOrDefault(Function(F) F.Visible)
                                        Dim Window = Application.OpenForms.OfType(Of CodeBase.CheckValve_Form)().FirstOrDefault(Function(F) F.Visible)
                                        If Prompt IsNot Nothing AndAlso Stage = 1 Then
                                            Stage = 2
                                            Prompt.BeginInvoke(Sub() Prompt.BTN_Cancel.PerformClick())
                                        ElseIf Window IsNot Nothing AndAlso Stage = 0 Then
                                            Stage = 1
                                            Window.BeginInvoke(Sub()
                                                                   Window.TXT_Loss.Text = "2"
                                                                   Window.BTN_OK.PerformClick()
                                                               End Sub)
                                        ElseIf Window IsNot Nothing AndAlso Prompt Is Nothing AndAlso Stage = 2 Then
                                            Stage = 3
                                            Window.BeginInvoke(Sub() Window.BTN_Cancel.PerformClick())
                                        End If
                                    End Sub
            Closer.Start()
            W.WorkspaceJctIndex = 2
            W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(2).GoJunction)
        End Using
        Assert.Equal(3, Stage)
        Assert.Equal(1, CodeBase.GlobalDeclarations.JctObj(2).JCheckValve.LossValueUser, 3)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

End Class

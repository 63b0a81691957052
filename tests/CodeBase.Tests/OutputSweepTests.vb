' Tests of the program's design alerts. The first test builds a two-reservoir model through the
' workspace's own drop and mouse handlers, reached by reflection. It sets an alert in the Design
' Alert Manager window and runs the model while a timer answers the windows the run opens. The
' next two build a DesignAlertGroup directly, write end pressures into a pipe's private field and
' check one step. The last saves the manager's output records and reads them back across a set
' deletion. Each test ends by starting a new file and closing and disposing the main form, the
' state the next test starts from.
Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class OutputSweepTests

    ' A pipe design alert set (max velocity 5 feet/sec, entered in the Design Alert Manager) on
    ' the pipe of the steady run of two reservoirs (100 ft and 50 ft, 1000 ft of 6.065 in pipe):
    ' after Run Model the Design Alerts page lists it and the pipe table colours the pipe's
    ' velocity cell.
    <Fact>
    Public Sub DesignAlertIsListedAndMarkedAfterARun()
        ' Invoking OnCreateMainForm on a fresh application object builds the main form and fills
        ' GlobalDeclarations.FORMMDI without starting the application's message loop.
        Dim app As New CodeBase.My.MyApplication
        ' These flags reach private handlers and toolbox properties as well as public members.
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", Flags).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        ' DragEventArgs carries screen coordinates, so each client point at y 100 is converted
        ' first; the two drops give the junctions set as tanks 1 and 2 below.
        For Each X In {100, 400}
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox02", Flags).GetValue(W)), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        ' Pressing the pipe tool arms the diagram; the mouse down at x 100 and up at x 400 lie on
        ' the two dropped junctions, so the drawn pipe joins them.
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        ' Liquid levels of 100 ft and 50 ft with 0 psig at both surfaces leave 50 ft of head to
        ' drive the flow.
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            ' The segments are cleared first so the one 1000 ft segment is the pipe's whole
            ' length.
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
        End With
        ' The set's parameter entered and the pipe checked in the Design Alert Manager
        Dim Manager = CodeBase.ComponentData.DesignAlertMgr
        ' The returned set index is 1-based, while the window's list is 0-based, hence SetIndex -
        ' 1 below.
        Dim SetIndex = Manager.CreateNewDASet("Max Velocity", CodeBase.ComponentData.objtypesEnum.objtypePipe, 0)
        Using DAWindow As New CodeBase.DesignAlertMgr_Form
            DAWindow.Show()
            DAWindow.LST_Sets.SelectedIndex = SetIndex - 1
            ' FindStringExact returns -1 when no item matches, which would leave no parameter
            ' chosen.
            DAWindow.CMB_Param.SelectedIndex = DAWindow.CMB_Param.FindStringExact("Velocity")
            DAWindow.TXT_Value.Text = "5"
            DAWindow.CMB_Units.Change_ComboBox_ListIndex("feet/sec")
            ' The value and units must be filled before the click, since the add reads them; the
            ' check on the first listed object then ties the pipe to the set.
            DAWindow.BTN_AddParam.PerformClick()
            DAWindow.LST_Objects.SetItemChecked(0, True)
        End Using
        ' The run is given a project path under the temp folder.
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "OutputSweepTests.imp")
        ' The run blocks inside the click handler, so only a timer ticking on its message loop can
        ' act: every 200 ms it clicks View Output once that is enabled and cancels any other
        ' visible modal window.
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    ' OpenForms is copied first because setting DialogResult
                                    ' closes a form and would change the collection during the
                                    ' loop.
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then Box.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        ' Stopped so the timer does not act on the steps that follow.
        Closer.Stop()
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        Assert.StartsWith("Velocity above maximum 5 feet/sec", CStr(Output.TREE_DesignAlerts.Nodes(0).GetValue(0)))
        Dim Grid = Output.GRD_PipeOutput
        ' The Velocity column is found by its heading in row 0 rather than by a fixed index; row 1
        ' is the one pipe's row.
        Dim Column = Enumerable.Range(1, Grid.Cols - 1).First(Function(C) Grid.TextMatrix(0, C).StartsWith("Velocity"))
        Assert.Equal(CodeBase.ComponentData.OutputData.DesignAlertBackColor, Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 1, Column))
        ' The set is deleted so the shared manager does not carry it into later tests.
        Manager.DeleteDesignAlert(SetIndex)
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A pump summary alert on the pressure rise (max 30) of a submerged pump giving 50 at its
    ' outlet with 40 on its suction side: the rise checked is 10, so no hit.
    <Fact>
    Public Sub SubmergedPumpRiseAlertTakesItsSubmergencePressure()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            ' The first junction placed is JctObj(1), the one the test treats as the pump.
            CodeBase.GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, CodeBase.GlobalDeclarations.JunctionTypeEnum), 100, 100, 0, False, Nothing, "")
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(300, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
            Dim Pump = CodeBase.GlobalDeclarations.JctObj(1)
            ' -1 is VB's True; with a suction pressure of 40 and 50 at the outlet, the rise
            ' checked is 50 - 40 = 10, under the limit of 30.
            Pump.JPump.SubmergedPump = -1 : Pump.JPump.SubmergedPressureSolver = 40
            ' Writing the private stagnation pressures of the pump's first pipe gives the check
            ' values without a solver run.
            GetType(CodeBase.Pipe_Cls).GetField("mvarPStagSecNew", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(CodeBase.GlobalDeclarations.PipeObj(Pump.PipeIndex(1)), New Double() {50, 50})
            Dim Alert As New CodeBase.DesignAlertGroup With {.DASetObjType = CodeBase.ComponentData.objtypesEnum.objtypePumpSummary}
            Alert.AddDAParameter(3, 1, 30, "")
            Alert.AddObjectIndex(1)
            ' Only step 1 is checked; hits are looked up by junction Number, not by index.
            Alert.CheckDAHitStatus(1)
            Assert.False(Alert.DesignAlertParam(1).HasObjectDAHitAlready(Pump.Number))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A junction alert on the up/left HGL (max 30) of both reservoirs of one pipe giving 50: both
    ' pass the limit in the same step, so both are hit at it.
    <Fact>
    Public Sub JunctionAlertHitsEveryJunctionPastItsLimitInAStep()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 100))
            WorkspaceTests.Drop(CodeBase.GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(300, 100))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 100), New Drawing.Point(300, 100))
            ' Both reservoirs sit on the ends of pipe 1, so each reads 50 against the limit of 30
            ' in the same step.
            GetType(CodeBase.Pipe_Cls).GetField("mvarPStagSecNew", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(CodeBase.GlobalDeclarations.PipeObj(1), New Double() {50, 50})
            Dim Alert As New CodeBase.DesignAlertGroup With {.DASetObjType = CodeBase.ComponentData.objtypesEnum.objtypeJct}
            Alert.AddDAParameter(3, 1, 30, "")
            Alert.AddObjectIndex(1) : Alert.AddObjectIndex(2)
            Alert.CheckDAHitStatus(1)
            Assert.True(Alert.DesignAlertParam(1).HasObjectDAHitAlready(CodeBase.GlobalDeclarations.JctObj(1).Number))
            Assert.True(Alert.DesignAlertParam(1).HasObjectDAHitAlready(CodeBase.GlobalDeclarations.JctObj(2).Number))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Two pipe alert sets, the second hit on pipe 1 at step 7, kept in the output file's records;
    ' the first set deleted before they are read back: the second set keeps its hit (the deleted
    ' set's records were not passed over, so the second's were read from the wrong place).
    <Fact>
    Public Sub DeletedAlertSetsRecordsArePassedOverWhenTheOutputIsRead()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Manager = CodeBase.ComponentData.DesignAlertMgr
        Try
            Dim Sets = {"First", "Second"}.Select(Function(N) Manager.CreateNewDASet(N, CodeBase.ComponentData.objtypesEnum.objtypePipe, 0)).ToArray()
            For Each S In Sets
                Manager.DesignAlertSet(S).AddDAParameter(1, 1, 5, "feet/sec")
            Next
            ' The ID is kept because deleting the first set shifts indices; GetDAIndexFromSetID
            ' finds the second set again afterwards.
            Dim SecondID = Manager.DesignAlertSet(Sets(1)).DASetID
            ' This records a hit for pipe 1 at step 7 on the second set's only parameter.
            Manager.DesignAlertSet(Sets(1)).DesignAlertParam(1).UpdateHitListTimeLoc(1, CodeBase.ComponentData.objtypesEnum.objtypePipe, 1, 7)
            ' Dim Records(N) makes N + 1 elements, so Records.Length - 1 passes N back as the
            ' count.
            Dim Records(Manager.GetTotalDAOutputRecords()) As Integer
            Manager.GetOutFileRecArray(Records.Length - 1, Records)
            ' The first set is deleted between saving and reading, so the saved records still hold
            ' its entries.
            Manager.DeleteDesignAlert(Sets(0))
            Manager.SetOutFileRecArray(Records.Length - 1, Records)
            Assert.True(Manager.DesignAlertSet(Manager.GetDAIndexFromSetID(SecondID)).DesignAlertParam(1).HasObjectDAHitAlready(1))
        Finally
            ' Deleting from the last set keeps the remaining indices valid as the count falls.
            While Manager.NumDesignAlertSets > 0
                Manager.DeleteDesignAlert(Manager.NumDesignAlertSets)
            End While
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

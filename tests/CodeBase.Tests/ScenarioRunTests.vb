' An xUnit test that drives the application's main window through its own handlers, some reached
' by reflection. It builds a model of two reservoirs joined by one pipe, saves it, makes a child
' scenario, lengthens the pipe, saves again and invokes the File > Batch Run handler. While the
' test code is blocked inside a dialog, a polling timer answers each dialog that opens. Each time
' a progress window closes, the timer's handler records the Output grid's flow, so the list fills
' in run order. Both flows and the count of output files are then checked, and the temp folder is
' deleted.
Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class ScenarioRunTests

    ' A saved model (two reservoirs 100 ft and 50 ft, 1000 ft of 6.065 in pipe) with a child
    ' scenario made in the Scenario Manager (2000 ft): the child is ready to run, and File > Batch
    ' Run over the model's scenarios, saving the output, runs both, each with its Output window's
    ' flow.
    <Fact>
    Public Sub BatchRunOfTheModelsScenariosRunsBoth()
        Dim app As New CodeBase.My.MyApplication
        ' OnCreateMainForm is non-public, so it is invoked by reflection; FORMMDI is read only
        ' after this call.
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        ' A GUID-named folder keeps this run apart from earlier ones, so the file count at the end
        ' sees only this run's outputs.
        Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "ScenarioRunTests" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' Two drops at x=100 and x=400 (y=100) become junctions 1 and 2; the pipe drag below runs
        ' between these same two points.
        For Each X In {100, 400}
            ' The toolbox item is non-public, so it is read by reflection and passed as drag data
            ' under the ToolStripItem format name.
            Dim Button = GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox02", Flags).GetValue(W)
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        ' Selects the pipe tool, then replays mouse down at x=100, moves at 250 and 400, and up at
        ' 400, all at y=100.
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        With CodeBase.ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise" : .BulkModulus = 319000 : .BulkModulusUnits = "psi"
            .VaporPressure = 0.25 : .VaporPressureUnits = "psia" : .Temperature = 70 : .TemperatureUnits = "deg. F" : .Pressure = 14.7 : .PressureUnits = "psia"
        End With
        ' The modal windows: each reservoir's window OK, the batch window's scenarios chosen with
        ' the output saved and Run, each batch run's Output window flow read as its progress
        ' window closes; the rest (the Viewer's export note, the batch status) are closed
        Dim Flows As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while a dialog's own
        ' message loop runs. This lets it answer dialogs the test code is blocked on.
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        ' Tag marks a form already handled, so the batch window is
                                        ' run once and each progress window gets one close
                                        ' handler; non-modal or hidden forms are skipped.
                                        If Not Box.Modal OrElse Not Box.Visible OrElse Box.Tag IsNot Nothing Then Continue For
                                        If TypeOf Box Is CodeBase.Tank_Form Then
                                            CType(Box, CodeBase.Tank_Form).BTN_OK.PerformClick()
                                        ElseIf TypeOf Box Is CodeBase.SolutionProgress_Form Then
                                            Box.Tag = "read"
                                            ' The cell is read at close time, when the Output grid
                                            ' holds that run's result.
                                            AddHandler Box.FormClosed, Sub() Flows.Add(CodeBase.GlobalDeclarations.FORMOutput.GRD_PipeOutput.TextMatrix(1, 2))
                                        ElseIf TypeOf Box Is CodeBase.BatchManager_Form Then
                                            Box.Tag = "run"
                                            With CType(Box, CodeBase.BatchManager_Form)
                                                .OPT_Scenarios.Checked = True
                                                .CHK_File.Checked = True
                                                .BTN_Run.PerformClick()
                                            End With
                                        Else
                                            ' Setting DialogResult on a modal form closes it.
                                            Box.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        ' Elevations go on JTank before the double-click opens the reservoir window, whose OK the
        ' timer then clicks.
        For j As Integer = 1 To 2
            With CodeBase.GlobalDeclarations.JctObj(j).JTank
                .LiquidElevation = If(j = 1, 100, 50) : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
            W.WorkspaceJctIndex = j
            W.IMG_Junction_DoubleClick(CodeBase.GlobalDeclarations.JctObj(j).GoJunction)
        Next
        CodeBase.GlobalDeclarations.ProjectPathName = IO.Path.Combine(Folder, "scen.imp")
        CodeBase.GlobalDeclarations.ProjectName = "scen.imp"
        Main.MNU_FileSave()
        ' Using disposes the scenario manager once MakeChild returns.
        Using F As New CodeBase.ScenarioMgr_Form
            F.Show(Main)
            F.MakeChild("Long")
        End Using
        Assert.True(Main.ModelReady)
        ' The pipe length changes only after the child exists, so the two runs use different
        ' lengths. The expected flows fall from 895.4 to 623.2.
        CodeBase.GlobalDeclarations.PipeObj(1).ClearAllLengthSegments() : CodeBase.GlobalDeclarations.PipeObj(1).AddLengthSegment(2000, 0)
        Main.MNU_FileSave()
        ' The handler runs the whole batch through the timer-answered dialogs before returning, so
        ' the timer is stopped only afterwards.
        GetType(CodeBase.MDIMain).GetMethod("tb_File_BatchRun_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_BatchRun, Nothing)})
        Closer.Stop()
        ' Order matters: the flows are compared in the order the progress windows closed.
        Assert.Equal({"895.4", "623.2"}, Flows)
        ' the output files go beside the model
        Assert.Equal(2, IO.Directory.GetFiles(Folder, "scen_I?.dat").Length)
        ' Clears the model before the main form is closed and disposed.
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
        IO.Directory.Delete(Folder, True)
    End Sub

End Class

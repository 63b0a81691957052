' An xUnit test drives the main window through reflection to build a two-reservoir, one-pipe model
' from simulated drag-drop and mouse events. It then runs the model and exports the output, and
' checks that the .csv holds the flow the Output window grid shows. A UI-thread timer answers the
' modal windows that the run and the export open, and AllControls lets it find controls inside the
' save dialog. The steps must come in order: build, run, make Output the active window, then
' export.
Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit

Public Class OutputExportTests

    ' After the steady run of two reservoirs (100 ft and 50 ft, 1000 ft of 6.065 in pipe), File >
    ' Export Output with the Output window active writes its pipe table to the .csv file named in
    ' the save dialog, with the flow the Output window shows.
    <Fact>
    Public Sub ExportOutputWritesThePipeTable()
        Dim app As New CodeBase.My.MyApplication
        ' OnCreateMainForm is called by reflection so the main form is built without starting the
        ' application's message loop; the test then reads it back from FORMMDI.
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = CodeBase.GlobalDeclarations.FORMMDI
        Main.Show()
        CodeBase.GlobalDeclarations.ViewerVersion = False
        Dim W = CodeBase.GlobalDeclarations.FORMWorkspace
        Dim Flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        For Each X In {100, 400}
            Dim Button = GetType(CodeBase.Workspace_Form).GetProperty("IMGToolbox02", Flags).GetValue(W)
            ' DragEventArgs carries screen coordinates, so each diagram point is converted before
            ' the drop.
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        ' Picking the pipe tool and then pressing at x 100, moving through 250 and releasing at
        ' 400 draws one pipe from the first dropped item to the second.
        GetType(CodeBase.Workspace_Form).GetMethod("ToolboxPipe_MouseDown", Flags).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, Flags).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        ' Levels of 100 and 50 feet with zero surface pressure leave 50 feet of head to drive flow
        ' from object 1 to object 2.
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
            With CodeBase.GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
            End With
        Next
        With CodeBase.GlobalDeclarations.PipeObj(1)
            ' Clearing the segments first means the pipe's length is the single 1000 ft segment.
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet"
        End With
        CodeBase.GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "OutputExportTests.imp")
        Dim Csv = IO.Path.Combine(IO.Path.GetTempPath(), "OutputExportTests.csv")
        ' Removing an earlier file means the final check can only pass on what this run writes.
        IO.File.Delete(Csv)
        ' The progress window's View Output, then the save dialog's file name and Save
        Dim Closer As New Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    Dim F = CodeBase.GlobalDeclarations.FORMSolutionProgress
                                    If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewOutput.Enabled Then F.BTN_ViewOutput.PerformClick()
                                    For Each Box As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        If Box.Modal AndAlso Box.Visible AndAlso Box.Text = "Export Output" AndAlso Box.Tag Is Nothing Then
                                            ' Tagging the dialog stops later ticks from filling it
                                            ' again while the Save click is still queued.
                                            Box.Tag = Csv
                                            ' The file name box is the plain ComboBox whose text
                                            ' is neither a filter pattern containing "*" nor a
                                            ' path starting with "/".
                                            AllControls(Box).OfType(Of ComboBox).First(Function(C) C.GetType() Is GetType(ComboBox) AndAlso Not C.Text.Contains("*") AndAlso Not C.Text.StartsWith("/")).Text = Csv
                                            Dim Save = AllControls(Box).OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = "Save")
                                            Box.BeginInvoke(Sub() Save.PerformClick())
                                        ElseIf Box.Text <> "Export Output" AndAlso Box.Modal AndAlso Box IsNot F AndAlso Box.Visible Then
                                            ' Setting DialogResult on a modal form closes it, so
                                            ' other prompts cannot stall the run or the export.
                                            Box.DialogResult = DialogResult.Cancel
                                        End If
                                    Next
                                End Sub
        Closer.Start()
        GetType(CodeBase.MDIMain).GetMethod("tb_Common_Run_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Dim Output = CodeBase.GlobalDeclarations.FORMOutput
        ' Export acts on the active window, so the Output window must be made active before the
        ' export call.
        Main.SetActiveForm(Output)
        GetType(CodeBase.MDIMain).GetMethod("tb_File_ExportOutput_ItemClick", Flags).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_ExportOutput, Nothing)})
        Closer.Stop()
        ' Row 0 holds the headers, and row 1 is the only pipe, so its flow is the cell under the
        ' header beginning "Vol. Flow".
        Dim Flow = Output.GRD_PipeOutput.TextMatrix(1, Enumerable.Range(1, Output.GRD_PipeOutput.Cols - 1).First(Function(C) Output.GRD_PipeOutput.TextMatrix(0, C).StartsWith("Vol. Flow")))
        Assert.True(Val(Flow) > 0)
        ' The flow must appear in the file as the same text the grid shows, just after the quoted
        ' pipe name.
        Assert.Contains(IO.File.ReadAllLines(Csv), Function(Line) Line.Contains("Pipe" & Chr(34) & "," & Flow & ","))
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first, yielding each parent before its children.
    ''' </summary>
    Private Shared Iterator Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        For Each C As Control In Parent.Controls
            Yield C
            For Each Child In AllControls(C)
                Yield Child
            Next
        Next
    End Function

End Class

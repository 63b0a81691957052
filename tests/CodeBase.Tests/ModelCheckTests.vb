Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit
Imports CodeBase

Public Class ModelCheckTests

    Private Shared Function StartMain() As MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Return Main
    End Function

    ' Two reservoirs (100 ft and 50 ft) dropped from the toolbox and a 1000 ft pipe of 6.065 in
    ' drawn between them, its wave speed in WavespeedUnits ("None" when not given).
    Private Shared Sub DrawModel(ByVal WavespeedUnits As String)
        DrawObjects()
        For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(2, 50.0!)}
            With GlobalDeclarations.JctObj(J.Item1).JTank
                .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig" : .DepthUnits = "feet"
            End With
        Next
        With GlobalDeclarations.PipeObj(1)
            .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(1000, 0)
            .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.00015 : .RoughnessUnits = "feet" : .Wavespeed = 4000 : .WavespeedUnits = WavespeedUnits
        End With
        With ComponentData.SystemData
            .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            .BulkModulus = 319000 : .BulkModulusUnits = "psia" : .VaporPressure = 0.36 : .VaporPressureUnits = "psia"
        End With
    End Sub

    ' The two reservoirs dropped from the toolbox and the pipe drawn between them, on the Workspace
    Private Shared Function DrawObjects() As Workspace_Form
        Dim W = GlobalDeclarations.FORMWorkspace
        Dim Button = CType(GetType(Workspace_Form).GetProperty("IMGToolbox02", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(W), ToolStripButton)
        For Each X In {100, 400}
            Dim Screen = W.DiagramWS.PointToScreen(New Drawing.Point(X, 100))
            W.vw_DragDrop(W.DiagramWS, New DragEventArgs(New DataObject("System.Windows.Forms.ToolStripItem", Button), 0, Screen.X, Screen.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Next
        GetType(Workspace_Form).GetMethod("ToolboxPipe_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(W, {W.ToolboxPipe, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        For Each Step1 In {Tuple.Create("Down", 100), Tuple.Create("Move", 250), Tuple.Create("Move", 400), Tuple.Create("Up", 400)}
            W.DiagramWS.GetType().GetMethod("OnMouse" & Step1.Item1, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(W.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, Step1.Item2, 100, 0)})
        Next
        Return W
    End Function

    ' A transient model whose pipe has no wave speed is stopped by the program's own check: the Pipe
    ' Sectioning panel of the Analysis Setup says why it cannot section and Run Model is off; with
    ' the wave speed given (and a stop time), the panel's search and OK section the pipe and Run
    ' Model is on, until the pipe's window takes the wave speed out again.
    <Fact>
    Public Sub MissingWaveSpeedStopsRunModelWithTheSectioningMessage()
        Dim Main = StartMain()
        Dim Message As String = Nothing
        Dim ReadPanel As New Timer With {.Interval = 200}
        AddHandler ReadPanel.Tick, Sub()
                                       For Each F As Form In Application.OpenForms
                                           If TypeOf F Is Pipe_Form AndAlso F.Visible Then
                                               CType(F, Pipe_Form).Fields.Single(Function(Field) Field.Title = "Wave Speed").TXT_Value.Text = ""
                                               CType(F, Pipe_Form).BTN_OK.PerformClick()
                                               Exit For
                                           End If
                                           If TypeOf F Is AnalysisSetup_Form AndAlso F.Visible Then
                                               Dim Panel = CType(F.Controls.Find("AS_SectioningUC", True).Single, AS_SectioningUC)
                                               Message = If(Panel.Controls.Find("PNL_NoPipesJcts", True).Single.Visible, Panel.Controls.Find("LBL_UCDisabled", True).Single.Text, "")
                                               If Message = "" Then Panel.BTN_Search.PerformClick() : CType(F, AnalysisSetup_Form).BTN_OK.PerformClick() Else F.DialogResult = DialogResult.Cancel
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        ReadPanel.Start()
        Dim Click = GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        DrawModel("None")
        Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        ComponentData.TransientControl.StopTime = 2 : ComponentData.TransientControl.StopTimeSeconds = 2
        Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
        Assert.Equal("All pipes must be defined and a Fluid must be defined to start Sectioning.", Message)
        Assert.False(Main.tb_Common_Run.Enabled)
        GlobalDeclarations.PipeObj(1).WavespeedUnits = "feet/sec"
        Assert.Equal(AnalysisSetup.Status.Undefined, New AnalysisSetup.DataComplete().Status(AnalysisSetup.Group.Sectioning)) ' not yet sectioned
        Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
        Assert.Equal("", Message)
        Assert.True(Main.tb_Common_Run.Enabled)
        ' the wave speed taken out again in the pipe's window: Run Model is off at once
        GlobalDeclarations.FORMWorkspace.LIN_Pipe_DblClick(0, 0, 1)
        Assert.Equal("None", GlobalDeclarations.PipeObj(1).WavespeedUnits)
        Assert.False(Main.tb_Common_Run.Enabled)
        ReadPanel.Dispose()
        Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A model built in its windows only: the reservoirs (100 ft, 50 ft) and the fluid (62.16 lbm/ft3,
    ' 0.8 cP, in the Analysis Setup) first, the pipe's window last turns Run Model on; an Analysis
    ' Setup OK keeps it on, and the pipe's window taking the length out turns it off.
    <Fact>
    Public Sub ModelBuiltInItsWindowsTurnsRunModelOn()
        Dim Main = StartMain()
        Dim Length As String = "1000"
        Dim Loaded As New HashSet(Of Form)
        Dim Windows As New Timer With {.Interval = 200}
        AddHandler Windows.Tick, Sub()
                                     For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If Not F.Visible Then Continue For
                                         If TypeOf F Is Tank_Form Then
                                             CType(F, Tank_Form).TXT_LiquidElevation.Text = If(GlobalDeclarations.FORMWorkspace.WorkspaceJctIndex = 1, "100", "50")
                                             CType(F, Tank_Form).BTN_OK.PerformClick()
                                         ElseIf TypeOf F Is Pipe_Form Then
                                             For Each Entry In {Tuple.Create("Length", Length), Tuple.Create("Inner Diameter", "6.065"), Tuple.Create("Absolute Roughness", "0.0018")}
                                                 CType(F, Pipe_Form).Fields.Single(Function(Field) Field.Title = Entry.Item1).TXT_Value.Text = Entry.Item2
                                             Next
                                             CType(F, Pipe_Form).BTN_OK.PerformClick()
                                         ElseIf TypeOf F Is AnalysisSetup_Form AndAlso Not Loaded.Add(F) Then ' a tick after it shows, once its panel has loaded
                                             Dim Fluid = CType(F.Controls.Find("AS_Fluid_LiquidUC", True).Single, AS_Fluid_LiquidUC)
                                             If Fluid.TXT_Density.Text = "" Then
                                                 Fluid.OPT_Database_Unspecified.Checked = True
                                                 Fluid.TXT_Alias.Text = "Water"
                                                 Fluid.TXT_Density.Text = "62.16"
                                                 Fluid.TXT_Viscosity.Text = "0.8"
                                             End If
                                             CType(F, AnalysisSetup_Form).BTN_OK.PerformClick()
                                         End If
                                     Next
                                 End Sub
        Windows.Start()
        Dim W = DrawObjects()
        Dim Setup = Sub() GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_SystemProperties, Nothing)})
        For Each J In {1, 2}
            W.WorkspaceJctIndex = J
            W.IMG_Junction_DoubleClick(GlobalDeclarations.JctObj(J).GoJunction)
        Next
        Setup()
        Assert.False(Main.tb_Common_Run.Enabled)
        W.LIN_Pipe_DblClick(0, 0, 1)
        Assert.True(Main.tb_Common_Run.Enabled)
        Setup()
        Assert.True(Main.tb_Common_Run.Enabled)
        Length = ""
        W.LIN_Pipe_DblClick(0, 0, 1)
        Assert.False(Main.tb_Common_Run.Enabled)
        Windows.Dispose()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' Closes the windows a run or an open shows over the main window (the progress window through
    ' View Workspace once the run is over, or Close once it has stopped), keeping the run's mass flow.
    Private Shared Function Closer(ByVal Main As Form, ByVal MassFlow As Action(Of Double)) As Timer
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               Dim F = GlobalDeclarations.FORMSolutionProgress
                               If F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_ViewWorkspace.Enabled Then
                                   MassFlow(SolveMod.SolverLegObj(1).FlowLeg)
                                   F.BTN_ViewWorkspace.PerformClick()
                               ElseIf F IsNot Nothing AndAlso F.Visible AndAlso F.BTN_Cancel.Text = "Close" Then
                                   F.BTN_Cancel.PerformClick()
                               End If
                               For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If Box.Modal AndAlso Box IsNot F AndAlso Box IsNot Main AndAlso Box.Visible AndAlso Not StartTests.SaveChangesAnswer.IsTheQuestion(Box) Then Box.DialogResult = DialogResult.Cancel
                               Next
                           End Sub
        T.Start()
        Return T
    End Function

    ' A model built after File > New that follows a transient model with a graph on the Graph List
    ' runs steady, as after the start, with no graph listed (New kept the transient analysis, and the
    ' run stopped at the pipes' missing sections)
    <Fact>
    Public Sub ModelBuiltAfterFileNewOfATransientModelRunsSteady()
        Dim Main = StartMain()
        Dim MassFlow As Double
        Dim T = Closer(Main, Sub(Flow) MassFlow = Flow)
        DrawModel("feet/sec")
        Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        Main.GraphList.AddGraph("Envelope P1-P2")
        GetType(MDIMain).GetMethod("tb_File_New_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_New, Nothing)})
        Assert.Empty(GlobalDeclarations.CurrentGraphSets)
        DrawModel("feet/sec")
        GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ModelCheckTests_new.imp")
        GetType(MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
        Assert.InRange(MassFlow, 124.0, 124.6)
        T.Dispose()
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A steady run saved with its model and opened again by the Viewer (a plain start) shows the
    ' run's results, the pipe's flow read back from the model file, and Run Model is on.
    <Fact>
    Public Sub ViewerShowsTheResultsOfAReopenedModel()
        Dim Main = StartMain()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "ModelCheck" & Guid.NewGuid.ToString("N") & ".imp")
        Dim MassFlow As Double
        Dim T = Closer(Main, Sub(Flow) MassFlow = Flow)
        Try
            DrawModel("feet/sec")
            GlobalDeclarations.ProjectPathName = Path
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            GetType(MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Assert.InRange(MassFlow, 124.0, 124.6)
            Main.MNU_FileSave()
            Main.MNU_FileNew()
            Assert.Equal(0, ComponentData.OutputData.IsThereOutput)
            GlobalDeclarations.ViewerVersion = True
            GlobalDeclarations.LastFile(1) = Path
            GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
            Assert.NotEqual(0, ComponentData.OutputData.IsThereOutput)
            Assert.Equal(MassFlow, GlobalDeclarations.PipeObj(1).OutputFlowPipe, 4)
            Assert.True(Main.tb_Common_Run.Enabled)
        Finally
            GlobalDeclarations.ViewerVersion = False
            Main.MNU_FileNew()
            T.Dispose()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' Join Pipes refuses a branch between pipes of different wave speeds (4000 and 3000 ft/s): its
    ' check says why, and the window lists nothing to join
    <Fact>
    Public Sub JoinRefusesPipesOfDifferentWaveSpeeds()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            Dim W = GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(W.IMGToolbox02, 100), Tuple.Create(W.IMGToolbox01, 300), Tuple.Create(W.IMGToolbox02, 500)}
                WorkspaceTests.Drop(J.Item1, New Drawing.Point(J.Item2, 150))
            Next
            For Each P In {Tuple.Create(1, 100, 4000.0!), Tuple.Create(2, 300, 3000.0!)}
                WorkspaceTests.DrawPipe(New Drawing.Point(P.Item2, 150), New Drawing.Point(P.Item2 + 200, 150))
                With GlobalDeclarations.PipeObj(P.Item1)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(500, 0)
                    .ID = 6.065 : .IDUnits = "inches" : .Roughness = 0.0018 : .RoughnessUnits = "inches" : .Wavespeed = P.Item3 : .WavespeedUnits = "feet/sec"
                End With
            Next
            GlobalDeclarations.JctObj(2).ElevationUnits = "feet"
            Dim Manager As New JoinPipes.JoinManager
            Assert.Equal("Pipes must have same wavespeed.", Manager.Data.JoinTable.Cast(Of JoinPipesDataSet.JoinTableRow).Single(Function(R) R.Tag = GlobalDeclarations.JctObj(2).Number)("Details"))
            Using F As New JoinPipes_Form(Manager, True)
                F.Show(Main)
                Assert.Equal(0, F.GRD_Joins.Rows.Count)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Reservoirs at 100 ft and 50 ft, 600 ft of 4.026 in pipe, a valve of Cv 600 typed into its
    ' window and 400 ft of the same pipe, joined through the valve in the Join Pipes/Junctions
    ' window: the 1000 ft pipe carries the valve's K (29926318 A² / Cv² = 0.6497) and runs at
    ' 41.92 lbm/s by hand (Colebrook), not the 42.18 of the pipe alone (the join dropped the Cv
    ' valve's K, and the run read no constant K of a pipe).
    <Fact>
    Public Sub PipeJoinedThroughAValveCarriesTheValvesLoss()
        Dim Main = StartMain()
        Dim MassFlow As Double
        Dim T = Closer(Main, Sub(Flow) MassFlow = Flow)
        Try
            Dim W = GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(W.IMGToolbox02, 100), Tuple.Create(W.IMGToolbox08, 300), Tuple.Create(W.IMGToolbox02, 500)}
                WorkspaceTests.Drop(J.Item1, New Drawing.Point(J.Item2, 150))
            Next
            For Each P In {Tuple.Create(1, 100, 600.0!), Tuple.Create(2, 300, 400.0!)}
                WorkspaceTests.DrawPipe(New Drawing.Point(P.Item2, 150), New Drawing.Point(P.Item2 + 200, 150))
                With GlobalDeclarations.PipeObj(P.Item1)
                    .LengthUnits = "feet" : .ElevationUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(P.Item3, 0)
                    .ID = 4.026 : .IDUnits = "inches" : .Roughness = 0.0018 : .RoughnessUnits = "inches" : .Wavespeed = 4000 : .WavespeedUnits = "feet/sec"
                End With
            Next
            For Each J In {Tuple.Create(1, 100.0!), Tuple.Create(3, 50.0!)}
                With GlobalDeclarations.JctObj(J.Item1).JTank
                    .LiquidElevation = J.Item2 : .LiquidElevationUnits = "feet" : .SurfacePressure = 0 : .SurfacePressureUnits = "psig"
                    .DepthUnits = "feet" : .UsePipeElevation = -1 : .PipeDepthElev(1) = 0
                End With
            Next
            With ComponentData.SystemData
                .Density = 62.3 : .DensityUnits = "lbm/ft3" : .Viscosity = 1.1 : .ViscosityUnits = "centipoise"
            End With
            Using Valve As New JunctionSpec_Form(8) With {.CurrentJctIndex = 2}
                Valve.SetupFormBeforeLoad()
                Valve.Show()
                Valve.Fields(0).TXT_Value.Text = "0" : Valve.Fields(1).TXT_Value.Text = "600"
                Valve.BTN_OK.PerformClick()
            End Using
            Using F As New JoinPipes_Form(New JoinPipes.JoinManager, True)
                F.Show(Main)
                F.GRD_Joins.Rows(0).Cells("Join").Value = True
                F.BTN_Join.PerformClick()
            End Using
            Assert.Equal(1000.0!, GlobalDeclarations.PipeObj(1).LengthTotal)
            GlobalDeclarations.ProjectName = IO.Path.Combine(IO.Path.GetTempPath(), "ModelCheckTests_join.imp")
            GetType(MDIMain).GetMethod("tb_Common_Run_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_Run, Nothing)})
            Assert.InRange(MassFlow, 41.9, 41.95)
        Finally
            T.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' File > Save As of a model whose reservoirs have no data, its name typed into the save dialog:
    ' Run Model stays off (the save's end turned every item of the Common tool bar on)
    <Fact>
    Public Sub RunModelStaysOffAfterSaveAsOfAnUndefinedModel()
        Dim Main = StartMain()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "ModelCheck" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Field = Function(Name As String) CType(GetType(FileDialog).GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Main.CMDialogSave), Control)
        Dim Answer As New Timer With {.Interval = 200}
        AddHandler Answer.Tick, Sub()
                                    Dim Box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Visible AndAlso F.Text = "Save As")
                                    If Box Is Nothing Then Return
                                    Answer.Stop()
                                    Box.BeginInvoke(Sub()
                                                        Field("fileNameComboBox").Text = Path
                                                        CType(Field("openSaveButton"), Button).PerformClick()
                                                    End Sub)
                                End Sub
        Try
            DrawObjects()
            Assert.False(Main.tb_Common_Run.Enabled)
            Answer.Start()
            GetType(MDIMain).GetMethod("tb_File_SaveAs_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_SaveAs, Nothing)})
            Assert.True(IO.File.Exists(Path))
            Assert.False(Main.tb_Common_Run.Enabled)
        Finally
            Answer.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & "*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' The staggered grid of the Pipe Sectioning panel (shown by a preference) wants an even number of
    ' sections in each pipe: its search, on the 1000 ft pipe (0.25 s) of the two reservoirs, and OK
    ' section the pipe evenly.
    <Fact>
    Public Sub StaggeredGridSearchSectionsThePipeEvenly()
        Dim Main = StartMain()
        Dim Search As New Timer With {.Interval = 200}
        AddHandler Search.Tick, Sub()
                                    Dim F = Application.OpenForms.OfType(Of AnalysisSetup_Form).FirstOrDefault(Function(S) S.Visible)
                                    If F Is Nothing Then Return
                                    Search.Stop()
                                    Dim Panel = CType(F.Controls.Find("AS_SectioningUC", True).Single, AS_SectioningUC)
                                    Panel.OPT_GridType_Staggered.PerformClick()
                                    Panel.BTN_Search.PerformClick()
                                    F.BTN_OK.PerformClick()
                                End Sub
        Try
            FileIO_Mod.ShowStaggeredGrid = True ' as the preference file's ShowStaggeredGrid=True gives it
            DrawModel("feet/sec")
            Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
            ComponentData.TransientControl.StopTime = 2 : ComponentData.TransientControl.StopTimeSeconds = 2
            Search.Start()
            GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.MNU_ANALYSIS_Pipes, Nothing)})
            Assert.Equal(1, ComponentData.SectioningData.SolutionGridType)
            Assert.True(GlobalDeclarations.PipeObj(1).NSections > 0)
            Assert.Equal(0, GlobalDeclarations.PipeObj(1).NSections Mod 2)
        Finally
            Search.Dispose()
            FileIO_Mod.ShowStaggeredGrid = False
            Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pipe's user output section changed in the Analysis Setup's working copy is seen as a change
    ' and leaves the copy it was filled from as it was (both shared one section list, so the edit
    ' went into the saved copy too and OK found nothing changed).
    <Fact>
    Public Sub OutputSectionEditedInTheWorkingCopyIsAChange()
        Dim Main = StartMain()
        Try
            DrawObjects()
            Dim Saved As New AnalysisSetup.PipeSectioningData, Working As New AnalysisSetup.PipeSectioningData
            Working.CopyMeFrom(Saved)
            Dim Before = Saved.PipeOutputStations(1).Item2(0)
            Working.PipeOutputStations(1).Item2(0) = Before + 3
            Assert.Equal(Before, Saved.PipeOutputStations(1).Item2(0))
            Assert.False(Working.IsEquivalentTo(Saved, AnalysisSetup.Section.OutputStations))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

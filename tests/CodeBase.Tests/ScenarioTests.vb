Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports CodeBase
Imports CodeBase.GlobalDeclarations

' Scenarios and Join Pipes on a small model built behind the Viewer gate as the Workspace builds it.
Public Class ScenarioTests

    Private Shared Function StartBehindTheGate() As MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = FORMMDI
        Main.Show()
        ViewerVersion = False
        Return Main
    End Function

    ' A junction dropped on the Workspace, named and with its elevation
    Private Shared Sub AddJct(ByVal JctType As JunctionTypeEnum, ByVal X As Single)
        FORMWorkspace.JunctionDragEnd(JctType, X, 100, Workspace_Form.CtrlKeyDownEnum.None)
        With JctObj(MaxJctIndex)
            .Name = "J" & .Number
            .ElevationUnits = "feet"
        End With
    End Sub

    ' A pipe drawn from one junction's centre to the next, as the pipe tool makes it, with its data
    Private Shared Sub AddPipe(ByVal FromJct As Integer, ByVal ToJct As Integer, ByVal Length As Single)
        MaxPipeIndex += 1
        ReDim Preserve PipeObj(MaxPipeIndex)
        Dim P As New Pipe_Cls With {.PipeIndex = MaxPipeIndex, .ScenarioName = ComponentData.ScenarioMgr.CurrentPathName, .Number = Workspace_Mod.FindAvailPipeNum()}
        PipeObj(MaxPipeIndex) = P
        P.GoPipe.AFTPipe = P
        FORMWorkspace.DiagramWS.Document.Add(P.GoPipe)
        For Each J As Integer In {FromJct, ToJct}
            CType(P.GoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(New PointF(JctObj(J).CenterX, JctObj(J).CenterY))
        Next
        P.AddLengthSegment(Length, 0)
        P.LengthUnits = "feet"
        P.ID = 6 : P.IDUnits = "inches"
        P.Roughness = 0.0018 : P.RoughnessUnits = "inches"
        P.Material = ""
    End Sub

    ' A child scenario keeps its own pipe length; the base keeps its own; Last Scenario goes back;
    ' a clone takes the child's data; rename and delete follow in the tree and the side panel.
    <Fact>
    Public Sub ScenarioManagerMakesSwitchesClonesRenamesAndDeletes()
        Dim Main = StartBehindTheGate()
        Try
            AddJct(JunctionTypeEnum.jTank, 100)
            AddJct(JunctionTypeEnum.jTank, 300)
            AddPipe(1, 2, 100)
            Dim M = ComponentData.ScenarioMgr
            Using F As New ScenarioMgr_Form
                F.Show(Main)
                F.MakeChild("Child A")
                Assert.Equal("Base Scenario,Child A", M.CurrentPathName)
                PipeObj(1).LengthSegmentLength(1) = 250
                PipeObj(1).LengthUnits = "feet"
                F.ScenarioMgrControl1.FindScenarioNode("Base Scenario")
                F.BTN_Load.PerformClick()
                Assert.Equal(100.0!, PipeObj(1).LengthTotal)
                ' the Edit menu follows the loaded model: Clear and the global edits are on
                Assert.True(Main.tb_Edit_clear.Enabled AndAlso Main.tb_Edit_GlobalPipeEdit.Enabled AndAlso Main.tb_Edit_GlobalJunctionEdit.Enabled)
                GetType(MDIMain).GetMethod("tb_Common_LastScenario_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Common_LastScenario, Nothing)})
                Assert.Equal("Base Scenario,Child A", M.CurrentPathName)
                Assert.Equal(250.0!, PipeObj(1).LengthTotal)
                F.ScenarioMgrControl1.FindScenarioNode("Base Scenario,Child A")
                F.CloneSelected("Child B")
                Assert.Equal("Base Scenario,Child B", M.CurrentPathName)
                Assert.Equal(250.0!, PipeObj(1).LengthTotal)
                F.RenameSelected("Child C")
                Assert.Equal("Base Scenario,Child C", M.CurrentPathName)
                F.DeleteSelected(False)
                Assert.Equal(2, M.NumScenarios)
                Assert.Equal("Base Scenario", Main.ScenarioMgrControl1.TVW_Scenarios.SelectedNode.Name)
                Assert.Equal(100.0!, PipeObj(1).LengthTotal)
                ' Each load counts the scenario's own junctions, not those of the loads before
                Assert.Equal(2, ComponentData.NumberOfComponentTypes(JunctionTypeEnum.jTank))
            End Using
        Finally
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Two pipes in series through a branch are joined into one of their summed length.
    <Fact>
    Public Sub JoinPipesJoinsTwoPipesInSeries()
        Dim Main = StartBehindTheGate()
        Try
            AddJct(JunctionTypeEnum.jTank, 100)
            AddJct(JunctionTypeEnum.BRANCH, 300)
            AddJct(JunctionTypeEnum.jTank, 500)
            AddPipe(1, 2, 100)
            AddPipe(2, 3, 200)
            ComponentData.AutoConnectAll(False)
            Using F As New JoinPipes_Form(New JoinPipes.JoinManager, True)
                F.Show(Main)
                Assert.Equal(1, F.GRD_Joins.Rows.Count)
                F.GRD_Joins.Rows(0).Cells("Join").Value = True
                F.BTN_Join.PerformClick()
            End Using
            Assert.Equal(1, MaxPipeIndex)
            Assert.Equal(300.0!, PipeObj(1).LengthTotal)
        Finally
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A duplicate tag renumbered on a junction's data line (a junction's type, then its tag) takes
    ' the place of the tag and the type stays; on a pipe's line (its tag first) the tag is replaced.
    <Fact>
    Public Sub RenumberedDuplicateTagReplacesTheTagField()
        Dim JctLine As String = "9,3,Control Valve,0"
        ComponentData.ChangeObjTagOnString(ObjectType.JctObj, JctLine, 4)
        Assert.Equal(9, ComponentData.GetObjJctType(JctLine))
        Assert.Equal(4, ComponentData.GetObjTag(ObjectType.JctObj, JctLine))
        Dim PipeLine As String = "3,Pipe A,100"
        ComponentData.ChangeObjTagOnString(ObjectType.PipeObj, PipeLine, 4)
        Assert.Equal("4,Pipe A,100", PipeLine)
    End Sub

    ' A child's fluid panels set back to the parent's slurry data show the parent's fluid: the
    ' reset puts in a new fluid, and each panel kept the one it had before.
    <Fact>
    Public Sub SlurrySameAsParentShowsTheParentsFluid()
        Dim Main = StartBehindTheGate()
        Dim Flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Try
            Using F As New ScenarioMgr_Form
                F.Show(Main)
                F.MakeChild("Child A")
            End Using
            For Each Panel As Control In {New AS_ViscosityModelUC(New AnalysisSetup.FluidPropertiesData), New AS_HeatTransferUC(New AnalysisSetup.FluidPropertiesData),
                                          New AS_SSLSolidsSlurryDefUC(New AnalysisSetup.FluidPropertiesData, AS_SSLSolidsSlurryDefUC.SlurryFormUsageEnum.SlurryDef)}
                Using Panel
                    Dim T = Panel.GetType
                    T.GetMethod("ShowSystemData", Flags).Invoke(Panel, Nothing)
                    T.GetMethod("cmData_ItemClicked", Flags).Invoke(Panel, {Nothing, New ToolStripItemClickedEventArgs(T.GetProperty("mSlurryData", Flags).GetValue(Panel))})
                    Assert.Same(ComponentData.SystemData.ProjectFluid(1), T.GetField("CurrentFluidObj", Flags).GetValue(Panel))
                End Using
            Next
        Finally
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

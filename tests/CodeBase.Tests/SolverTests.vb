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

    ' The start gives the model the system, solution control, sectioning and transient control
    ' defaults the solver reads: a fluid, an iteration limit, tolerances.
    <Fact>
    Public Sub StartLoadsTheSolverDefaults()
        Dim Main = StartMain()
        Assert.NotNull(CodeBase.ComponentData.SystemData.ProjectFluid)
        Assert.Equal(1, CodeBase.ComponentData.SystemData.NumberOfProjectFluids)
        Assert.Equal(50000, CodeBase.ComponentData.SolutionData.MaxIterations)
        Assert.True(CodeBase.ComponentData.SolutionData.RelFlow > 0)
        Main.Close()
        Main.Dispose()
    End Sub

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
                          Tuple.Create(Of Object, CodeBase.AnalysisSetup.Section)(Main.tb_Common_SolCtrl, CodeBase.AnalysisSetup.Section.SolutionMethod)}
            Opened = CodeBase.AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP
            Click.Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Pair.Item1, Nothing)})
            Assert.Equal(Pair.Item2, Opened)
        Next
        Closer.Stop()
        Main.Close()
        Main.Dispose()
    End Sub

End Class

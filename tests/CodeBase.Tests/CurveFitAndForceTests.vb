Imports System.Reflection
Imports Xunit
Imports CodeBase

Public Class CurveFitAndForceTests

    Private Shared Function StartMain() As MDIMain
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        GlobalDeclarations.FORMMDI.Show()
        GlobalDeclarations.ViewerVersion = False
        Return GlobalDeclarations.FORMMDI
    End Function

    ' A check valve's loss curve fit of several points gives the polynomial through them, drawn
    ' with the table's number of points.
    <Fact>
    Public Sub CurveFitOfSeveralPointsGivesTheirPolynomial()
        Dim Main = StartMain()
        GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(10, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
        Dim Valve As New CheckValve_Form
        Valve.cCurrentJctIndex = 1
        Valve.cSetupFormBeforeLoad()
        Dim Fit As New CurveFit_Form
        Fit.ShowJctData(Valve, False)
        Dim First As Integer = Fit.GRD_Data.FrozenRows
        Fit.GRD_Data.Rows = First + 7
        For i As Integer = 1 To 5
            Fit.GRD_Data.TextMatrix(First + i, 1) = CStr(100 * i)
            Fit.GRD_Data.TextMatrix(First + i, 2) = CStr(2 + i + i * i)
        Next
        GetType(CurveFit_Form).GetMethod("BTN_PerformCurveFit_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Fit, {Fit, EventArgs.Empty})
        Dim Constants = DirectCast(GetType(CurveFit_Form).GetField("ColCurveFitConstants", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Fit), Array).GetValue(2)
        Dim Values = DirectCast(Constants.GetType.GetField("ConstVal").GetValue(Constants), Single())
        Assert.Equal(2.0, Values(0), 2)
        Assert.Equal(0.01, Values(1), 4)
        Assert.Equal(0.0001, Values(2), 6)
        Assert.True(Fit.GRA_Curve_0.Series(0).Points.Count > ComponentData.ParameterData.MaxDataPointsInTablesThisModel)
        Fit.Dispose()
        Valve.Dispose()
        Main.Close()
        Main.Dispose()
    End Sub

    ' Force sets of each type the Forces panel offers keep their type when the panel shows them
    ' and takes them back.
    <Fact>
    Public Sub ForceSetsKeepTheirTypeThroughTheForcesPanel()
        Dim Main = StartMain()
        Dim Types As Short() = {enumForceSetNodeType.NodeTypeDifference, enumForceSetNodeType.NodeTypePoint, enumForceSetNodeType.NodeTypeDifferenceExit}
        ComponentData.PipeTagRegister.ChangeTag(0, 1, ComponentData.ScenarioMgr.CurrentPathName, 0)
        For Each Type As Short In Types
            With Pipe_Mod.ForceSetManager.Item(Pipe_Mod.ForceSetManager.AddForceSet())
                .ForceSetType = Type
                .FromPipeTag = 1
                .ToPipeTag = 1
            End With
        Next
        Dim Panel As New AS_ForcesUC(New AnalysisSetup.ForcesData)
        Panel.TransferData(True)
        Assert.Equal(Types, Enumerable.Range(1, Types.Length).Select(Function(i) Pipe_Mod.ForceSetManager.Item(i).ForceSetType).ToArray)
        Panel.Dispose()
        Main.Close()
        Main.Dispose()
    End Sub

    ' A solid added with pre-defined Tyler mesh data typed into its curve fit window (as Add Solid
    ' opens it) keeps the data in its library record, and the window shows them again from it.
    <Fact>
    Public Sub SolidMeshDataReadsBackFromItsRecord()
        Dim Main = StartMain()
        Dim Kept As New Solid, Read As New Solid
        Using Fit As New CurveFit_Form
            Fit.ShowSolidPropertyData(0, False, Nothing)
            Fit.Show()
            Fit.TXT_SolidName.Text = "Sand"
            Fit.CHK_ConstantSolidProps.Checked = True
            Fit.TXT_SolidDensity.Text = "165" : Fit.TXT_SolidSpecificHeat.Text = "0.19" : Fit.TXT_SolidConductivity.Text = "1.5" : Fit.TXT_SolidBulkMod.Text = "5000000"
            Fit.CHK_UseMeshData.Checked = True
            Fit.CMB_MeshDataType.SelectedIndex = Fit.CMB_MeshDataType.AFTListGetIndex(MeshTypeEnum.meshTypePreDefinedMesh)
            For Row As Integer = 1 To 7
                Assert.True(Fit.GRD_MeshData.StartEditing(Row, 2))
                Fit.GRD_MeshData.Editor.Text = {"5", "15", "35", "65", "85", "95", "100"}(Row - 1)
                Fit.GRD_MeshData.FinishEditing()
            Next
            Fit.BTN_OK.PerformClick()
            Assert.Equal(Windows.Forms.DialogResult.OK, Fit.DialogResult)
            Fit.XferSolidsDataFromForm(Kept)
        End Using
        Read.ParseSolidsString(Kept.BuildSolidsString(), 1)
        Using Fit As New CurveFit_Form
            Fit.ShowSolidPropertyData(0, True, Read)
            Assert.True(Fit.CHK_UseMeshData.Checked)
            Assert.Equal("Pre-defined Tyler Mesh", Fit.CMB_MeshDataType.Text)
            Assert.Equal("85", Fit.GRD_MeshData.TextMatrix(5, 2))
            Assert.Equal(0.00785!, Read.d50, 5)
        End Using
        Main.Close()
        Main.Dispose()
    End Sub

    ' A force file line of type Difference (3+ Pipes) with the seven fields that type takes is
    ' imported into the Forces panel as a new set across its two pipes (it was read as a plain
    ' Difference, which takes six, and refused).
    <Fact>
    Public Sub ImportTakesADifferenceOfThreeOrMorePipes()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim W = GlobalDeclarations.FORMWorkspace
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(100, 150))
        WorkspaceTests.Drop(W.IMGToolbox01, New Drawing.Point(300, 150))
        WorkspaceTests.Drop(W.IMGToolbox02, New Drawing.Point(500, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
        WorkspaceTests.DrawPipe(New Drawing.Point(300, 150), New Drawing.Point(500, 150))
        For P = 1 To 2
            With GlobalDeclarations.PipeObj(P)
                .LengthUnits = "feet" : .ClearAllLengthSegments() : .AddLengthSegment(100.0!, 0)
            End With
        Next
        Dim File = IO.Path.Combine(IO.Path.GetTempPath(), "ImportTakesADifferenceOfThreeOrMorePipes.csv")
        IO.File.WriteAllText(File, "Difference (3+ Pipes),Bend," & GlobalDeclarations.PipeObj(1).Number & ",10," & GlobalDeclarations.PipeObj(2).Number & ",50,Group" & vbCrLf)
        Dim Panel As New AS_ForcesUC(New AnalysisSetup.ForcesData)
        Dim Answer As New Windows.Forms.Timer With {.Interval = 200} ' closes the import error list, if one shows
        AddHandler Answer.Tick, Sub()
                                    For Each F In Windows.Forms.Application.OpenForms.OfType(Of General_Info_Form)().ToList()
                                        F.Close()
                                    Next
                                End Sub
        Answer.Start()
        Try
            Panel.ForceImport_ReadForceSetsFromCSVFile(False, File, Panel.BTN_Import, EventArgs.Empty)
            Assert.Equal(2, Panel.GRD_ForcePairs.Rows)
            Assert.Equal("Bend", Panel.GRD_ForcePairs.TextMatrix(1, 2))
        Finally
            Answer.Dispose()
            Panel.Dispose()
            IO.File.Delete(File)
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's curve window offers the HI Standard and API 610 operating range options (they were
    ' hidden for pumps and kept for compressors).
    <Fact>
    Public Sub PumpCurveWindowOffersTheHIStandard()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
        Using Pump = DirectCast(SpecWindowTests.OpenJunction(New Pump_Form, GlobalDeclarations.MaxJctIndex), Pump_Form), Fit As New CurveFit_Form
            Fit.PumpCompType = CurveFit_Form.pumpcomptypeEnum.pumpcomptypePump
            Fit.ShowPumpData(Pump.FormJctObj, Pump)
            Fit.Show()
            Fit.TAB_Data.SelectedTab = Fit.TAB_ConfigData
            Assert.True(Fit.OPT_PORHIStandard.Visible)
            Assert.True(Fit.OPT_PORAPI610.Visible)
        End Using
        Main.MNU_FileNew()
        Main.Close()
        Main.Dispose()
    End Sub

    ' The slurry M fit of three velocities and head terms not on one line gives M as the slope of
    ' the least-squares line drawn through them on log axes (it took the first and last points).
    <Fact>
    Public Sub SlurryMFitOfThreePointsIsTheDrawnLinesSlope()
        Dim Main = StartMain()
        Using Fit As New SSLMParamCurveFit_Form
            Fit.ShowSlurryForm(Main)
            Dim Points = {({"1", "1"}), ({"2", "0.2"}), ({"10", "0.05"})}
            For i As Integer = 0 To 2
                Fit.GRD_Data.TextMatrix(2 + i, 2) = Points(i)(0)
                Fit.GRD_Data.TextMatrix(2 + i, 3) = Points(i)(1)
            Next
            GetType(SSLMParamCurveFit_Form).GetMethod("BTN_PerformCurveFit_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Fit, {Fit, EventArgs.Empty})
            Assert.Equal(1.2236, Fit.SolidM, 3)
        End Using
        Main.Close()
        Main.Dispose()
    End Sub

    ' A slurry whose solid has no bulk modulus data keeps its liquid's bulk modulus (it was 0).
    <Fact>
    Public Sub SlurryKeepsTheLiquidsBulkModulusWhenItsSolidHasNone()
        Dim Slurry As New Fluid With {.NumSolidsAdded = 1, .SolidMassFraction = 0.2!, .SolidVolFraction = 0.1!, .FluidSolid = New Solid}
        Assert.Equal(300000.0, Slurry.GetSolidEffect(GlobalDeclarations.fluidPropertyTypeEnum.fluidPropertyBulkModulus, 300000.0, "psia", 530.0))
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports CodeBase
Imports Xunit

Public Class ModelDataTests

    ' A valve's K entered in its window shows in the valve table of the Model Data window, under
    ' its own heading after the columns all junctions have.
    <Fact>
    Public Sub ValveTableShowsTheValvesLoss()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(8, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm As New JunctionSpec_Form(8)
                Frm.cCurrentJctIndex = GlobalDeclarations.MaxJctIndex
                Frm.cSetupFormBeforeLoad()
                Frm.Show()
                Frm.Fields(1).TXT_Value.Text = "2.5"
                Frm.BTN_OK.PerformClick()
            End Using
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Dim Grid = GlobalDeclarations.FORMInput.GRDLST_JunctionInput(8)
            Dim Col = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C) = "Loss Value")
            Assert.Equal("2.5", Grid.TextMatrix(1, Col))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's curve typed into its curve fit window (100/90/70 ft at 0/500/1000 gal/min, fitted)
    ' shows in the pump table of the Model Data window: its type and its curve's constants.
    <Fact>
    Public Sub PumpTableShowsThePumpsCurve()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               For Each C In Application.OpenForms.OfType(Of CurveFit_Form).Where(Function(F) F.Visible).ToList()
                                   For R = 0 To 2
                                       C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 1) = {"0", "500", "1000"}(R)
                                       C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 2) = {"100", "90", "70"}(R)
                                   Next
                                   C.BTN_Select_All.PerformClick() : C.BTN_PerformCurveFit.PerformClick() : C.BTN_OK.PerformClick()
                               Next
                           End Sub
        Try
            T.Start()
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = ModelFileRoundTripTests.PumpWindow(GlobalDeclarations.MaxJctIndex)
                Frm.TXT_Elevation.Text = "0"
                Frm.BTN_PumpConfig.PerformClick()
                Frm.BTN_OK.PerformClick()
            End Using
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Dim Grid = GlobalDeclarations.FORMInput.GRDLST_JunctionInput(17)
            Dim Cell = Function(Heading As String) Grid.TextMatrix(1, Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C).Replace(vbCrLf, " ") = Heading))
            Assert.Equal("Pump Curve", Cell("Pump Type"))
            Assert.Equal("Head Rise", Cell("Dependent Variable"))
            Assert.Equal("100", Cell("Pump Curve Constant a"))
        Finally
            T.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The weir window hides its Transient page; its Status page, once chosen, names what the new
    ' weir lacks, its upstream area among them.
    <Fact>
    Public Sub WeirStatusListNamesWhatIsMissing()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(28, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(SpecWindowTests.OpenJunction(New Weir_Form, GlobalDeclarations.MaxJctIndex), Weir_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Status
                Assert.Contains("Upstream Area", String.Join("|", Frm.LST_Undefined.Items.Cast(Of Object)))
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The assigned flow window's Status page, once chosen, names the flow rate while its box is
    ' empty and no longer once it is typed (the page's list stayed empty).
    <Fact>
    Public Sub AssignedFlowStatusListNamesTheMissingFlow()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(3, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = DirectCast(SpecWindowTests.OpenJunction(New AssignedFlow_Form, GlobalDeclarations.MaxJctIndex), AssignedFlow_Form)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Status
                Assert.Contains("Flow Rate", String.Join("|", Frm.LST_Undefined.Items.Cast(Of Object)))
                Frm.TAB_Specs.SelectedTab = Frm.TAB_FlowModel
                Frm.TXT_Flow.Text = "100"
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Status
                Assert.DoesNotContain("Flow Rate", String.Join("|", Frm.LST_Undefined.Items.Cast(Of Object)))
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' Analysis Setup closed with OK takes its timers with it: its status timer ticked on after the
    ' window was gone and read the disposed window's section panel.
    <Fact>
    Public Sub AnalysisSetupTimersStopWhenItClosesWithOK()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Setup As AnalysisSetup_Form = Nothing
        Dim T As New Timer With {.Interval = 200}
        AddHandler T.Tick, Sub()
                               Dim F = Application.OpenForms.OfType(Of AnalysisSetup_Form).FirstOrDefault(Function(Form) Form.Visible)
                               If F IsNot Nothing Then Setup = F : F.BTN_OK.PerformClick()
                           End Sub
        Try
            T.Start()
            GetType(MDIMain).GetMethod("tb_AnalysisSetup_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Analysis_Steady, Nothing)})
            Assert.True(Setup.IsDisposed)
            Assert.False(Setup.TIM_RefreshStatus.Enabled Or Setup.TIM_Highlight.Enabled)
        Finally
            T.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An air valve set back to type 0 (separate inflow and outflow) by a model change, as the
    ' Excel change import sends it row by row, takes the type; type 0 was refused as invalid.
    <Fact>
    Public Sub AirValveTypeChangesBackToZero()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(25, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim Valve = GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex)
            For Each ValveType In {3, 0}
                Assert.Equal(ComponentData.ChangeObjErrorEnum.chngerrNone, ComponentData.ChangeObjectParams(ComponentData.objtypesEnum.objtypeJct, Valve.Number, ComponentData.ChangeParamsEnum.prmJctAirValveType, ComponentData.ChangeCodeEnum.chngSetIntegerTo, 0, ValveType, ""))
            Next
            Assert.Equal(0, Valve.JAirValve.ValveType)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's impeller trim ratio changed by a step, as the Excel change import sends it, takes
    ' the step in percent: 90 % plus 5 is 95 % (the stored ratio 0.9 took the 5, then was divided
    ' by 100: 0.059).
    <Fact>
    Public Sub PumpImpellerRatioChangesInPercent()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim Pump = GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex)
            Pump.JPump.ImpellerData = 0.9F
            Assert.Equal(ComponentData.ChangeObjErrorEnum.chngerrNone, ComponentData.ChangeObjectParams(ComponentData.objtypesEnum.objtypeJct, Pump.Number, ComponentData.ChangeParamsEnum.prmJctPumpImpellerRatioPct, ComponentData.ChangeCodeEnum.chngAddValue, 5, 0, ""))
            Assert.Equal(0.95, Pump.JPump.ImpellerData, 4)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' With the pipe elevation table chosen for all pipes, a drawn pipe is listed in the Model Data
    ' window (its begin row and one row per segment); the table stayed empty outside the debugger.
    <Fact>
    Public Sub PipeElevationTableListsADrawnPipe()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 150))
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            ComponentData.MDPref.PipeElevStyle = CommonConstants.showallPipeElev
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Assert.Equal(2 + GlobalDeclarations.PipeObj(1).NumLengthSegments, GlobalDeclarations.FORMInput.GRD_PipeElevation.Rows - 1)
        Finally
            ComponentData.MDPref.PipeElevStyle = CommonConstants.dontshowElev
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' With properties varying by pipe (3), removing an unused fluid moves the last fluid into its
    ' slot, and a pipe using that fluid follows it (it kept the old index, past the list's end).
    <Fact>
    Public Sub PipeFollowsItsFluidWhenAnUnusedOneIsRemoved()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(100, 150))
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            ComponentData.SystemData.VariableProperties = 3
            ReDim Preserve ComponentData.SystemData.ProjectFluid(3)
            ComponentData.SystemData.ProjectFluid(2) = New Fluid With {.FluidName = "Unused", .FluidType = 1}
            ComponentData.SystemData.ProjectFluid(3) = New Fluid With {.FluidName = "Used", .FluidType = 1}
            ComponentData.SystemData.NumberOfProjectFluids = 3
            With GlobalDeclarations.PipeObj(1) : .FluidName = "Used" : .FluidType = 1 : .FluidIndex = 3 : End With
            Fluid_Mod.RemoveUnusedProjectFluids()
            Assert.Equal(2, GlobalDeclarations.PipeObj(1).FluidIndex)
        Finally
            ComponentData.SystemData.VariableProperties = 0
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A standard, constant-property, steam or reservoir pipeline fluid copied without its solids
    ' keeps the NSL scale data after them (the solids version was written with no block after it,
    ' so the NSL fields were read as one).
    <Fact>
    Public Sub FluidCopiedWithoutSolidsKeepsItsScaleData()
        For Each Type As Integer In {1, 2, 4, 6}
            Dim Copy As New Fluid
            Copy.CopyMeFromFluidData(New Fluid With {.FluidName = "Oil", .FluidType = Type, .NSLScaleDataUsed = 1, .NSLScaleMaterial = "Barite", .NSLScaleSize = "Fine"}, True)
            Assert.Equal({"Barite", "Fine"}, {Copy.NSLScaleMaterial, Copy.NSLScaleSize})
        Next
    End Sub

    ' A tank's Update Density With Temperature, once a model's Model Data preferences show it, reads
    ' under its own heading (an empty cell put it under the next one).
    <Fact>
    Public Sub TankTableShowsUpdateDensityUnderItsHeading()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(2, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            GlobalDeclarations.AllJctTypeObj.SetMDParam(2, 134, True)
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Dim Grid = GlobalDeclarations.FORMInput.GRDLST_JunctionInput(2)
            Dim Col = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C) = "Update Dens. With Temp.")
            Assert.Equal(If(GlobalDeclarations.JctObj(1).JTank.UpdateDensityWithTemperature, "Yes", "No"), Grid.TextMatrix(1, Col))
        Finally
            GlobalDeclarations.AllJctTypeObj.SetMDParam(2, 134, False)
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A new control valve (a PRV with no full open loss) with Apply Rate Limits and then its Valve
    ' Type shown in the control valve table (the transient coefficient columns, which have no
    ' heading, taken off): its N/A fills the one Apply Rate Limits column and PRV reads under Valve
    ' Type (two N/A cells pushed it one column on).
    <Fact>
    Public Sub ControlValveTableShowsTheValveTypeAfterRateLimits()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(9, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            For Each Param In {124, 125, 136, 102}
                GlobalDeclarations.AllJctTypeObj.SetMDParam(9, Param, False)
                GlobalDeclarations.AllJctTypeObj.SetMDParam(9, Param, Param > 125 Or Param = 102)
            Next
            GetType(MDIMain).GetMethod("tb_Window_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_Window_ModelData, Nothing)})
            Dim Grid = GlobalDeclarations.FORMInput.GRDLST_JunctionInput(9)
            Dim Col = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C) = "Apply" & vbCrLf & "Rate Limits")
            Assert.Equal("N/A", Grid.TextMatrix(1, Col))
            Assert.Equal("PRV", Grid.TextMatrix(1, Col + 1))
        Finally
            For Each Param In {136, 102, 124, 125}
                GlobalDeclarations.AllJctTypeObj.SetMDParam(9, Param, Param = 124 Or Param = 125)
            Next
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A liquid accumulator's elasticity set by a model change, as the Excel change import sends it
    ' (no units given), takes the solver's pressure units, as its initial volume does; its units
    ' stayed None, so it read as undefined.
    <Fact>
    Public Sub LiquidAccumulatorElasticityChangeTakesUnits()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(23, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Dim Accumulator = GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex)
            Assert.Equal(ComponentData.ChangeObjErrorEnum.chngerrNone, ComponentData.ChangeObjectParams(ComponentData.objtypesEnum.objtypeJct, Accumulator.Number, ComponentData.ChangeParamsEnum.prmJctLiquidAccElasticity, ComponentData.ChangeCodeEnum.chngSetEqualTo, 1000, 0, ""))
            Assert.Equal("psia", Accumulator.JLiquidAccumulator.ElasticityUnits)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The bill of materials totals each group's pipe length in the length unit: a 1000 ft pipe of a
    ' material and one with none each total "1000 feet" (both read in the diameter unit, 12000
    ' inches).
    <Fact>
    Public Sub BillOfMaterialsTotalsThePipeLengthInLengthUnits()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            For X = 100 To 500 Step 200
                WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(X, 150))
            Next
            WorkspaceTests.DrawPipe(New Drawing.Point(100, 150), New Drawing.Point(300, 150))
            WorkspaceTests.DrawPipe(New Drawing.Point(300, 150), New Drawing.Point(500, 150))
            For P = 1 To 2
                GlobalDeclarations.PipeObj(P).AddLengthSegment(1000, 0)
                GlobalDeclarations.PipeObj(P).LengthUnits = "feet"
            Next
            GlobalDeclarations.PipeObj(1).Material = "Steel"
            Dim List As New ListBox
            ModelData_Mod.LoadBillOfMaterials(List, True, False)
            Dim Totals = List.Items.Cast(Of Object).Select(Function(L) L.ToString).Where(Function(L) L.StartsWith("Total Length"))
            Assert.Equal({"Total Length of Pipe= 1000 feet", "Total Length of Pipe= 1000 feet"}, Totals)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

End Class

Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports CodeBase

Public Class ModelFileRoundTripTests

    ' A model of junctions and pipes with their data and a transient setting, saved with File > Save
    ' and opened again with File > 1 (its recent file), is the same model: the same junction lines
    ' (the reservoirs' whole, with their type data; the valve's common data, its K and its transient
    ' table, as its base area is worked out from its pipes on opening), pipes, values, layers and
    ' setting.
    <Fact>
    Public Sub SavedModelOpensAsTheSameModel()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "RoundTrip" & Guid.NewGuid.ToString("N") & ".imp")
        ' the notes the open shows (library sources of the pipes and junctions) are closed as a user would
        Dim CloseNotes As New Timer With {.Interval = 300}
        AddHandler CloseNotes.Tick, Sub()
                                        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                            If F IsNot Main AndAlso F.Modal Then F.Close()
                                        Next
                                    End Sub
        CloseNotes.Start()
        Try
            Dim Ws = GlobalDeclarations.FORMWorkspace
            For Each J In {Tuple.Create(2, 100.0F), Tuple.Create(8, 300.0F), Tuple.Create(2, 500.0F)}
                Ws.JunctionDragEnd(CType(J.Item1, GlobalDeclarations.JunctionTypeEnum), J.Item2, 150.0F, 0, False, Nothing, "")
            Next
            For i As Integer = 1 To 2
                GlobalDeclarations.MaxPipeIndex += 1
                ReDim Preserve GlobalDeclarations.PipeObj(i)
                Dim P As New Pipe_Cls With {.PipeIndex = i, .ScenarioName = ComponentData.ScenarioMgr.CurrentPathName}
                GlobalDeclarations.PipeObj(i) = P
                P.Number = Workspace_Mod.FindAvailPipeNum(-1)
                P.GoPipe.AFTPipe = P
                Ws.DiagramWS.Document.Add(P.GoPipe)
                CType(P.GoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(GlobalDeclarations.JctObj(i).GoJunction.Center)
                CType(P.GoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(GlobalDeclarations.JctObj(i + 1).GoJunction.Center)
                P.Name = "Line " & i : P.ID = 6.065! + i : P.IDUnits = "inches" : P.Roughness = 0.0018! : P.AddLengthSegment(100.0! * i, 0) : P.LengthUnits = "feet"
            Next
            For i As Integer = 1 To 3
                GlobalDeclarations.JctObj(i).Name = "J" & i : GlobalDeclarations.JctObj(i).Elevation = 10 * i : GlobalDeclarations.JctObj(i).ElevationUnits = "feet"
            Next
            GlobalDeclarations.JctObj(2).JValve.LossValueUser = 3.2!
            GlobalDeclarations.JctObj(2).JValve(0).AddXYData(0, 100) : GlobalDeclarations.JctObj(2).JValve(0).AddXYData(0.7!, 0)
            ComponentData.AutoConnectAll(True)
            ComponentData.TransientControl.StopTime = 12.5!
            Dim Line = Function(i As Integer) If(i = 2, GlobalDeclarations.JctObj(i).BuildData().Split({",-999,"}, StringSplitOptions.None)(0), GlobalDeclarations.JctObj(i).BuildData())
            Dim Jcts = Enumerable.Range(1, 3).Select(Line).ToList
            Dim Pipes = Enumerable.Range(1, 2).Select(Function(i) GlobalDeclarations.PipeObj(i)).Select(Function(p) String.Join("|", p.Number, p.Name, p.ID, p.IDUnits, p.Roughness, p.LengthTotal, p.LengthUnits, p.UpstreamJctLabel, p.DownstreamJctLabel)).ToList
            GlobalDeclarations.ProjectPathName = Path
            GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()

            Main.MNU_FileNew()
            Assert.Equal(0, GlobalDeclarations.MaxJctIndex)
            GlobalDeclarations.LastFile(1) = Path
            GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})

            Assert.Equal(3, GlobalDeclarations.MaxJctIndex)
            Assert.Equal(2, GlobalDeclarations.MaxPipeIndex)
            For i As Integer = 1 To 3
                ' an opened model's objects are locked (LoadScenario); as saved they were not
                GlobalDeclarations.JctObj(i).Locked = False
                Assert.Equal(Jcts(i - 1), Line(i))
            Next
            Assert.Equal(3.2!, GlobalDeclarations.JctObj(2).JValve.LossValueUser)
            Assert.Equal({2.0!, 0.7!, 0.0!}, {GlobalDeclarations.JctObj(2).JValve(0).NumDataPoints, GlobalDeclarations.JctObj(2).JValve(0).XValue(2), GlobalDeclarations.JctObj(2).JValve(0).YValue(2, 1)})
            Assert.Equal(Pipes, Enumerable.Range(1, 2).Select(Function(i) GlobalDeclarations.PipeObj(i)).Select(Function(p) String.Join("|", p.Number, p.Name, p.ID, p.IDUnits, p.Roughness, p.LengthTotal, p.LengthUnits, p.UpstreamJctLabel, p.DownstreamJctLabel)).ToList)
            Assert.Equal(12.5!, ComponentData.TransientControl.StopTime)
            Assert.Equal(1, LayerCount())
            Main.MNU_FileNew()
        Finally
            CloseNotes.Dispose()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & ".*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' Picks made in junction windows come back in the windows of the model saved and opened again
    ' (File > Save, File > 1), stored as the solver reads them: a pump's Viscosity Correction set to
    ' Warman De-Rating and its impeller trimmed to 85% (it read 85.000002384185791), with its
    ' polynomial curve named so in the Properties panel (it read X-Y interpolated data, a Cv curve);
    ' Ignore Transient Data of a reservoir (stored as 5, it came back with neither None nor Ignore
    ' ticked), a surge tank, a turbine and the pump's startup, and the turbine's Include Cost in
    ' Report (all cleared).
    <Fact>
    Public Sub WindowPicksComeBackOnReopen()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "Picks" & Guid.NewGuid.ToString("N") & ".imp")
        ' the pump's curve, typed into its curve fit window and fitted
        Dim Fit As New Timer With {.Interval = 200}
        AddHandler Fit.Tick, Sub()
                                 For Each C In Application.OpenForms.OfType(Of CurveFit_Form).Where(Function(F) F.Visible AndAlso F.Tag Is Nothing).ToList()
                                     C.Tag = "typed"
                                     C.BeginInvoke(Sub()
                                                       For R = 0 To 2
                                                           C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 1) = {"0", "500", "1000"}(R)
                                                           C.GRD_Data.TextMatrix(C.GRD_Data.FrozenRows + 1 + R, 2) = {"100", "90", "70"}(R)
                                                       Next
                                                       C.BTN_Select_All.PerformClick() : C.BTN_PerformCurveFit.PerformClick() : C.BTN_OK.PerformClick()
                                                   End Sub)
                                 Next
                             End Sub
        Try
            Fit.Start()
            For Each J In {Tuple.Create(17, 100), Tuple.Create(2, 200), Tuple.Create(24, 300), Tuple.Create(29, 400)}
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(J.Item1, GlobalDeclarations.JunctionTypeEnum), J.Item2, 200, 0, False, Nothing, "")
            Next
            Using Frm = PumpWindow(1)
                Frm.CHK_ViscosityCorrection.Checked = True
                Frm.OPT_HeadCorrection_WarmanDerating.Checked = True
                Frm.BTN_PumpConfig.PerformClick()
                Frm.FRM_ImpellerRatio.AFTCheckBox.Checked = True
                Frm.OPT_ImpellerRatio_RatioAsPercent.Checked = True
                Frm.TXT_ImpellerRatio.Text = "85"
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True ' Startup opens with it
                Frm.OPT_Trans_Startup.Checked = True : Frm.OPT_Trans_StartupSpeedSyncMotor.Checked = True : Frm.TXT_Trans_StartupSpeedSyncRPM.Text = "1800" : Frm.TXT_InertRot.Text = "20"
                Frm.OPT_ApplyTransient_Ignore.Checked = True
                Frm.BTN_OK.PerformClick()
            End Using
            ' the reservoir, surge tank (10 ft2, 20 ft high) and turbine, each with a transient to ignore
            Dim Kinds = {GetType(Tank_Form), GetType(SurgeTank_Form), GetType(Turbine_Form)}
            For J As Integer = 2 To 4
                Dim Window = CType(Activator.CreateInstance(Kinds(J - 2)), Junction_Mod.iCommonJunctionTransientform)
                Using Frm = SpecWindowTests.OpenJunction(Window, J)
                    With Window.cGRD_TransientData_FirstTransient
                        .TextMatrix(1, 1) = "0" : .TextMatrix(1, 2) = "0" : .TextMatrix(2, 1) = "1" : .TextMatrix(2, 2) = "10"
                    End With
                    Window.cOPT_ApplyTransient_Ignore.Checked = True
                    If TypeOf Frm Is SurgeTank_Form Then CType(Frm, SurgeTank_Form).TXT_TankArea.Text = "10" : CType(Frm, SurgeTank_Form).TXT_TankHeight.Text = "20"
                    If TypeOf Frm Is Turbine_Form Then CType(Frm, Turbine_Form).OPT_IncludeCost_CostReportOnly.Checked = True
                    CType(Frm.Controls.Find("BTN_OK", True)(0), Button).PerformClick()
                End Using
            Next
            GlobalDeclarations.ProjectPathName = Path : GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            Main.MNU_FileNew()
            GlobalDeclarations.LastFile(1) = Path
            GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
            Assert.Equal(-1, GlobalDeclarations.JctObj(1).JPump.MaxEfficiencyType)
            Using Frm = PumpWindow(1)
                Assert.True(Frm.OPT_HeadCorrection_WarmanDerating.Checked)
                Assert.Equal("85", Frm.TXT_ImpellerRatio.Text)
                Assert.True(Frm.OPT_ApplyTransient_Ignore.Checked)
            End Using
            GlobalDeclarations.FORMWorkspace.DiagramWS.Selection.Select(GlobalDeclarations.JctObj(1).GoJunction)
            Main.UpdateStatusBarObjectInfo(False)
            Dim Panel = Main.LST_Properties.Items.Cast(Of String).ToList
            Assert.Contains("Curve Type= Head Rise (feet) vs. Vol. Flow (gal/min)", Panel)
            Assert.Contains(Panel, Function(L) L.StartsWith("Pump Constants= 100"))
            For J As Integer = 2 To 4
                Dim Window = CType(Activator.CreateInstance(Kinds(J - 2)), Junction_Mod.iCommonJunctionTransientform)
                Using Frm = SpecWindowTests.OpenJunction(Window, J)
                    Assert.True(Window.cOPT_ApplyTransient_Ignore.Checked)
                    If TypeOf Frm Is Turbine_Form Then Assert.True(CType(Frm, Turbine_Form).OPT_IncludeCost_CostReportOnly.Checked)
                End Using
            Next
        Finally
            Fit.Dispose()
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & ".*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' A positive displacement pump of fixed volumetric flow comes back fixed when its window is
    ' opened again (it came back periodic, from the cylinder's geometry, and OK asked for the
    ' speed, bore, stroke and rod length); a pump started to its synchronous motor's speed comes
    ' back so, with its speed (it came back started to the shaft speed of its data).
    <Fact>
    Public Sub FixedFlowPumpComesBackFixedOnReopen()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        Try
            For i As Integer = 1 To 2
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200 * i, 200, 0, False, Nothing, "")
            Next
            Using Frm = PumpWindow(1)
                Frm.OPT_Category_PD.Checked = True
                Frm.OPT_Type_VolumetricFlowFixed.Checked = True
                Frm.OPT_FixedCond_Fixed.Checked = True
                Frm.TXT_AssignedFlowPressure.Text = "300"
                Frm.CMB_FlowPressureUnits.Text = "gal/min"
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = PumpWindow(2)
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Frm.OPT_Trans_Startup.Checked = True
                Frm.OPT_Trans_StartupSpeedSyncMotor.Checked = True
                Frm.TXT_Trans_StartupSpeedSyncRPM.Text = "1800"
                Frm.TXT_InertRot.Text = "20"
                Frm.OPT_SpecialCondition_OffWithFlow.Checked = True
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = PumpWindow(1)
                Assert.True(Frm.OPT_FixedCond_Fixed.Checked)
            End Using
            ' ... and its data is complete (the interstage bleed's takeoff pumps were asked of it)
            Assert.True(GlobalDeclarations.JctObj(1).JPump.JctPropertiesOK(GlobalDeclarations.JctObj(1), False))
            Using Frm = PumpWindow(2)
                Assert.True(Frm.OPT_Trans_StartupSpeedSyncMotor.Checked)
                Assert.Equal("1800", Frm.TXT_Trans_StartupSpeedSyncRPM.Text)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An assigned flow's Special Condition Flow Off and its transient's No Reflections (Infinite
    ' Pipe) come back ticked when its window is opened again (both came back as None).
    <Fact>
    Public Sub AssignedFlowOffComesBackOnReopen()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Main.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH
        Try
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox03, New Drawing.Point(200, 200))
            For Pass As Integer = 1 To 2
                Using Frm As New AssignedFlow_Form With {.cFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = 1}
                    Frm.cSetupFormBeforeLoad()
                    Frm.Show()
                    If Pass = 2 Then
                        Assert.True(Frm.OPT_SpecialCondition_FlowOff.Checked)
                        Assert.True(Frm.OPT_ApplyTransient_NoReflections.Checked)
                    End If
                    Frm.OPT_SpecialCondition_FlowOff.Checked = True
                    Frm.OPT_ApplyTransient_NoReflections.Checked = True
                    Frm.BTN_OK.PerformClick()
                End Using
            Next
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump as turbine on Full Load Rejection (stored as a trip, model 2, which allows reverse flow)
    ' comes back without a Combined Check Valve on reopen (the window ticked it); on the Standard
    ' Pump Curve, Startup and Trip stay closed while reverse flow is possible and open once the
    ' Combined Check Valve is ticked (they were always open).
    <Fact>
    Public Sub TurbineTripComesBackWithoutCheckValveAndCurvePumpInertiaNeedsIt()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            For i As Integer = 1 To 2
                GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200 * i, 200, 0, False, Nothing, "")
            Next
            Using Frm = PumpWindow(1)
                Frm.OPT_Category_PAT.Checked = True
                Frm.OPT_Trans_Trip.Checked = True
                Frm.TXT_InertRot.Text = "20"
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = PumpWindow(1)
                Assert.False(Frm.FRM_CloseVelocity.AFTCheckBox.Checked)
            End Using
            Using Frm = PumpWindow(2)
                Frm.TAB_Specs.SelectedTab = Frm.TAB_Transient
                Assert.False(Frm.OPT_Trans_Startup.Enabled Or Frm.OPT_Trans_Trip.Enabled)
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Assert.True(Frm.OPT_Trans_Startup.Enabled And Frm.OPT_Trans_Trip.Enabled)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's Combined Check Valve with its Delta Pressure to Re-Open picked as Pressure, 1 psid,
    ' comes back so when its window is opened again (it came back on Head with 0 feet: OK stored the
    ' option's place in the frame, 0, which the window's load and the solver read as head).
    <Fact>
    Public Sub DeltaPressureToReOpenComesBackAsTyped()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = PumpWindow(1)
                Frm.FRM_CloseVelocity.AFTCheckBox.Checked = True
                Frm.OPT_DeltaPressureType_Pressure.Checked = True
                Frm.TXT_DeltaPressure.Text = "1"
                Frm.CMB_DeltaPressureUnits.Text = "psid"
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = PumpWindow(1)
                Assert.True(Frm.OPT_DeltaPressureType_Pressure.Checked)
                Assert.Equal("1", Frm.TXT_DeltaPressure.Text)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A surge tank's Check Valve with its Delta Pressure to Reopen picked as Pressure, 1 psid, comes
    ' back so when its window is opened again (it came back on Head with no value: OK stored the
    ' option's place in the frame, 0, which the window's load and the solver read as head).
    <Fact>
    Public Sub SurgeTankDeltaPressureToReopenComesBackAsTyped()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(24, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = CType(SpecWindowTests.OpenJunction(New SurgeTank_Form, 1), SurgeTank_Form)
                Frm.TXT_TankArea.Text = "10" : Frm.TXT_TankHeight.Text = "20"
                Frm.FRM_CheckValve.AFTCheckBox.Checked = True
                Frm.TXT_CheckValveCv.Text = "500" : Frm.TXT_ReferencePressure.Text = "5"
                Frm.OPT_DeltaPressureType_Pressure.Checked = True
                Frm.TXT_DeltaPressure.Text = "1"
                Frm.CMB_DeltaPressureUnits.Text = "psid"
                Frm.BTN_OK.PerformClick()
            End Using
            Using Frm = CType(SpecWindowTests.OpenJunction(New SurgeTank_Form, 1), SurgeTank_Form)
                Assert.True(Frm.OPT_DeltaPressureType_Pressure.Checked)
                Assert.Equal("1", Frm.TXT_DeltaPressure.Text)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A surge tank's Connector Pipe, unticked and ticked again with its Elev Change left unspecified,
    ' stays vertical: the elevation change is its 10 ft length (it was stored as 0).
    <Fact>
    Public Sub SurgeTankConnectorPipeTickedAgainStaysVertical()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(24, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = CType(SpecWindowTests.OpenJunction(New SurgeTank_Form, 1), SurgeTank_Form)
                Frm.TXT_TankArea.Text = "10" : Frm.TXT_TankHeight.Text = "20"
                Frm.FRM_ShortPipe.AFTCheckBox.Checked = True
                Frm.TXT_FrictionFactor.Text = "0.02" : Frm.TXT_PipeDiameter.Text = "1" : Frm.TXT_Length.Text = "10"
                Frm.FRM_ShortPipe.AFTCheckBox.Checked = False
                Frm.FRM_ShortPipe.AFTCheckBox.Checked = True
                Frm.BTN_OK.PerformClick()
            End Using
            Assert.Equal(10.0!, GlobalDeclarations.JctObj(1).JSurgeTank.ElevChange)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's Trimmed Impeller, ticked, takes its Ratio (Percent) as typed and keeps the Actual
    ' Diameter box it does not pick read-only (the ratio box came up read-only at 100 and the
    ' diameter box took typing).
    <Fact>
    Public Sub TrimmedImpellerRatioTakesTyping()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = PumpWindow(1)
                Frm.FRM_ImpellerRatio.AFTCheckBox.Checked = True
                Assert.True(Frm.OPT_ImpellerRatio_RatioAsPercent.Checked)
                Assert.False(Frm.TXT_ImpellerRatio.ReadOnly Or Not Frm.TXT_ImpellerRatio.Enabled)
                Assert.True(Frm.TXT_ImpellerTrim.ReadOnly Or Not Frm.TXT_ImpellerTrim.Enabled)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' A pump's Viscosity Correction, ticked, with Base Correction on BEP picked, takes a User Specified
    ' Best Efficiency Flow Rate from an option the user can click (both BEP flow options came up off).
    <Fact>
    Public Sub BaseCorrectionOnBEPLeavesUserSpecifiedFlowOn()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(CType(17, GlobalDeclarations.JunctionTypeEnum), 200, 200, 0, False, Nothing, "")
            Using Frm = PumpWindow(1)
                Frm.CHK_ViscosityCorrection.Checked = True
                Frm.OPT_HeadCorrection_BaseCorrectionOnBEP.Checked = True
                Assert.True(Frm.OPT_BEPFlow_UserSpecified.Checked)
                Assert.True(Frm.OPT_BEPFlow_UserSpecified.Enabled)
            End Using
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' The pump window of the junction of index Index, shown as a double click on it shows it.
    Friend Shared Function PumpWindow(Index As Integer) As Pump_Form
        Dim Frm As New Pump_Form With {.cFormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal, .cCurrentJctIndex = Index}
        Frm.cSetupFormBeforeLoad()
        Frm.Show()
        Return Frm
    End Function

    ' Read in a method of its own: the layer module's shared data is made only once the start has
    ' read the workspace preferences it takes its fonts from.
    Private Shared Function LayerCount() As Integer
        Return Workspace_Layers_Module.WorkspaceLayersDS.Layer.Rows.Count
    End Function

    ' A model file without the ClosedJctColor line (as files written before that key) opens with the
    ' workspace settings stored after it, such as Pipe Thickness (the read stopped at the missing key).
    <Fact>
    Public Sub ModelWithoutClosedJunctionColorOpensWithLaterWorkspaceSettings()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "NoClosedColor" & Guid.NewGuid.ToString("N") & ".imp")
        Try
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(200, 200))
            GlobalDeclarations.ProjectPathName = Path : GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            Main.MNU_FileNew()
            Dim Thickness As Integer = ComponentData.WorkspacePref.PipeLineThickness + 2
            IO.File.WriteAllLines(Path, IO.File.ReadAllLines(Path, System.Text.Encoding.Default).Where(Function(L) Not L.StartsWith("ClosedJctColor=")).Select(Function(L) If(L.StartsWith("Pipe Thickness="), "Pipe Thickness=" & Thickness, L)), System.Text.Encoding.Default)
            GlobalDeclarations.LastFile(1) = Path
            GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
            Assert.Equal(Thickness, ComponentData.WorkspacePref.PipeLineThickness)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & ".*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

End Class

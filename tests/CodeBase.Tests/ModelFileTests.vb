Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Xunit
Imports CodeBase

Public Class ModelFileTests

    ' A data line as the save code writes it (CDecimalWrite(ToSTR(x)), comma separated) reads
    ' back through the model-file field readers to the same values, in a comma-decimal culture.
    <Fact>
    Public Sub WrittenLineReadsBackEqualInAnyCulture()
        Dim Saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim Elevation As Single = 123.456!, Diameter As Double = 0.1 / 3, Count As Integer = 7
            Dim Line As String = "Pipe 1" & "," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Elevation)) & "," &
                CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Diameter)) & "," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Count)) & ",feet"
            Assert.DoesNotContain(";", Line)
            Dim Pos As Integer = 1, Err As Integer
            Dim Name As String = "", Units As String = "", E As Single, D As Double, N As Integer
            ModelFileRead_Mod.GetStringData(Line, Pos, 0, Name, Err)
            ModelFileRead_Mod.GetSingleData(Line, Pos, 0, E, Err)
            ModelFileRead_Mod.GetDoubleData(Line, Pos, 0, D, Err)
            ModelFileRead_Mod.GetIntegerData(Line, Pos, 0, N, Err)
            ModelFileRead_Mod.GetStringData(Line, Pos, 0, Units, Err)
            Assert.Equal("Pipe 1", Name)
            Assert.Equal(Elevation, E)
            Assert.Equal(Diameter, D)
            Assert.Equal(Count, N)
            Assert.Equal("feet", Units)
            ' past the last field the reader says so and leaves the value alone
            ModelFileRead_Mod.GetSingleData(Line, Pos, 0, E, Err)
            Assert.Equal(1, Err)
            Assert.Equal(Elevation, E)
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

    ' A layer snapshot at a fractional place and zoom, written as the model file stores it, reads
    ' back the same in a comma-decimal culture (the decimal commas shifted the fields).
    <Fact>
    Public Sub LayerSnapshotLineReadsBackEqualInAnyCulture()
        Dim Saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim Snap As New Workspace_Layers_Module.LayerSnapshot(True) With {.WorkspaceLocationInfo = Tuple.Create(New Drawing.PointF(1.5!, -2.25!), 125.5!)}
            Dim Line As String = Snap.GetSnapshotFileWriteLine(1)
            Dim Back As New Workspace_Layers_Module.LayerSnapshot(Line.Substring(Line.IndexOf("="c) + 1))
            Assert.Equal(Snap.WorkspaceLocationInfo, Back.WorkspaceLocationInfo)
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

    ' A pump model with its Combined Check Valve, run and saved with its results (File > Save), opens
    ' again (File > 1) with its results and no new entry in the error log (the opened junctions had no
    ' pipe indexes, so setting up the results logged a NullReferenceException at the valve's close flow).
    <Fact>
    Public Sub SavedCheckValvePumpWithResultsOpensWithoutAnErrorLogged()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "CheckValvePump" & Guid.NewGuid.ToString("N") & ".imp")
        Dim Log As String = IO.Path.Combine(CommonFiles.UserDataFolder(), "ErrorLog.csv")
        Dim Entries = Function() If(IO.File.Exists(Log), IO.File.ReadAllLines(Log).Length, 0)
        Try
            TransientTests.RunPumpTransient(Nothing, Sub(Pump)
                                                         Pump.FRM_CloseVelocity.AFTCheckBox.Checked = True
                                                         For Each J In {1, 3} ' the reservoirs' windows OK'd, as they give them their depth units
                                                             Using Tank = SpecWindowTests.OpenJunction(New Tank_Form, J) : CType(Tank, Tank_Form).BTN_OK.PerformClick() : End Using
                                                         Next
                                                     End Sub, 1,
                Sub(Messages)
                    Assert.Contains("Calculations complete.", Messages)
                    Dim Main = GlobalDeclarations.FORMMDI
                    GlobalDeclarations.ProjectPathName = Path : GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
                    Main.MNU_FileSave()
                    Main.MNU_FileNew()
                    Dim Before As Integer = Entries()
                    GlobalDeclarations.LastFile(1) = Path
                    GetType(MDIMain).GetMethod("tb_File_Previous_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Previous1, Nothing)})
                    Assert.NotEqual(0, ComponentData.OutputData.IsThereOutput)
                    Assert.Equal(Before, Entries())
                End Sub)
        Finally
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Path), IO.Path.GetFileNameWithoutExtension(Path) & ".*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' File > Import EPANET Model of a small network (two reservoirs, five junctions, seven pipes, its
    ' file name typed into the import window) turns on Edit > Clear, Global Pipe Edit, Global
    ' Junction Edit and Undo with the placed model (they stayed grey until a click on the Workspace)
    <Fact>
    Public Sub EpanetImportTurnsOnTheEditMenu()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Inp As String = IO.Path.Combine(IO.Path.GetTempPath(), "ModelFileTests.inp")
        IO.File.WriteAllLines(Inp, {"[JUNCTIONS]", "2 10 5", "3 12 5", "4 8 5", "5 9 5", "6 11 5", "[RESERVOIRS]", "1 120", "7 110",
                                    "[PIPES]", "1 1 2 1000 12 100", "2 2 3 800 10 100", "3 3 4 600 8 100", "4 2 5 700 8 100", "5 5 6 500 8 100", "6 6 4 400 6 100", "7 4 7 900 10 100",
                                    "[OPTIONS]", "Units GPM", "Headloss H-W",
                                    "[COORDINATES]", "1 0 100", "2 100 100", "3 200 100", "4 300 100", "5 100 0", "6 200 0", "7 400 100", "[END]"})
        Dim Typing As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Typing.Tick, Sub()
                                    For Each F In Windows.Forms.Application.OpenForms.OfType(Of TransferEPA_Form).Where(Function(T) T.Visible AndAlso T.TXT_FileName.Text = "").ToList
                                        F.TXT_FileName.Text = Inp
                                        F.BeginInvoke(Sub() F.BTN_Import.PerformClick())
                                    Next
                                End Sub
        Typing.Start()
        GetType(MDIMain).GetMethod("tb_File_Import_EPANET_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Import_EPANET, Nothing)})
        Typing.Dispose()
        Assert.Equal(Tuple.Create(7, 7), Tuple.Create(GlobalDeclarations.MaxPipeIndex, GlobalDeclarations.MaxJctIndex))
        Assert.Equal({True, True, True, True}, {Main.tb_Edit_clear.Enabled, Main.tb_Edit_GlobalPipeEdit.Enabled, Main.tb_Edit_GlobalJunctionEdit.Enabled, Main.tb_Workspace_Undo.Enabled})
        Main.Close()
        Main.Dispose()
    End Sub

    ' File > Import EPANET Model of a network in cubic metres per hour: its source junction keeps
    ' its flow per hour (it was labelled per day) and its pressure reducing valve comes in as a
    ' control valve (it became a relief valve)
    <Fact>
    Public Sub EpanetImportKeepsFlowPerHourAndThePressureReducingValve()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Inp As String = IO.Path.Combine(IO.Path.GetTempPath(), "ModelFileTestsCMH.inp")
        IO.File.WriteAllLines(Inp, {"[JUNCTIONS]", "2 10 5", "3 8 0", "4 8 0", "[RESERVOIRS]", "1 100",
                                    "[PIPES]", "1 2 3 100 300 100", "2 4 1 100 300 100", "[VALVES]", "V1 3 4 300 PRV 30 0",
                                    "[OPTIONS]", "Units CMH", "Headloss H-W",
                                    "[COORDINATES]", "1 300 0", "2 0 0", "3 100 0", "4 200 0", "[END]"})
        Dim Typing As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Typing.Tick, Sub()
                                    For Each F In Windows.Forms.Application.OpenForms.OfType(Of TransferEPA_Form).Where(Function(T) T.Visible AndAlso T.TXT_FileName.Text = "").ToList
                                        F.TXT_FileName.Text = Inp
                                        F.BeginInvoke(Sub() F.BTN_Import.PerformClick())
                                    Next
                                    ' The IDs of the valve and its pipes are not numbers: their changes are listed
                                    For Each Info In Windows.Forms.Application.OpenForms.OfType(Of General_Info_Form).Where(Function(T) T.Visible).ToList
                                        Info.BeginInvoke(Sub() Info.Close())
                                    Next
                                End Sub
        Typing.Start()
        GetType(MDIMain).GetMethod("tb_File_Import_EPANET_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Import_EPANET, Nothing)})
        Typing.Dispose()
        Dim Jct = Function(Name As String) Enumerable.Range(1, GlobalDeclarations.MaxJctIndex).Select(Function(i) GlobalDeclarations.JctObj(i)).Single(Function(J) J.Name = Name)
        Assert.Equal("m3/hr", Jct("2").JFlowKnown.FlowUnits)
        Assert.Equal(JunctionTypeEnum.CONTROL_VALVE, CType(Jct("V1").JctType, JunctionTypeEnum))
        Main.Close()
        Main.Dispose()
    End Sub

    ' A model saved again (File > Save) in a folder whose name holds ".imp" keeps its backup beside
    ' it, named after the model (the name was cut at the folder's ".imp", so it went to the folder above).
    <Fact>
    Public Sub SavedAgainInImpFolderKeepsBackupBesideIt()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Models.imported" & Guid.NewGuid.ToString("N"))
        Dim Path As String = IO.Path.Combine(Folder, "Pipe.imp")
        Try
            IO.Directory.CreateDirectory(Folder)
            WorkspaceTests.Drop(GlobalDeclarations.FORMWorkspace.IMGToolbox02, New Drawing.Point(200, 200))
            GlobalDeclarations.ProjectPathName = Path : GlobalDeclarations.ProjectName = IO.Path.GetFileName(Path)
            Main.MNU_FileSave()
            Main.MNU_FileSave()
            Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "Pipe.bakI-001")))
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
            IO.Directory.Delete(Folder, True)
            For Each F As String In IO.Directory.GetFiles(IO.Path.GetTempPath(), "Models.bakI-*")
                IO.File.Delete(F)
            Next
        End Try
    End Sub

    ' The Visual Report's pipe heat transfer parameters are kept like the pipe ones and written to
    ' the file as their line (the group had no arrays, and the writers threw).
    <Fact>
    Public Sub VisualReportHeatTransferParametersAreWritten()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Try
            CodeBase.Graphics.VisualOutput.Initialize()
            Dim HT = CodeBase.ComponentData.OutputParamGroupEnum.paramGroupPipeHT
            CodeBase.Graphics.VisualOutput.GetVRNumGroupArray(HT)(1) = 1
            CodeBase.Graphics.VisualOutput.GetVRParamIDGroupArray(HT)(1, 1) = 1
            CodeBase.Graphics.VisualOutput.GetVRUnitsGroupArray(HT)(1, 1) = "seconds"
            Assert.Equal("VRPipeHeatTransferOutput= 1,1 ", CodeBase.Graphics.VisualOutput.GetVRGroupParamStringForFileWrite(HT, "PipeHeatTransfer", CodeBase.Graphics.VRModeEnum.ModeSteadyOutput))
            Assert.Equal("VRPipeHeatTransferOutputUnits= 1,seconds ", CodeBase.Graphics.VisualOutput.GetVRGroupUnitStringForFileWrite(HT, "PipeHeatTransfer", CodeBase.Graphics.VRModeEnum.ModeSteadyOutput))
        Finally
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' File > Import EPANET Model of a network in L/s with a pump on a head curve: the pump's flow
    ' is in the file's liter/sec and its head in meters (the flow took the length unit, or m3/hr,
    ' and the head kept feet)
    <Fact>
    Public Sub EpanetImportLabelsThePumpFlowAndHead()
        Dim Main = WorkspaceTests.StartBehindTheGate()
        Dim Inp As String = IO.Path.Combine(IO.Path.GetTempPath(), "ModelFileTestsPump.inp")
        IO.File.WriteAllLines(Inp, {"[JUNCTIONS]", "2 10 5", "3 10 5", "[RESERVOIRS]", "1 100", "4 150", "[PIPES]", "1 1 2 100 300 100", "2 3 4 100 300 100",
                                    "[PUMPS]", "P1 2 3 HEAD C1", "[CURVES]", "C1 0 60", "C1 100 50", "C1 200 30", "[OPTIONS]", "Units LPS", "Headloss H-W",
                                    "[COORDINATES]", "1 0 0", "2 100 0", "3 200 0", "4 300 0", "[END]"})
        Dim Typing As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Typing.Tick, Sub()
                                    For Each F In Windows.Forms.Application.OpenForms.OfType(Of TransferEPA_Form).Where(Function(T) T.Visible AndAlso T.TXT_FileName.Text = "").ToList
                                        F.TXT_FileName.Text = Inp
                                        F.BeginInvoke(Sub() F.BTN_Import.PerformClick())
                                    Next
                                    For Each Info In Windows.Forms.Application.OpenForms.OfType(Of General_Info_Form).Where(Function(T) T.Visible).ToList
                                        Info.BeginInvoke(Sub() Info.Close())
                                    Next
                                End Sub
        Typing.Start()
        GetType(MDIMain).GetMethod("tb_File_Import_EPANET_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, New DevExpress.XtraBars.ItemClickEventArgs(Main.tb_File_Import_EPANET, Nothing)})
        Typing.Dispose()
        Dim Pump = Enumerable.Range(1, GlobalDeclarations.MaxJctIndex).Select(Function(i) GlobalDeclarations.JctObj(i)).Single(Function(J) J.Name = "P1").JPump
        Assert.Equal(Tuple.Create("liter/sec", "meters"), Tuple.Create(Pump.FlowUnits, Pump.PressureUnits))
        Main.Close()
        Main.Dispose()
    End Sub

End Class

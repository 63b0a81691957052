Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Xunit
Imports CodeBase

Public Class PipeDataTests

    ' A pipe's model-file line (the save code's BuildData) reads back through ParseData to the same
    ' pipe, in a comma-decimal culture too.
    <Fact>
    Public Sub PipeLineReadsBackToTheSamePipe()
        Dim Saved As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            ' the model's managers as the program's start makes them
            ComponentData.Initialize()
            ComponentData.PipeTagRegister = New TagRegistry(2)
            ComponentData.JctTagRegister = New TagRegistry(1)
            ComponentData.Bookmarks = New Bookmark
            ComponentData.AddLossMgr = New CAddLossMgr
            ComponentData.RawDataManager = New RawDataSetMgr
            Dim Pipe As New Pipe_Cls
            Pipe.Number = 12
            Pipe.Name = "Suction line"
            Pipe.ID = 6.065!
            Pipe.Roughness = 0.0018!
            Dim Line As String = Pipe.BuildData(False)
            Dim Copy As New Pipe_Cls
            Copy.ParseData(Line)
            Assert.Equal(12, Copy.Number)
            Assert.Equal("Suction line", Copy.Name)
            Assert.Equal(6.065!, Copy.ID)
            Assert.Equal(0.0018!, Copy.Roughness)
            ' Written again and read again, the line reaches a fixed point (no field is converted on each read).
            Dim Again As New Pipe_Cls
            Again.ParseData(Copy.BuildData(False))
            Assert.Equal(Copy.BuildData(False), Again.BuildData(False))
        Finally
            Thread.CurrentThread.CurrentCulture = Saved
        End Try
    End Sub

    ' Notes ending in a line break (written trimmed) read back as typed, and so does the field after
    ' them; the length written was the untrimmed one, so the read took in part of the next field.
    <Fact>
    Public Sub PipeNotesEndingInALineBreakReadBack()
        ComponentData.Initialize()
        ComponentData.AddLossMgr = New CAddLossMgr
        ComponentData.RawDataManager = New RawDataSetMgr
        Dim Pipe As New Pipe_Cls With {.Number = 12, .Notes = "Valve pit" & vbCrLf, .DesignFactorHeatTransfer = 1.5!}
        Dim Copy As New Pipe_Cls
        Copy.ParseData(Pipe.BuildData(False))
        Assert.Equal("Valve pit", Copy.Notes)
        Assert.Equal(1.5!, Copy.DesignFactorHeatTransfer)
    End Sub

    ' A specified loss raised by 1 through a model change (Add Value) becomes 3 from 2; the added 1
    ' was stored as the loss.
    <Fact>
    Public Sub SpecifiedLossAddedToByAModelChangeKeepsItsSum()
        ComponentData.Initialize()
        ComponentData.AddLossMgr = New CAddLossMgr
        Dim Pipe As New Pipe_Cls
        Pipe.ChangePipeParams(ComponentData.ChangeParamsEnum.prmPipeSpecifiedLoss, ComponentData.ChangeCodeEnum.chngSetEqualTo, 2, 0, "")
        Assert.Equal(ComponentData.ChangeObjErrorEnum.chngerrNone, Pipe.ChangePipeParams(ComponentData.ChangeParamsEnum.prmPipeSpecifiedLoss, ComponentData.ChangeCodeEnum.chngAddValue, 1, 0, ""))
        Assert.Equal(3.0!, Pipe.Losses)
    End Sub

    ' A relief valve sensing its pressure at a pipe (as its model file line gives it) senses the
    ' same pipe after the pipe is renumbered, as the Renumber Wizard renumbers it.
    <Fact>
    Public Sub RemoteSensingReliefValveFollowsItsRenumberedPipe()
        Dim app As New CodeBase.My.MyApplication
        GetType(CodeBase.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim Main = GlobalDeclarations.FORMMDI
        Main.Show()
        GlobalDeclarations.ViewerVersion = False
        Try
            GlobalDeclarations.FORMWorkspace.JunctionDragEnd(JunctionTypeEnum.jctTypeReliefValve, 100, 100, Workspace_Form.CtrlKeyDownEnum.None)
            GlobalDeclarations.MaxPipeIndex = 1
            ReDim Preserve GlobalDeclarations.PipeObj(1)
            Dim Pipe As New Pipe_Cls With {.PipeIndex = 1, .ScenarioName = ComponentData.ScenarioMgr.CurrentPathName, .Number = Workspace_Mod.FindAvailPipeNum()}
            GlobalDeclarations.PipeObj(1) = Pipe
            Dim Valve = GlobalDeclarations.JctObj(GlobalDeclarations.MaxJctIndex).JReliefValve
            Valve.UseRemoteSensing = True
            Valve.RemotePipeNumber = Pipe.Number
            Pipe.Number = 11
            Assert.Equal(11, Valve.RemotePipeNumber)
        Finally
            Main.MNU_FileNew()
            Main.Close()
            Main.Dispose()
        End Try
    End Sub

    ' An angle that ends the string, with no space or tab after it, is read; the search for its end
    ' found none and the value was cut at -1.
    <Fact>
    Public Sub AngleAtTheEndOfTheStringIsRead()
        Assert.Equal(45, Pipe_Mod.GetAngleInStr("AR=0.5 Angle=45"))
    End Sub

End Class

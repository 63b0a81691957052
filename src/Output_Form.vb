' The Output window (FORMOutput): the results of the last run in lists, trees and tables. The
' pages and their contents are built by the output code (Output_Mod, SolveMod); the window keeps
' the controls, the transient time slider and the warning state.
Friend Class Output_Form

    'A table of a summary page (pumps, valves, heat exchangers, tanks), known by its Tag
    Friend Class SummaryGrid
        Inherits AFTGrid
        'A line along the top of the cells (the bottom of the row above)
        Friend Sub DrawTopBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal Width As Integer)
            DrawBottomBorder(Row1 - 1, Col1, Row2 - 1, Col2, Width)
        End Sub
    End Class

    Friend Enum summarygridEnum
        summarygridPump = 1
        summarygridValve = 3
        summarygridHex = 5
        summarygridTank = 7
        summarygridPumpTrans = 2
        summarygridValveTrans = 4
        summarygridHexTrans = 6
        summarygridTankTrans = 8
    End Enum

    'The output table of the solver's values
    Friend Class OutputDataGridView
        Inherits DataGridView
        Friend Enum OutputValues
            Value = 0
            Units = 1
        End Enum
    End Class

    'The tables of the summary pages and of each junction type's output (1 to 29) and constraints
    Friend GRDLST_Summary As New List(Of SummaryGrid)
    Friend GRDLST_JunctionOutput As New List(Of AFTGrid)
    Friend GRDLST_JunctionConstraints As New List(Of AFTGrid)

    'Tags that tell the output code which kind of table a grid is
    Friend Const GridTagPipe As String = "PipeOutput"
    Friend Const GridTagPipeTransient As String = "PipeTransientOutput"
    Friend Const GridTagPipeMaxMinSummary As String = "PipeMaxMinSummary"
    Friend Const GridTagPipeSlurry As String = "PipeSlurry"
    Friend Const GridTagPipeSlurryTransient As String = "PipeSlurryTransient"
    Friend Const GridTagPipeOptimization As String = "PipeOptimization"
    Friend Const GridTagPipeInternal As String = "PipeInternal"
    Friend Const GridTagPipeHeatTransfer As String = "PipeHeatTransfer"
    Friend Const GridTagPipeDatabaseSource As String = "PipeDatabaseSource"
    Friend Const GridTagPipeConstraints As String = "PipeConstraints"
    Friend Const GridTagJct As String = "JunctionOutput"
    Friend Const GridTagJctTransient As String = "JunctionTransient"
    Friend Const GridTagJctConstraints As String = "JunctionConstraints"
    Friend ReadOnly Property GridTagJctSet(ByVal Index As Integer) As String
        Get
            Return "JunctionSet" & Index
        End Get
    End Property
    Friend Const GridTagJctOptimization As String = "JunctionOptimization"
    Friend Const GridTagJctDatabaseSource As String = "JunctionDatabaseSource"
    Friend Const GridTagForceSummary As String = "ForceSummary"
    Friend ReadOnly Property GridTagSummary(ByVal Index As Integer) As String
        Get
            Return "Summary" & Index
        End Get
    End Property

    Friend PrintFormat As PrintFormatProps
    Friend LoadingResults As Boolean
    'Run results to show once the present showing is done: from archive, from a run, set up output, time step
    Friend ViewResultsQueue As New Queue(Of Tuple(Of Boolean, Boolean, Boolean, Integer))
    'The transient pipe table for all pipes lists the time of each block
    Friend TransientOutputShowTimes As Boolean
    'Where the transient table's data comes from: 0 the output file, 1 TransientFileData
    Friend TransientFileDataType As Integer
    Friend TransientFileData As RawDataSet
    'The output time step shown (the slider position)
    Friend CurrentStep As Integer
    Private mWarningLevel As Integer
    Private ReadOnly SpareWarningsPage As New AFTTabPage With {.Name = "Warnings"}

    Public Sub New()
        InitializeComponent()
        For Index As Integer = 0 To 29
            GRDLST_JunctionOutput.Add(New AFTGrid With {.Name = "GRDLST_JunctionOutput" & Index, .Tag = GridTagJct, .Dock = DockStyle.Fill, .Visible = False})
            GRDLST_JunctionConstraints.Add(New AFTGrid With {.Name = "GRDLST_JunctionConstraints" & Index, .Tag = GridTagJctConstraints, .Dock = DockStyle.Fill, .Visible = False})
            AddHandler GRDLST_JunctionOutput(Index).DoubleClick, AddressOf GRD_Output_DoubleClick
        Next
        For Index As Integer = 0 To 12
            GRDLST_Summary.Add(New SummaryGrid With {.Name = "GRDLST_Summary" & Index, .Tag = GridTagSummary(Index), .Dock = DockStyle.Fill, .Visible = False})
            AddHandler GRDLST_Summary(Index).DoubleClick, AddressOf GRD_Output_DoubleClick
        Next
        PrintFormat = New PrintFormatProps(Me)
        SetUpExcelExportMenu()
    End Sub

    'The page of the warnings (its icon shows the worst warning)
    Friend ReadOnly Property TAB_Warnings As AFTTabPage
        Get
            Dim Page = TryCast(TAB_GeneralOutput.TabPageFromKey("Warnings"), AFTTabPage)
            Return If(Page, SpareWarningsPage)
        End Get
    End Property

    'The worst level of the warnings of the run shown
    Friend Property WarningLevel As Integer
        Get
            Return mWarningLevel
        End Get
        Set(ByVal value As Integer)
            mWarningLevel = value
        End Set
    End Property

    Friend Sub ClearWarningLevel()
        mWarningLevel = 0
        TAB_Warnings.Image = Nothing
    End Sub

    'Which sections the print and file output offer
    Friend Sub SetupPrintFormatting()
        PrintFormat.Setup(TAB_GeneralOutput, TAB_PipeOutput, TAB_JunctionOutput, Nothing, False)
    End Sub

    'Empties a section: 0 the general and summary pages, 2 the pipe tables, 3 the junction tables
    Friend Sub ClearFormOutputCtrls(ByVal Section As Integer)
        Select Case Section
            Case 0
                TAB_GeneralOutput.TabPages.Clear()
                LST_GeneralOutput.Items.Clear()
                For Each Grid As SummaryGrid In GRDLST_Summary
                    Grid.Clear()
                    Grid.Visible = False
                Next
            Case 2
                TAB_PipeOutput.TabPages.Clear()
                For Each Grid As AFTGrid In New AFTGrid() {GRD_PipeOutput, GRD_TransientPipeOutput, GRD_TransientPipeMaxMin, GRD_PipeSlurry, GRD_PipeSlurryTransient, GRD_PipeOptOutput, GRD_PipeHeatTransfer, GRD_CostReport, GRD_ForceSummary}
                    Grid.Clear()
                Next
            Case 3
                TAB_JunctionOutput.TabPages.Clear()
                For Each Grid As AFTGrid In GRDLST_JunctionOutput.Concat(GRDLST_JunctionConstraints).Concat({GRD_JunctionLoss, GRD_JunctionTransient, GRD_JctComposition, GRD_JunctionDBSource})
                    Grid.Clear()
                    Grid.Visible = False
                Next
        End Select
    End Sub

#Region "Warnings and design alerts"
    Friend Sub SetUpWarningsTree()
        TREE_Warnings.Columns.Add(New DevExpress.XtraTreeList.Columns.TreeListColumn With {.Name = "Warnings", .Caption = "Warnings"})
    End Sub

    Friend Sub SetUpEventMessageTree(ByVal Tree As DevExpress.XtraTreeList.TreeList)
        Tree.ClearNodes()
        Tree.Columns.Clear()
        Tree.Columns.Add(New DevExpress.XtraTreeList.Columns.TreeListColumn With {.Name = "Events", .Caption = "Event Messages"})
    End Sub

    Friend Sub SetUpDesignAlertsTree()
        TREE_DesignAlerts.Columns.Add(New DevExpress.XtraTreeList.Columns.TreeListColumn With {.Name = "DesignAlerts", .Caption = "Design Alerts"})
    End Sub

    'The warnings of the current scenario
    Friend Sub loadWarningMessages()
        TREE_Warnings.ClearNodes()
        If MessageManager.NumMessages > 0 Then
            MessageManager.displayMsgs(TREE_Warnings, Nothing, "", False)
        Else
            TREE_Warnings.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Warnings", "", "", "", "", "", "")}, Nothing)
        End If
        TREE_Warnings.ExpandAll()
    End Sub

    'The design alerts of the current scenario
    Friend Sub loadDesingAlertMessages()
        TREE_DesignAlerts.ClearNodes()
        If MessageManager.NumDesignAlerts > 0 Then
            MessageManager.displayMsgs(TREE_DesignAlerts, Nothing, "", True)
        Else
            Dim Text As String = If(DesignAlertMgr.NumDesignAlertSets = 0, "No Design Alerts Defined", "No Design Alerts Exist")
            TREE_DesignAlerts.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, Text, "", "", "", "", "", "")}, Nothing)
        End If
        TREE_DesignAlerts.ExpandAll()
    End Sub
#End Region

#Region "Transient time"
    'The time of an output step in the output time units (with the units when AddUnits)
    Friend Function CurrentTimeText(ByVal OutputStep As Integer, Optional ByVal AddUnits As Boolean = True) As String
        Dim Time As Single = OutputStep * TransientControl.Frequency * SectioningData.TimeStep * Convert_From_seconds(OutputData.TimeFormat)
        Return FormatStandard(Time, True) & If(AddUnits, " " & OutputData.TimeFormat, "")
    End Function

    'Whether a time goes into the detailed transient output (every output time does)
    Friend Function ShowCurrentTimeInDetailedOutput(ByVal TransTime As Single) As Boolean
        Return TransTime >= 0
    End Function

    'Sets the slider to the output steps of the run, at OutputStep
    Friend Sub SetupSlider(ByVal OutputStep As Integer)
        Dim Frequency As Integer = Math.Max(1, TransientControl.Frequency)
        SLD_TransientGrid.Minimum = 0
        SLD_TransientGrid.Maximum = Math.Max(0, TransientControl.TotalTimeSteps \ Frequency)
        SLD_TimeStep.Maximum = SLD_TransientGrid.Maximum
        SLD_TransientGrid.Value = Math.Min(Math.Max(0, OutputStep), SLD_TransientGrid.Maximum)
        CurrentStep = SLD_TransientGrid.Value
        PIC_TimeStep.Visible = True
    End Sub

    'Shows the transient pipe table at the slider's time
    Friend Sub SLD_TransientGrid_Scroll(sender As Object, e As EventArgs) Handles SLD_TransientGrid.Scroll
        CurrentStep = SLD_TransientGrid.Value
        pnlPipeTimeSlider.Text = CurrentTimeText(CurrentStep, True)
        DispPipeTransientResults_Impulse(False)
    End Sub

    Private Sub BTN_TransientGrid_Click(sender As Object, e As EventArgs) Handles BTN_TransientGrid_BackOne.Click, BTN_TransientGrid_ForwardOne.Click, BTN_TransientGrid_ToBeginning.Click, BTN_TransientGrid_ToEnd.Click
        SLD_TransientGrid.Value = StepTo(SLD_TransientGrid, sender Is BTN_TransientGrid_BackOne, sender Is BTN_TransientGrid_ForwardOne, sender Is BTN_TransientGrid_ToBeginning)
        SLD_TransientGrid_Scroll(SLD_TransientGrid, EventArgs.Empty)
    End Sub

    Private Sub BTN_TimeStep_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_BackOne.Click, BTN_TimeStep_ForwardOne.Click, BTN_TimeStep_ToBeginning.Click, BTN_TimeStep_ToEnd.Click
        SLD_TimeStep.Value = StepTo(SLD_TimeStep, sender Is BTN_TimeStep_BackOne, sender Is BTN_TimeStep_ForwardOne, sender Is BTN_TimeStep_ToBeginning)
    End Sub

    Private Sub SLD_TimeStep_ValueChanged(sender As Object, e As EventArgs) Handles SLD_TimeStep.ValueChanged
        LBL_TimeStep.Text = CurrentTimeText(SLD_TimeStep.Value, True)
    End Sub

    'The slider position one step back or on, or at the start or the end
    Private Shared Function StepTo(ByVal Slider As TrackBar, ByVal Back As Boolean, ByVal Forward As Boolean, ByVal ToBeginning As Boolean) As Integer
        If Back Then Return Math.Max(Slider.Minimum, Slider.Value - 1)
        If Forward Then Return Math.Min(Slider.Maximum, Slider.Value + 1)
        Return If(ToBeginning, Slider.Minimum, Slider.Maximum)
    End Function
#End Region

    'A double-click on a column heading of the pipe, junction or summary table opens Change Units for that column
    Private Sub GRD_Output_DoubleClick(sender As Object, e As EventArgs) Handles GRD_PipeOutput.DoubleClick
        Dim Grid As AFTGrid = DirectCast(sender, AFTGrid)
        Dim IsPipe As Boolean = Grid Is GRD_PipeOutput
        Dim Summary As summarygridEnum = GRDLST_Summary.IndexOf(TryCast(Grid, SummaryGrid))
        Dim Order() As OutputDisplayStruct = If(IsPipe, OutputData.DisplayOrderPipe, OutputData.DisplayOrderJct)
        Dim Params() As OutputParameter = If(IsPipe, PipeOutputParams, JctOutputParams)
        Dim NumUsed As Integer = If(IsPipe, OutputData.NumPipeParamsUsed, OutputData.NumJctParamsUsed)
        Dim FirstCol As Integer = 1
        'The pump and valve summaries are the summary tables the output fills; the pump's parameters follow its Results Diagram column
        Select Case Summary
            Case summarygridEnum.summarygridPump : Order = OutputData.DisplayOrderPumpSum : Params = PumpSumOutputParams : NumUsed = OutputData.NumPumpSumParamsUsed : FirstCol += OutputData.ShowResultsDiagCol
            Case summarygridEnum.summarygridValve : Order = OutputData.DisplayOrderValveSum : Params = ValveSumOutputParams : NumUsed = OutputData.NumValveSumParamsUsed
            Case Is >= 0 : Return
        End Select
        If Grid.MouseDownRow <> 0 OrElse Grid.MouseDownCol < FirstCol Then Return
        For I As Integer = 1 To NumUsed
            If Order(I).GridColumn + FirstCol - 1 <> Grid.MouseDownCol Then Continue For
            Using Form As New ChangeUnits_Form With {.ObjType = If(Summary > 0, objtypesEnum.objtypeSummaryTables, If(IsPipe, 2, 1)), .SummaryGridIndex = Summary, .OutputParameter = Order(I).ParamID, .DisplayOrderIndex = I, .ChangeColumn = Grid.MouseDownCol, .UsesUnits = Params(Order(I).ParamID).UsesUnits}
                Form.ShowDialog(Me)
            End Using
            Return
        Next
    End Sub

    'Shows or hides the help line above the tables
    Friend Sub ShowLabelDirections(ByVal Show As Boolean)
        LBL_Directions.Visible = Show
    End Sub

    'Zooms the tables' text (percent)
    Friend Sub tb_ZoomGlobalTrack_ValueChanged(sender As Object, e As EventArgs)
        Dim Size As Single = Me.Font.Size * CSng(Val(tb_ZoomGlobalTrack.EditValue)) / 100
        If Size <= 0 Then Return
        For Each Grid As AFTGrid In New AFTGrid() {GRD_PipeOutput, GRD_TransientPipeOutput, GRD_TransientPipeMaxMin, GRD_JunctionLoss}.Concat(GRDLST_JunctionOutput)
            Grid.Font = New Font(Grid.Font.FontFamily, Size)
        Next
    End Sub

    Private Sub Output_Form_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        FORMMDI.ActiveContentChanged(Me)
        'The headings of the steady tables take their lines (the transient tables size theirs)
        For Each Grid As AFTGrid In New AFTGrid() {GRD_PipeOutput}.Concat(GRDLST_JunctionOutput).Concat(GRDLST_Summary)
            If Grid.Rows > 0 Then Grid.AutoSizeRow(0)
        Next
    End Sub

    Private Sub Output_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'A primary window is hidden, not closed, until the program ends
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Hide()
    End Sub

End Class

Imports System.ComponentModel
Imports DevExpress.XtraBars

' The main window's state and commands: the analysis type and module access, the checklist, the
' primary windows and their switching, the side panel's controls, the save timers, and the menu
' and tool bar commands.
Partial Class MDIMain

#Region "Analysis and module state"
    Friend AnalysisType As analysisTypeEnum = analysisTypeEnum.analysisTypeSteady
    Friend costcalcMode As costcalcmodeEnum
    Friend APS_ANS_SizingMode As aps_ans_sizingmodeEnum = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNone
    Friend AnalysisSetup_PreviousSection As AnalysisSetup.Section
    'Modules: without a licence none is available; the module's own code sets these when it is
    Friend pfaAccess As pfaAccessEnum = pfaAccessEnum.pfaAccessUnavailable
    Friend gscAccess As gscAccessEnum = gscAccessEnum.gscAccessIgnore
    Friend SlurryModulesAccess As slurrymodulesAccessEnum = slurrymodulesAccessEnum.slurrymodulesUnavailable
    Friend PrimaryWindowActive As PrimaryWindowEnum = PrimaryWindowEnum.WORKSPACE_WINDOW
    Friend MenuIndex As Integer
#End Region

#Region "Side panel, docking and helpers"
    Friend DockLayer As DockLayer
    Friend WithEvents WorkspaceLayers As New WorkspaceLayers_UC With {.Dock = DockStyle.Fill}
    Friend WithEvents GraphList As New GraphList_UC With {.Dock = DockStyle.Fill}
    Friend WithEvents ScenarioMgrControl1 As New ScenarioMgrControl With {.Dock = DockStyle.Fill}
    Friend WithEvents Renumberer As New Renumber_UC With {.Dock = DockStyle.Fill}
    Friend WithEvents PulsationMgrControl1 As New PFAPanel_UC With {.Dock = DockStyle.Fill}
#End Region

    Private Sub MDIMain_LoadWindows(sender As Object, e As EventArgs) Handles MyBase.Load
        StartProgram()
        PulsationMgrControl1.Visible = False
        FORMMenus = Me
        FORMMDIControls = New MDIControls With {.Dock = DockStyle.Fill}
        DockLayer = New DockLayer(Me)
        DockLayer.DockPanel1.Controls.Add(FORMMDIControls)
        FORMMDIControls.tbLayers.Controls.Add(WorkspaceLayers)
        FORMMDIControls.tbScenario.Controls.Add(ScenarioMgrControl1)
        FORMMDIControls.MdiControlsGraph1.TabTop.Controls.Add(GraphList)
        FORMMDIControls.tbProperties.Controls.Add(Renumberer)
        'The primary windows
        FORMWorkspace = New Workspace_Form
        FORMInput = New ModelData_Form
        FORMOutput = New Output_Form
        FORMVisual = New VisualReport_Form
        FormGraphTabber = New GraphTabber_Form
        FORMGraph = FormGraphTabber.GraphMain
        FORMGraphData = New GraphData_Form
        FORMGraphData.Init()
        For Each Window As Form In New Form() {FORMWorkspace, FORMInput, FORMOutput, FORMVisual, FormGraphTabber}
            Window.MdiParent = Me
        Next
        TIM_AutoSave.Interval = 60000
        StartPreferences()
        BuildCommandMenus()
        If DemoType = DT_NO_DEMO Then SetupDemo()
    End Sub

    'The Workspace is the first window shown (once the menus are built)
    Private Sub MDIMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        SetActiveForm(FORMWorkspace)
    End Sub

#Region "Primary windows"
    'Shows a primary window and makes it the active one
    Friend Sub SetActiveForm(ByVal Window As Form)
        If Window Is Nothing Then Return
        If Not Window.IsMdiChild AndAlso Window IsNot Me Then Window.MdiParent = Me
        Window.Show()
        Window.WindowState = FormWindowState.Maximized
        Window.Activate()
        ActiveContentChanged(Window)
    End Sub

    'Makes the menus and tool bars those of the primary window that became active
    Friend Sub ActiveContentChanged(ByVal Window As Form)
        Dim Primary As PrimaryWindowEnum
        If Window Is FORMWorkspace Then
            Primary = PrimaryWindowEnum.WORKSPACE_WINDOW
        ElseIf Window Is FORMInput Then
            Primary = PrimaryWindowEnum.MODEL_DATA_WINDOW
        ElseIf Window Is FORMOutput Then
            Primary = PrimaryWindowEnum.OUTPUT_WINDOW
        ElseIf Window Is FormGraphTabber Then
            Primary = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        ElseIf Window Is FORMVisual Then
            Primary = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        Else
            Return
        End If
        PrimaryWindowActive = Primary
        If Primary = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW Then LoadGraphFromWorkspaceLinks()
        ChangeMenus(Primary)
    End Sub

    Private Sub MDIMain_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        If ActiveMdiChild IsNot Nothing Then ActiveContentChanged(ActiveMdiChild)
    End Sub

    'Shows or hides the Visual Report window as the preferences say
    Friend Sub ShowHideVisualReportWindow()
        If ComponentData.GeneralPref.ShowVisualReportWindow Then
            SetActiveForm(FORMVisual)
        Else
            FORMVisual.Hide()
            If PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then SetActiveForm(FORMWorkspace)
        End If
        tb_Window_VisualReport.Visible = ComponentData.GeneralPref.ShowVisualReportWindow
    End Sub

    'Closes the helper windows (quick graph, overview) that belong to the active window; the graph data
    'window that generates a graph stays open for the next one (GenerateNewGraph closes it only when it
    'was shown modally, and shows a failed graph's error in it)
    Friend Sub DeactivateHelperForms(ByVal Activate As Boolean)
        For Each Owned As Form In Me.OwnedForms
            If Not Activate AndAlso Owned IsNot FORMGraphData Then Owned.Hide()
        Next
    End Sub

    'Enables or disables the whole program (while a model opens)
    Friend Sub SetAppEnabled(ByVal Enable As Boolean)
        Me.Enabled = Enable
        FORMMDIControls.Enabled = Enable
        Cursor.Current = If(Enable, Cursors.Default, Cursors.WaitCursor)
    End Sub
#End Region

#Region "Status bar and alerts"
    'Shows the selected workspace object, or the workspace mode, on the status bar
    Friend Sub UpdateStatusBarObjectInfo(ByVal Hovering As Boolean)
        If FORMWorkspace Is Nothing Then Return
        Dim Selection = FORMWorkspace.DiagramWS.Selection
        Dim Obj As Object = WorkspaceModelObject(Selection.Primary)
        UpdatePropertiesPanel(If(Selection.Count = 1, Obj, Nothing))
        If Selection.Count = 1 AndAlso WorkspaceObjectName(Obj) <> "" Then
            displayStatus(WorkspaceObjectName(Obj))
        ElseIf Selection.Count > 1 Then
            displayStatus(ToSTR(Selection.Count) & " objects selected")
        Else
            displayStatus("")
        End If
    End Sub

    'Shows the design alerts and warnings of the last run in the Output window
    Friend Sub DisplayAlerts()
        FORMOutput.loadWarningMessages()
        FORMOutput.loadDesingAlertMessages()
    End Sub

    'The design alert button of the Workspace and Visual Report windows opens the alerts in Output
    Friend Sub BTN_AlertText_Click(sender As Object, e As EventArgs)
        SetActiveForm(FORMOutput)
        DisplayAlerts()
    End Sub
#End Region

#Region "Checklist"
    'The analysis checklist marks (ChecklistEnum); the old names reach the same marks
    'Items the Analysis Setup does not require keep their state, so they start complete; the
    'pipes and junctions item starts open until the Analysis Setup finds them defined. Each new
    'model starts with these marks (LoadModelDefaults)
    Private ReadOnly NewModelCheckListMarks() As Boolean = {True, True, True, False, True, True, True, True, True, True, True, True, True}
    Private ReadOnly CheckListMarks() As Boolean = CType(NewModelCheckListMarks.Clone, Boolean())
    Friend ModelReady As Boolean

    Default Friend Property Item(ByVal Index As Integer) As Boolean
        Get
            Return CheckListMarks(Index)
        End Get
        Set(ByVal value As Boolean)
            CheckListMarks(Index) = value
        End Set
    End Property
    Friend Property Checklist(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property ChecklistComplete(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property ISChecklist(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property Checked(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property CheckListFlag(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property CS_SectionMasterArray(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property NodeFlag(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property
    Friend Property AnalysisResultsAvailable(ByVal Index As Integer) As Boolean
        Get
            Return Me(Index)
        End Get
        Set(ByVal value As Boolean)
            Me(Index) = value
        End Set
    End Property

    'The model is ready to run when it has pipes and the checklist items that the Analysis Setup
    'keeps (DataComplete.UpdateChecklistStatus: the ChecklistEnum items) are complete
    Friend Sub UpdateCheckList()
        ModelReady = MaxPipeIndex > 0
        For Each Index As Integer In [Enum].GetValues(GetType(ChecklistEnum))
            If Not CheckListMarks(Index) Then ModelReady = False
        Next
        tb_Common_Run.Enabled = ModelReady
    End Sub
#End Region

#Region "Save timers"
    Friend WithEvents TIM_AutoSave As New Timer
    Private WithEvents TIM_Recovery As New Timer With {.Interval = 300000}
    Friend WithEvents AutoSave_BackgroundWorker As New BackgroundWorker
    Friend AutoSaveThreadInProgress, RecoveryFileUpdateInProgress As Boolean

    Private Sub TIM_AutoSave_Tick(sender As Object, e As EventArgs) Handles TIM_AutoSave.Tick
        AutoSaveObj.Increment()
    End Sub

    Private Sub AutoSave_BackgroundWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles AutoSave_BackgroundWorker.DoWork
        SaveBuildFile(0, 0, True, False, True, Nothing)
    End Sub

    Private Sub AutoSave_BackgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles AutoSave_BackgroundWorker.RunWorkerCompleted
        AutoSaveThreadInProgress = False
        AutoSaveObj.AutoSaveStarted = False
        displayStatus("")
    End Sub

    Private Sub TIM_Recovery_Tick(sender As Object, e As EventArgs) Handles TIM_Recovery.Tick
        If AutoSaveThreadInProgress Then Return
        RecoveryFileUpdateInProgress = True
        CreateOrUpdateRecoveryFile()
        RecoveryFileUpdateInProgress = False
    End Sub

    Friend Sub StartRecoveryFileTimer()
        TIM_Recovery.Enabled = True
    End Sub
    Friend Sub StopRecoveryFileTimer()
        TIM_Recovery.Enabled = False
    End Sub
    Friend Sub StartThreadedSaveTimers()
        StartRecoveryFileTimer()
        AutoSaveObj.StartAutoSave()
    End Sub
    Friend Sub StopThreadedSaveTimers()
        StopRecoveryFileTimer()
        AutoSaveObj.StopAutoSave()
    End Sub
#End Region

#Region "Window style preferences"
    'The primary windows as tabs (0) or as separate windows (1)
    Private MDITabStyle As Integer

    Friend Sub ReadMDIStyle(ByRef ErrorCount As Integer, ByRef LastLine As String)
        Dim LineNum As Integer, InputVar As String = ""
        GetInputLine("MDITabStyle", LineNum, InputVar, LastLine)
        If LineNum > 0 Then MDITabStyle = CInteger(InputVar, False) Else ErrorCount += 1
    End Sub
    Friend Sub WriteMDIStyle(ByVal sw As IO.StreamWriter)
        sw.WriteLine("MDITabStyle= " & ToSTR(MDITabStyle))
    End Sub
    Friend Sub SetMDIStyleDefaults()
        MDITabStyle = 0
        SetStyles()
    End Sub
    Friend Sub SetStyles()
        For Each Window As Form In MdiChildren
            Window.WindowState = If(MDITabStyle = 0, FormWindowState.Maximized, FormWindowState.Normal)
        Next
    End Sub
#End Region

#Region "Menu and language"
    'Puts the menu captions into the output language
    Friend Sub UpdateMenuTextAndLanguage(ByVal MenusOnly As Boolean)
        For Each Item As BarItem In BarManagerItems()
            'The recent files' items show their files (Update_LastFileOnMenus), not menu words
            If Item.Name.StartsWith("tb_File_Previous") Then Continue For
            Dim English = TryCast(Item.Tag, String)
            If English Is Nothing Then English = Item.Caption : Item.Tag = English
            Item.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, English)
        Next
    End Sub

    Private Function BarManagerItems() As List(Of BarItem)
        Dim Items As New List(Of BarItem)
        For Each Menu As BarItemLink In ts_Main.ItemLinks
            Items.Add(Menu.Item)
            Dim SubMenu = TryCast(Menu.Item, AFTBarSubItem)
            If SubMenu IsNot Nothing Then Items.AddRange(SubMenu.CommandLinks.Select(Function(l) l.Item))
        Next
        Return Items
    End Function

    'The developer tool bar lists (only with the developer file present)
    Friend Sub SetupAllToolbarCombos()
        ts_Developer.Visible = True
    End Sub
#End Region

#Region "Commands"
    'Zooms a diagram: "Fit", a percentage ("100", "75" ...), or one step in (1) or out (-1)
    Friend Sub DoZoom(ByVal Zoom As Object, ByVal View As AFTDiagram)
        Dim Text As String = CStr(Zoom)
        If Text = "Fit" Then
            Dim Bounds As RectangleF = View.Document.Bounds
            If Bounds.Width > 0 AndAlso Bounds.Height > 0 Then
                View.DocScale = CSng(Math.Min(View.Width / (Bounds.Width + 40), View.Height / (Bounds.Height + 40)))
                View.DocPosition = New PointF(Bounds.X - 20, Bounds.Y - 20)
            Else
                View.DocScale = 1
            End If
        ElseIf Text = "1" Then
            View.DocScale = View.DocScale * 1.25F
        ElseIf Text = "-1" Then
            View.DocScale = View.DocScale / 1.25F
        ElseIf Val(Text) > 0 Then
            View.DocScale = CSng(Val(Text) / 100)
        End If
        TB_ZOOMWS.Text = CInt(View.DocScale * 100) & "%"
    End Sub

    'A new, untitled model: the clearing that Open does before it reads, then the model's defaults
    Friend Sub MNU_FileNew()
        Workspace_Layers_Module.CanShowLayersImportFlyout = False
        WorkspaceLayers.HideImportInfoFlyout()
        ClearModelObjects()
        'A new model has only its base scenario, steady, and no Excel export items or graph list, as at the start
        ScenarioMgr = New ScenarioManager
        AnalysisType = analysisTypeEnum.analysisTypeSteady
        CurrentGraphGroups.Clear()
        CurrentGraphSets.Clear()
        Graph_Cls.FillGraphList()
        ExcelExportMgr.ClearAllExportItems()
        ScenarioMgr.ActiveScenario.InitializeParentDBConnects()
        ClearOutputWindows(False, False, False, False, False)
        OutputData.IsThereOutput = 0
        InitializeProjectObjects()
        'The preferences that clearing emptied come from the preference file, as at the start
        Read_INI_File(0)
        ProjectName = "Untitled"
        ProjectPathName = ""
        ClearModelStatus(True)
        If FORMWorkspace IsNot Nothing Then FORMWorkspace.DiagramWS.Document.Clear()
        LoadModelDefaults()
        'Select Graph Data lets go of the last model's graph data, as its list is emptied
        FORMGraphData.ReLoad()
        FORMGraphData.ReInit(True)
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
        Me.Text = My.Application.Info.Title & " - " & ProjectName
        ScenarioMgrControl1.initialize()
    End Sub

    Friend Sub MNU_FileSave()
        Dim Cancelled As Boolean
        SaveProjectDialog(Cancelled)
    End Sub

    'Deletes the selected workspace objects
    Friend Sub MNU_EditDelete()
        FORMWorkspace.tb_P_Delete_Click(Me, EventArgs.Empty)
        UpdateEditMenus()
    End Sub

    'Copies the selected workspace objects and places the copies beside them
    Friend Sub MNU_EditDuplicate()
        MNU_EditCopyObjects()
        MNU_EditPaste()
    End Sub

    'Copies the active window's picture to the clipboard
    Friend Sub MNU_EditCopyGraphics()
        Dim Window As Form = If(ActiveMdiChild, Me)
        Using Picture As New Bitmap(Window.Width, Window.Height)
            Window.DrawToBitmap(Picture, New Rectangle(Point.Empty, Window.Size))
            Clipboard.SetImage(Picture)
        End Using
    End Sub

    'Opens or closes the renumbering panel
    Friend Sub MNU_EditRenumberWizard()
        Renumberer.Visible = Not Renumberer.Visible
        If Renumberer.Visible Then FORMMDIControls.tabTop.SelectedTabPage = FORMMDIControls.tbProperties
        'The Workspace is renumbered through its overview pane, clicked object by object
        FORMWorkspace.DiagramRenumber.Observed = FORMWorkspace.DiagramWS
        FORMWorkspace.DiagramRenumber.Visible = Renumberer.Visible
        FORMWorkspace.DiagramRenumber.BringToFront()
        FORMWorkspace.WorkspaceMode = If(Renumberer.Visible, workspaceModeEnum.workspaceModeRenumberWizard, workspaceModeEnum.workspaceModeNone)
    End Sub

    'Turns the highlighting of required input on or off
    Friend Sub MNU_OptionsHighlight(ByVal Toggle As Boolean)
        If Toggle Then ComponentData.ParameterData.Highlight = Not ComponentData.ParameterData.Highlight
        tb_Options_Highlight.Checked = ComponentData.ParameterData.Highlight
    End Sub

    'Runs the extended model check (with the results shown unless Silent)
    Friend Sub MNU_ViewExtended(ByVal Show As Boolean)
        tb_View_ExtendedModelCheck.Checked = Show
    End Sub

    Private Sub tb_File_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_New.ItemClick
        If SaveChangesFirst() Then MNU_FileNew()
    End Sub
    Private Sub tb_File_Open_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Open.ItemClick
        OpenProjectDialog()
    End Sub
    Private Sub tb_File_Save_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Save.ItemClick
        MNU_FileSave()
    End Sub
    Private Sub tb_File_SaveAs_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_SaveAs.ItemClick
        Dim Cancelled As Boolean
        SaveProjectAsDialog(Cancelled)
    End Sub
    Private Sub tb_File_Exit_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_Exit.ItemClick
        Me.Close()
    End Sub
    Private Sub tb_Edit_Delete_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_Delete.ItemClick
        MNU_EditDelete()
    End Sub
    Private Sub tb_Edit_Duplicate_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_Duplicate.ItemClick
        If Not ViewerVersion Then FORMWorkspace.tb_P_Duplicate_Click(Me, EventArgs.Empty)
    End Sub
    Private Sub tb_Edit_Copy_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_Copy.ItemClick
        MNU_EditCopyGraphics()
    End Sub
    Private Sub tb_Common_Run_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Common_Run.ItemClick
        StartSolver()
    End Sub
    Private Sub tb_Common_ScenarioManager_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Common_ScenarioManager.ItemClick
        FORMMDIControls.tabBottom.SelectedTabPage = FORMMDIControls.tbScenario
        Using Manager As New ScenarioMgr_Form
            Manager.ShowDialog(Me)
        End Using
    End Sub
    Private Sub tb_Options_Highlight_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Options_Highlight.ItemClick
        MNU_OptionsHighlight(True)
    End Sub
    Private Sub tb_View_ShowObjectStatus_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_View_ShowObjectStatus.ItemClick
        tb_View_ShowObjectStatus.Pressed = Not tb_View_ShowObjectStatus.Pressed
        Workspace_Mod.UpdateWorkspaceLabels(0)
    End Sub
    Private Sub tb_View_Zoom_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_View_ZoomNormal.ItemClick, tb_View_ZoomFit.ItemClick, tb_View_Zoom75.ItemClick, tb_View_Zoom50.ItemClick, tb_View_Zoom25.ItemClick
        Dim Zoom = CStr(If(e.Item Is tb_View_ZoomFit, "Fit", If(e.Item Is tb_View_Zoom75, "75", If(e.Item Is tb_View_Zoom50, "50", If(e.Item Is tb_View_Zoom25, "25", "100")))))
        DoZoom(Zoom, If(PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW, FORMVisual.DiagramVR, FORMWorkspace.DiagramWS))
    End Sub
    Private Sub tb_Window_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Window_Workspace.ItemClick, tb_Window_ModelData.ItemClick, tb_Window_Output.ItemClick, tb_Window_GraphResults.ItemClick, tb_Window_VisualReport.ItemClick
        If e.Item Is tb_Window_Workspace Then
            SetActiveForm(FORMWorkspace)
        ElseIf e.Item Is tb_Window_ModelData Then
            ModelData_Mod.FormInputFillData()
            SetActiveForm(FORMInput)
        ElseIf e.Item Is tb_Window_Output Then
            SetActiveForm(FORMOutput)
        ElseIf e.Item Is tb_Window_GraphResults Then
            SetActiveForm(FormGraphTabber)
        Else
            SetActiveForm(FORMVisual)
        End If
    End Sub
    Private Sub tb_WhatsNew_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_WhatsNew.ItemClick
        Help.ShowHelp(Me, Application_Help.HelpNamespace)
    End Sub
#End Region

End Class

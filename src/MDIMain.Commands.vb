' Each command here passes its click on to a primary window (FORMWorkspace, FORMVisual,
' FORMGraphData) or to a routine of the main window, and keeps little state of its own. The align
' popup and the four items declared here reach the menus only through BuildCommandMenus. That
' routine must run once, after the bar items exist; a second call would add every link and align
' set again. The custom zoom drop-down is built on its first use and reused after that. The two
' grid checks start from the Workspace preferences and are set from them on each toggle.
Imports DevExpress.XtraBars

' The main window's commands that open the primary windows' own routines and windows: the graph,
' zoom, align, specification and solution control commands, the Workspace and Visual Report tool
' bars (pointer, pan, magnifier), and the Help menu's ordering and About.
Partial Class MDIMain

    ''' <summary>
    ''' These four items are not on any bar by themselves; each one appears only through the
    ''' CommandLinks entry that BuildCommandMenus adds for it.
    ''' </summary>
    Friend WithEvents tb_Help_About As New AFTBarButtonItem With {.Name = "tb_Help_About", .Caption = "&About..."}
    Friend WithEvents tb_View_SelectAll As New AFTBarButtonItem With {.Name = "tb_View_SelectAll", .Caption = "Select &All"}
    Friend WithEvents tb_Arrange_ShowGrid As New AFTBarButtonItem With {.Name = "tb_Arrange_ShowGrid", .Caption = "Show &Grid"}
    Friend WithEvents tb_Arrange_SnapToGrid As New AFTBarButtonItem With {.Name = "tb_Arrange_SnapToGrid", .Caption = "&Snap to Grid"}
    'The three align sets of the Workspace (all objects, junctions, pipes), shown by Align
    Private ReadOnly AlignMenu As New PopupMenu
    'The custom zoom panel of the Workspace, dropped under the pointer
    Private ZoomCustomDrop As ToolStripDropDown

    'The entries of the sub menus and the align sets (called once the menus are built)
    Private Sub BuildCommandMenus()
        tb_File_LoadBackground.CommandLinks.Add(tb_File_LoadBackgroundPicture)
        ts_View_Select.CommandLinks.Add(tb_View_SelectAll)
        ts_sm_Renumber.CommandLinks.Add(tb_Edit_RenumberWizard)
        tb_Arrange_SnaptoGridMenu.CommandLinks.Add(tb_Arrange_ShowGrid)
        tb_Arrange_SnaptoGridMenu.CommandLinks.Add(tb_Arrange_SnapToGrid)
        ts_Help.CommandLinks.Add(tb_Help_About)
        ' The same popup is also shown at the cursor by TB_ALIGN_ItemClick, so the button's drop
        ' arrow and its click open one menu.
        TB_ALIGN.DropDownControl = AlignMenu
        With FORMWorkspace
            ' Each tuple pairs a caption with six FORMWorkspace handlers, and their order must
            ' match Sides below: for Junctions, Side 3 gives the caption Top and the handler
            ' JAlignTop.
            For Each AlignSet In {Tuple.Create("All Objects", New EventHandler() {AddressOf .AllAlignLeft, AddressOf .AllAlignRight, AddressOf .AllAlignCenter, AddressOf .AllAlignTop, AddressOf .AllAlignBottom, AddressOf .AllAlignmiddle}),
                                  Tuple.Create("Junctions", New EventHandler() {AddressOf .JAlignLeft, AddressOf .JAlignRight, AddressOf .JAlignCenter, AddressOf .JAlignTop, AddressOf .JAlignBottom, AddressOf .JAlignmiddle}),
                                  Tuple.Create("Pipes", New EventHandler() {AddressOf .PAlignLeft, AddressOf .PAlignRight, AddressOf .PAlignCenter, AddressOf .PAlignTop, AddressOf .PAlignBottom, AddressOf .PAlignmiddle})}
                Dim SubMenu As New AFTBarSubItem With {.Caption = AlignSet.Item1}
                Dim Sides() As String = {"Left", "Right", "Center", "Top", "Bottom", "Middle"}
                For Side As Integer = 0 To 5
                    Dim Item As New AFTBarButtonItem With {.Caption = Sides(Side)}
                    ' The handler is copied into a local inside the loop, so each lambda keeps its
                    ' own delegate and passes on the click's sender and arguments.
                    Dim Align As EventHandler = AlignSet.Item2(Side)
                    AddHandler Item.ItemClick, Sub(s, a) Align(s, a)
                    SubMenu.CommandLinks.Add(Item)
                Next
                AlignMenu.LinksPersistInfo.Add(New LinkPersistInfo(SubMenu))
            Next
        End With
        ' SnapToGrid is an integer flag where any nonzero value counts as on, while ShowGrid is a
        ' Boolean; both checks are only set here and by their toggles.
        tb_Arrange_SnapToGrid.Checked = ComponentData.WorkspacePref.SnapToGrid <> 0
        tb_Arrange_ShowGrid.Checked = ComponentData.WorkspacePref.ShowGrid
    End Sub

    'The graph-from-workspace sub menus list the parameters the Graph Results window can graph
    Private Sub LoadGraphFromWorkspaceLinks()
        ' The three sub menus are emptied first so that a reload does not stack a second copy of
        ' each parameter link; each Load routine then fills its own menu.
        For Each SubMenu As AFTBarSubItem In {tb_gr_GFWProfile, tb_gr_GFWTransientPipe, tb_gr_GFWTransientJunction}
            SubMenu.LinksPersistInfo.Clear()
        Next
        LoadGraphProfileLinks()
        LoadGraphTransientPipeLinks()
        LoadGraphTransientJunctionLinks()
    End Sub

    Private Sub TB_ALIGN_ItemClick(sender As Object, e As ItemClickEventArgs) Handles TB_ALIGN.ItemClick
        AlignMenu.ShowPopup(Cursor.Position)
    End Sub

    Private Sub tb_File_savegraphas_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_File_savegraphas.ItemClick
        SaveGraphDialog()
    End Sub

    Private Sub tb_View_SelectGraphData_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_View_SelectGraphData.ItemClick
        ' The window reloads and reinitialises before it is shown, so it opens on current data; it
        ' is modeless and owned by the main window.
        FORMGraphData.ReLoad()
        FORMGraphData.ReInit()
        FORMGraphData.Show(Me)
    End Sub

    'Clear empties the Workspace for a new model
    Private Sub tb_Edit_clear_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Edit_clear.ItemClick
        ' SaveChangesFirst returns False when the user cancels or a save is canceled, and the
        ' Workspace is then left as it is.
        If SaveChangesFirst() Then FORMWorkspace.ClearWorkspaceToolStripMenuItem_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub tb_View_SelectAll_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_View_SelectAll.ItemClick
        FORMWorkspace.SelectAll()
        UpdateEditMenus()
    End Sub

    'Zoom Custom (and the zoom box of the Workspace bar) drops the Workspace's zoom panel: its
    'slider zooms as it moves, its box zooms to the percentage typed on Enter
    Private Sub tb_View_ZoomCustom_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_View_ZoomCustom.ItemClick, TB_ZOOMWS.ItemClick
        ' The drop-down and its two KeyDown handlers are made on the first use only, because
        ' attaching them on every click would run TextBox1_Keydown once per click for each key
        ' press.
        If ZoomCustomDrop Is Nothing Then
            ZoomCustomDrop = New ToolStripDropDown
            FORMWorkspace.PanelZoomCustom.Visible = True
            ZoomCustomDrop.Items.Add(New ToolStripControlHost(FORMWorkspace.PanelZoomCustom))
            AddHandler FORMWorkspace.txtZoom.KeyDown, AddressOf FORMWorkspace.TextBox1_Keydown
            ' This handler is attached after TextBox1_Keydown and runs after it, so Enter applies
            ' the typed zoom before the panel closes.
            AddHandler FORMWorkspace.txtZoom.KeyDown, Sub(s, k) If k.KeyCode = Keys.Enter Then ZoomCustomDrop.Close()
        End If
        ' The slider takes the current scale as a percentage clamped to its own range, so a scale
        ' outside it sets the nearest end; for example, a DocScale of 1.234 gives 123.
        FORMWorkspace.tbZoom.Value = Math.Max(FORMWorkspace.tbZoom.Minimum, Math.Min(FORMWorkspace.tbZoom.Maximum, CInt(FORMWorkspace.DiagramWS.DocScale * 100)))
        FORMWorkspace.tbZoom.Visible = True
        ZoomCustomDrop.Show(Cursor.Position)
        FORMWorkspace.txtZoom.Focus()
    End Sub

    Private Sub tb_Arrange_ShowGrid_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Arrange_ShowGrid.ItemClick
        ' The new check comes from the negated preference rather than from the item's own state,
        ' so the item stays in step with WorkspacePref, and SetShowGrid receives that state.
        tb_Arrange_ShowGrid.Checked = Not ComponentData.WorkspacePref.ShowGrid
        SetShowGrid(tb_Arrange_ShowGrid.Checked, True)
    End Sub
    Private Sub tb_Arrange_SnapToGrid_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Arrange_SnapToGrid.ItemClick
        ' Snap toggles between 0 and -1 (True as an integer), and any nonzero value reads as on
        ' and goes to 0.
        SetSnapToState(If(ComponentData.WorkspacePref.SnapToGrid = 0, -1, 0))
    End Sub

    'Opens the specification window of the one selected junction or pipe
    Private Sub TB_OPENSPEC_ItemClick(sender As Object, e As ItemClickEventArgs) Handles TB_OPENSPEC.ItemClick
        ' Only a selection of exactly one junction and no pipes, or one pipe and no junctions,
        ' opens a window; any other selection does nothing. The selection lists are 1-based.
        If SelectedObjs.NumSelectedJcts = 1 AndAlso SelectedObjs.NumSelectedPipes = 0 Then
            FORMWorkspace.WorkspaceJctIndex = SelectedObjs.GetSelectedJct(1)
            FORMWorkspace.OpenSpecWindow(-1, -1, specwinUsageEnum.specwinUsageNormal)
        ElseIf SelectedObjs.NumSelectedPipes = 1 AndAlso SelectedObjs.NumSelectedJcts = 0 Then
            ' A pipe reuses the Workspace's double-click handler with zero coordinates.
            FORMWorkspace.LIN_Pipe_DblClick(0, 0, SelectedObjs.GetSelectedPipe(1))
        End If
    End Sub

#Region "Workspace and Visual Report tool bars"
    Private Sub tsbPoint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tsbPoint.ItemClick
        FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
    End Sub
    Private Sub tsbPan_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tsbPan.ItemClick
        FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModePan)
    End Sub
    Private Sub tb_Workspace_Magnifier_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Magnifier.ItemClick
        FORMWorkspace.MagnifierShowOrHide()
    End Sub
    Private Sub tb_Workspace_Magnifier_EyeSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Magnifier_EyeSizeSmall.ItemClick, tb_Workspace_Magnifier_EyeSizeMedium.ItemClick, tb_Workspace_Magnifier_EyeSizeLarge.ItemClick
        ' The nested If picks Small or Large for their items and Medium for every other item this
        ' handler receives.
        FORMWorkspace.MagnifierSize(If(e.Item Is tb_Workspace_Magnifier_EyeSizeSmall, AFTView_Magnifier_Form.MagnifierSizeEnum.Small,
                                    If(e.Item Is tb_Workspace_Magnifier_EyeSizeLarge, AFTView_Magnifier_Form.MagnifierSizeEnum.Large, AFTView_Magnifier_Form.MagnifierSizeEnum.Medium)))
    End Sub
    Private Sub tb_Workspace_Magnifier_ZoomSize_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Workspace_Magnifier_ZoomSize50.ItemClick, tb_Workspace_Magnifier_ZoomSize100.ItemClick, tb_Workspace_Magnifier_ZoomSize200.ItemClick
        ' In the same way, only the 50 and 200 items are tested, and any other item gets Zoom100.
        FORMWorkspace.MagnifierZoom(If(e.Item Is tb_Workspace_Magnifier_ZoomSize50, AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom50,
                                    If(e.Item Is tb_Workspace_Magnifier_ZoomSize200, AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom200, AFTView_Magnifier_Form.MagnifierZoomEnum.Zoom100)))
    End Sub

    Private Sub tsbPointVR_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tsbPointVR.ItemClick
        FORMVisual.VisualReportMode = visualReportModeEnum.visualreportModeNone
    End Sub
    Private Sub tsbPanVR_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tsbPanVR.ItemClick
        FORMVisual.VisualReportMode = visualReportModeEnum.visualreportModePan
    End Sub
    Private Sub tb_VR_Create_Annotation_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_VR_Create_Annotation.ItemClick
        FORMVisual.VisualReportMode = visualReportModeEnum.visualreportModeAnnotate
    End Sub
    Private Sub tsbMagnifierVR_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tsbMagnifierVR.ItemClick
        FORMVisual.MagnifierShowOrHide()
    End Sub
    Private Sub tb_VR_Copy_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_VR_Copy.ItemClick
        MNU_EditCopyGraphics()
    End Sub
    'The legend shows or hides the colour map legend of the Visual Report
    Private Sub TB_VR_LEGEND_ItemClick(sender As Object, e As ItemClickEventArgs) Handles TB_VR_LEGEND.ItemClick
        ' AndAlso tests for Nothing before Visible is read, so a missing legend falls to the Else
        ' branch and is shown.
        If FORMVisual.PipeAnimationColorMapAnnotation IsNot Nothing AndAlso FORMVisual.PipeAnimationColorMapAnnotation.Visible Then
            FORMVisual.HideColorMapAnnotation()
        Else
            FORMVisual.ShowColorMapAnnotation()
        End If
    End Sub
#End Region

#Region "Side panel and Help"
    Private Sub tb_Help_HowtoOrder_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Help_HowtoOrder.ItemClick
        ShowOrderForm()
    End Sub

    Private Sub tb_Help_About_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_Help_About.ItemClick
        ' Using disposes the About window once its modal dialog closes.
        Using About As New About_Form
            About.ShowDialog(Me)
        End Using
    End Sub
#End Region

End Class

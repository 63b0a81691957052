' Builds the main window's whole command surface: the fields declare one bar manager, five bars,
' three popup menus and every menu and tool bar item with its English caption, and BuildMenus then
' places each item. Items go into their menus through CommandLinks and into the bars and the
' right-click popup through LinksPersistInfo, each in the order of its array. BuildMenus then
' calls BuildLibraryMenus, which appends the library, force and wizard commands after what is
' already there. Only after all bars are filled does it attach the manager to the window and
' register the menu bar and the common tool bar.
Imports DevExpress.XtraBars

' The main window's menus and tool bars (FORMMenus is the main window): the menu bar ts_Main and the
' common tool bar tsb_Common sit on the main window; the Workspace, Visual Report and Graph Results
' tool bars are taken in by those windows (AddToolBar). Which items show in each primary window is
' set by PrimaryWindowTools.
Partial Class MDIMain

    ''' <summary>
    ''' Unattached as created; BuildMenus sets its Form to the main window and adds bars to it only
    ''' between BeginInit and EndInit.
    ''' </summary>
    Friend WithEvents BarManager1 As New BarManager
    ''' <summary>
    ''' The menu bar holds the top-level menus only; BarManagerItems walks this bar's ItemLinks to
    ''' collect the items whose captions the language pass translates.
    ''' </summary>
    Friend WithEvents ts_Main As New Bar With {.BarName = "ts_Main", .Text = "Main"}
    Friend WithEvents tsb_Common As New Bar With {.BarName = "tsb_Common", .Text = "Common"}
    ''' <summary>
    ''' These three bars are filled in BuildMenus like the others but never added to
    ''' BarManager1.Bars there; the existing comment above tells where they go.
    ''' </summary>
    Friend WithEvents tsb_Workspace As New Bar With {.BarName = "tsb_Workspace", .Text = "Workspace"}
    Friend WithEvents tsb_Visual_Report As New Bar With {.BarName = "tsb_Visual_Report", .Text = "Visual Report"}
    Friend WithEvents tsb_Graph_Results As New Bar With {.BarName = "tsb_Graph_Results", .Text = "Graph Results"}
    ''' <summary>
    ''' The Workspace right-click menu; it ends up as Copy, Delete, Duplicate from BuildMenus, then
    ''' Create Force Sets, appended later by BuildLibraryMenus.
    ''' </summary>
    Friend WithEvents ts_Popupsi As New PopupMenu
    ''' <summary>
    ''' Undo and Redo histories; BuildMenus makes these the drop-downs of the Undo and Redo buttons.
    ''' </summary>
    Friend WithEvents ts_Undo As New PopupMenu
    Friend WithEvents ts_Redo As New PopupMenu
    ''' <summary>
    ''' Each Caption here is the English key: on the first language pass UpdateMenuTextAndLanguage
    ''' copies it into Tag and from then on looks the Tag up, so editing a caption changes the
    ''' lookup key.
    ''' </summary>
    Friend WithEvents tb_File_New As New AFTBarButtonItem With {.Name = "tb_File_New", .Caption = "&New"}
    Friend WithEvents tb_File_Open As New AFTBarButtonItem With {.Name = "tb_File_Open", .Caption = "&Open..."}
    Friend WithEvents tb_File_Save As New AFTBarButtonItem With {.Name = "tb_File_Save", .Caption = "&Save"}
    Friend WithEvents tb_File_SaveAs As New AFTBarButtonItem With {.Name = "tb_File_SaveAs", .Caption = "Save &As..."}
    Friend WithEvents tb_File_BatchRun As New AFTBarButtonItem With {.Name = "tb_File_BatchRun", .Caption = "&Batch Run..."}
    Friend WithEvents tb_File_Excel_Import As New AFTBarButtonItem With {.Name = "tb_File_Excel_Import", .Caption = "Excel Import"}
    Friend WithEvents tb_File_Import_EPANET As New AFTBarButtonItem With {.Name = "tb_File_Import_EPANET", .Caption = "Import EPANET Model..."}
    Friend WithEvents tb_File_Import_GIS As New AFTBarButtonItem With {.Name = "tb_File_Import_GIS", .Caption = "Import GIS Shapefiles..."}
    Friend WithEvents tb_File_LoadBackground As New AFTBarSubItem With {.Name = "tb_File_LoadBackground", .Caption = "Load Background"}
    Friend WithEvents tb_File_Print As New AFTBarButtonItem With {.Name = "tb_File_Print", .Caption = "&Print..."}
    Friend WithEvents tb_File_ExportOutput As New AFTBarButtonItem With {.Name = "tb_File_ExportOutput", .Caption = "&Export Output..."}
    Friend WithEvents tb_File_savegraphas As New AFTBarButtonItem With {.Name = "tb_File_savegraphas", .Caption = "Save Graph As..."}
    ''' <summary>
    ''' The four recent-file items keep placeholder captions; the "tb_File_Previous" name prefix is
    ''' what makes the language pass skip them, so renaming one would let its file caption be looked
    ''' up as a menu word.
    ''' </summary>
    Friend WithEvents tb_File_Previous1 As New AFTBarButtonItem With {.Name = "tb_File_Previous1", .Caption = "Previous1"}
    Friend WithEvents tb_File_Previous2 As New AFTBarButtonItem With {.Name = "tb_File_Previous2", .Caption = "Previous2"}
    Friend WithEvents tb_File_Previous3 As New AFTBarButtonItem With {.Name = "tb_File_Previous3", .Caption = "Previous3"}
    Friend WithEvents tb_File_Previous4 As New AFTBarButtonItem With {.Name = "tb_File_Previous4", .Caption = "Previous4"}
    Friend WithEvents tb_File_Exit As New AFTBarButtonItem With {.Name = "tb_File_Exit", .Caption = "E&xit"}
    Friend WithEvents tb_File_LoadBackgroundPicture As New AFTBarButtonItem With {.Name = "tb_File_LoadBackgroundPicture", .Caption = "Load Background Picture"}
    Friend WithEvents tb_Workspace_Undo As New AFTBarButtonItem With {.Name = "tb_Workspace_Undo", .Caption = "&Undo"}
    Friend WithEvents tb_Workspace_Redo As New AFTBarButtonItem With {.Name = "tb_Workspace_Redo", .Caption = "&Redo"}
    Friend WithEvents tb_Edit_Copy As New AFTBarButtonItem With {.Name = "tb_Edit_Copy", .Caption = "Copy"}
    Friend WithEvents tb_Edit_Delete As New AFTBarButtonItem With {.Name = "tb_Edit_Delete", .Caption = "Delete"}
    Friend WithEvents tb_Edit_Duplicate As New AFTBarButtonItem With {.Name = "tb_Edit_Duplicate", .Caption = "Duplicate"}
    Friend WithEvents tb_Edit_clear As New AFTBarButtonItem With {.Name = "tb_Edit_clear", .Caption = "Clear"}
    Friend WithEvents tb_Edit_CreateAnnotation As New AFTBarButtonItem With {.Name = "tb_Edit_CreateAnnotation", .Caption = "Create Annotation"}
    Friend WithEvents tb_Edit_specialconditions As New AFTBarButtonItem With {.Name = "tb_Edit_specialconditions", .Caption = "Specia&l Conditions"}
    Friend WithEvents tb_Edit_GlobalPipeEdit As New AFTBarButtonItem With {.Name = "tb_Edit_GlobalPipeEdit", .Caption = "Global Pipe Edit"}
    Friend WithEvents tb_Edit_GlobalJunctionEdit As New AFTBarButtonItem With {.Name = "tb_Edit_GlobalJunctionEdit", .Caption = "Global Junction Edit"}
    Friend WithEvents ts_sm_Edit_Global_Junction As New AFTBarSubItem With {.Name = "ts_sm_Edit_Global_Junction", .Caption = "Global Junction"}
    Friend WithEvents TB_GLOBAL_EDIT As New AFTBarButtonItem With {.Name = "TB_GLOBAL_EDIT", .Caption = "Global Edit"}
    Friend WithEvents tb_Edit_Groups As New AFTBarButtonItem With {.Name = "tb_Edit_Groups", .Caption = "Groups"}
    Friend WithEvents ts_sm_Edit_Groups As New AFTBarSubItem With {.Name = "ts_sm_Edit_Groups", .Caption = "Groups"}
    Friend WithEvents ts_sm_Edit_Flow_Path As New AFTBarSubItem With {.Name = "ts_sm_Edit_Flow_Path", .Caption = "Flow Path"}
    Friend WithEvents ts_sm_Renumber As New AFTBarSubItem With {.Name = "ts_sm_Renumber", .Caption = "Renumber"}
    Friend WithEvents TB_EDIT_GLOBALJCTCOMMON As New AFTBarButtonItem With {.Name = "TB_EDIT_GLOBALJCTCOMMON", .Caption = "Common Junction Data"}
    Friend WithEvents TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT As New AFTBarButtonItem With {.Name = "TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT", .Caption = "Current Junction Type"}
    Friend WithEvents ts_View_Select As New AFTBarSubItem With {.Name = "ts_View_Select", .Caption = "Select"}
    ''' <summary>
    ''' Its click handler flips Pressed and relabels the Workspace, so the Pressed state is the
    ''' on/off setting for object status labels.
    ''' </summary>
    Friend WithEvents tb_View_ShowObjectStatus As New AFTBarButtonItem With {.Name = "tb_View_ShowObjectStatus", .Caption = "Show Object Status"}
    Friend WithEvents tb_View_Checklist As New AFTBarButtonItem With {.Name = "tb_View_Checklist", .Caption = "Checklist"}
    ''' <summary>
    ''' MNU_ViewExtended sets this item's Checked to the value it is given.
    ''' </summary>
    Friend WithEvents tb_View_ExtendedModelCheck As New AFTBarButtonItem With {.Name = "tb_View_ExtendedModelCheck", .Caption = "Extended Model Check"}
    Friend WithEvents tb_View_Calculator As New AFTBarButtonItem With {.Name = "tb_View_Calculator", .Caption = "Calculator"}
    Friend WithEvents tb_View_ColorDRs As New AFTBarButtonItem With {.Name = "tb_View_ColorDRs", .Caption = "Color DRs"}
    Friend WithEvents tb_View_GenerateDisconnectScenario As New AFTBarButtonItem With {.Name = "tb_View_GenerateDisconnectScenario", .Caption = "Generate Disconnect Scenario"}
    Friend WithEvents tb_View_SelectGraphData As New AFTBarButtonItem With {.Name = "tb_View_SelectGraphData", .Caption = "Select Graph Data"}
    ''' <summary>
    ''' The five zoom items share one click handler, which maps Normal to "100", Fit to "Fit" and
    ''' the others to their percentages before calling DoZoom on the Visual Report diagram or the
    ''' Workspace diagram.
    ''' </summary>
    Friend WithEvents tb_View_ZoomNormal As New AFTBarButtonItem With {.Name = "tb_View_ZoomNormal", .Caption = "Zoom Normal"}
    Friend WithEvents tb_View_ZoomFit As New AFTBarButtonItem With {.Name = "tb_View_ZoomFit", .Caption = "Zoom Fit"}
    Friend WithEvents tb_View_Zoom75 As New AFTBarButtonItem With {.Name = "tb_View_Zoom75", .Caption = "Zoom 75%"}
    Friend WithEvents tb_View_Zoom50 As New AFTBarButtonItem With {.Name = "tb_View_Zoom50", .Caption = "Zoom 50%"}
    Friend WithEvents tb_View_Zoom25 As New AFTBarButtonItem With {.Name = "tb_View_Zoom25", .Caption = "Zoom 25%"}
    Friend WithEvents tb_View_ZoomCustom As New AFTBarButtonItem With {.Name = "tb_View_ZoomCustom", .Caption = "Zoom Custom"}
    Friend WithEvents ts_sm_View_Bookmarks As New AFTBarSubItem With {.Name = "ts_sm_View_Bookmarks", .Caption = "Bookmarks"}
    Friend WithEvents ts_Popup As New AFTBarSubItem With {.Name = "ts_Popup", .Caption = "Popup"}
    Friend WithEvents tb_Options As New AFTBarSubItem With {.Name = "tb_Options", .Caption = "&Options"}
    Friend WithEvents tb_Configure As New AFTBarSubItem With {.Name = "tb_Configure", .Caption = "Configure"}
    Friend WithEvents tb_Output_SuggestPump As New AFTBarButtonItem With {.Name = "tb_Output_SuggestPump", .Caption = "Suggest Pump"}
    Friend WithEvents tb_Output_GenerateOptimizedScenario As New AFTBarButtonItem With {.Name = "tb_Output_GenerateOptimizedScenario", .Caption = "Generate Optimized Scenario"}
    ''' <summary>
    ''' Its Checked state mirrors ComponentData.ParameterData.Highlight; MNU_OptionsHighlight(True)
    ''' flips the setting and then copies it here.
    ''' </summary>
    Friend WithEvents tb_Options_Highlight As New AFTBarButtonItem With {.Name = "tb_Options_Highlight", .Caption = "Highlight"}
    Friend WithEvents tb_Options_OutputLanguage As New AFTBarButtonItem With {.Name = "tb_Options_OutputLanguage", .Caption = "Output Language"}
    Friend WithEvents ts_sm_Options_Language As New AFTBarSubItem With {.Name = "ts_sm_Options_Language", .Caption = "Language"}
    Friend WithEvents tb_Arrange_SnaptoGridMenu As New AFTBarSubItem With {.Name = "tb_Arrange_SnaptoGridMenu", .Caption = "Snap to Grid"}
    Friend WithEvents TB_ALIGN As New AFTBarButtonItem With {.Name = "TB_ALIGN", .Caption = "Align"}
    Friend WithEvents ts_sm_Arrange_Primary_Windows As New AFTBarSubItem With {.Name = "ts_sm_Arrange_Primary_Windows", .Caption = "Primary Windows"}
    Friend WithEvents tb_Analysis_SolutionControl As New AFTBarButtonItem With {.Name = "tb_Analysis_SolutionControl", .Caption = "Solution Control"}
    Friend WithEvents TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT As New AFTBarButtonItem With {.Name = "TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT", .Caption = "Save Window Positions on Exit"}
    Friend WithEvents MNU_ANALYSIS_Pipes As New AFTBarButtonItem With {.Name = "MNU_ANALYSIS_Pipes", .Caption = "Pipes"}
    Friend WithEvents MNU_ANALYSIS_Transients As New AFTBarButtonItem With {.Name = "MNU_ANALYSIS_Transients", .Caption = "Transients"}
    Friend WithEvents MNU_ANALYSIS_ValveTransient As New AFTBarButtonItem With {.Name = "MNU_ANALYSIS_ValveTransient", .Caption = "Valve Transient"}
    Friend WithEvents tb_Analysis_Steady As New AFTBarButtonItem With {.Name = "tb_Analysis_Steady", .Caption = "Steady"}
    Friend WithEvents tb_Analysis_TransientControl As New AFTBarButtonItem With {.Name = "tb_Analysis_TransientControl", .Caption = "Transient Control"}
    Friend WithEvents ts_sm_Analysis_Type As New AFTBarSubItem With {.Name = "ts_sm_Analysis_Type", .Caption = "Type"}
    Friend WithEvents ts_sm_Analysis_GSC As New AFTBarSubItem With {.Name = "ts_sm_Analysis_GSC", .Caption = "GSC"}
    Friend WithEvents ts_sm_Analysis_AutoSize As New AFTBarSubItem With {.Name = "ts_sm_Analysis_AutoSize", .Caption = "Auto Size"}
    Friend WithEvents tb_Database_SuggestPump As New AFTBarButtonItem With {.Name = "tb_Database_SuggestPump", .Caption = "Suggest Pump"}
    Friend WithEvents TB_OPENSPEC As New AFTBarButtonItem With {.Name = "TB_OPENSPEC", .Caption = "Open Specifications Window"}
    Friend WithEvents tb_Optimization_ColorLinks As New AFTBarButtonItem With {.Name = "tb_Optimization_ColorLinks", .Caption = "Color Links"}
    Friend WithEvents tb_Developer As New AFTBarButtonItem With {.Name = "tb_Developer", .Caption = "Developer"}
    Friend WithEvents tb_DeveloperAPI As New AFTBarButtonItem With {.Name = "tb_DeveloperAPI", .Caption = "Developer API"}
    Friend WithEvents TB_DEVELOPER_PRINTINDEXES As New AFTBarButtonItem With {.Name = "TB_DEVELOPER_PRINTINDEXES", .Caption = "Print Indexes"}
    Friend WithEvents TB_DEVELOPER_PRINTLEGS As New AFTBarButtonItem With {.Name = "TB_DEVELOPER_PRINTLEGS", .Caption = "Print Legs"}
    Friend WithEvents TB_DEVELOPER_PRINTLEGTYPES As New AFTBarButtonItem With {.Name = "TB_DEVELOPER_PRINTLEGTYPES", .Caption = "Print Leg Types"}
    ''' <summary>
    ''' Each Window item is given a blank 16 by 16 image; one click handler serves all five and
    ''' picks the primary window by comparing e.Item with these fields.
    ''' </summary>
    Friend WithEvents tb_Window_Workspace As New AFTBarButtonItem With {.Name = "tb_Window_Workspace", .Image = New Bitmap(16, 16), .Caption = "&Workspace"}
    Friend WithEvents tb_Window_ModelData As New AFTBarButtonItem With {.Name = "tb_Window_ModelData", .Image = New Bitmap(16, 16), .Caption = "&Model Data"}
    Friend WithEvents tb_Window_Output As New AFTBarButtonItem With {.Name = "tb_Window_Output", .Image = New Bitmap(16, 16), .Caption = "&Output"}
    Friend WithEvents tb_Window_GraphResults As New AFTBarButtonItem With {.Name = "tb_Window_GraphResults", .Image = New Bitmap(16, 16), .Caption = "&Graph Results"}
    ''' <summary>
    ''' ShowHideVisualReportWindow hides this item whenever the preferences hide the Visual Report
    ''' window.
    ''' </summary>
    Friend WithEvents tb_Window_VisualReport As New AFTBarButtonItem With {.Name = "tb_Window_VisualReport", .Image = New Bitmap(16, 16), .Caption = "&Visual Report"}
    Friend WithEvents tb_WhatsNew As New AFTBarButtonItem With {.Name = "tb_WhatsNew", .Caption = "What's New"}
    Friend WithEvents tb_Help_HowtoOrder As New AFTBarButtonItem With {.Name = "tb_Help_HowtoOrder", .Caption = "How to Order"}
    Friend WithEvents tb_Help_ChangeDemoOption As New AFTBarButtonItem With {.Name = "tb_Help_ChangeDemoOption", .Caption = "Change Demo Option"}
    Friend WithEvents ts_File As New AFTBarSubItem With {.Name = "ts_File", .Caption = "&File"}
    Friend WithEvents ts_Edit As New AFTBarSubItem With {.Name = "ts_Edit", .Caption = "&Edit"}
    Friend WithEvents ts_View As New AFTBarSubItem With {.Name = "ts_View", .Caption = "&View"}
    Friend WithEvents ts_Tools As New AFTBarSubItem With {.Name = "ts_Tools", .Caption = "&Tools"}
    Friend WithEvents ts_Arrange As New AFTBarSubItem With {.Name = "ts_Arrange", .Caption = "&Arrange"}
    Friend WithEvents ts_Analysis As New AFTBarSubItem With {.Name = "ts_Analysis", .Caption = "A&nalysis"}
    Friend WithEvents ts_Database As New AFTBarSubItem With {.Name = "ts_Database", .Caption = "&Database"}
    Friend WithEvents ts_Optimization As New AFTBarSubItem With {.Name = "ts_Optimization", .Caption = "O&ptimization"}
    ''' <summary>
    ''' SetupAllToolbarCombos makes this menu visible.
    ''' </summary>
    Friend WithEvents ts_Developer As New AFTBarSubItem With {.Name = "ts_Developer", .Caption = "De&veloper"}
    Friend WithEvents ts_Window As New AFTBarSubItem With {.Name = "ts_Window", .Caption = "&Window"}
    Friend WithEvents ts_Help As New AFTBarSubItem With {.Name = "ts_Help", .Caption = "&Help"}
    Friend WithEvents tb_Common_SystemProperties As New AFTBarButtonItem With {.Name = "tb_Common_SystemProperties", .Caption = "System Properties"}
    Friend WithEvents tb_Common_EnvironmentalProps As New AFTBarButtonItem With {.Name = "tb_Common_EnvironmentalProps", .Caption = "Environmental Properties"}
    Friend WithEvents tb_Common_Checklist As New AFTBarButtonItem With {.Name = "tb_Common_Checklist", .Caption = "Checklist"}
    Friend WithEvents tb_Common_MOCSteady As New AFTBarButtonItem With {.Name = "tb_Common_MOCSteady", .Caption = "Steady Solution"}
    Friend WithEvents tb_Common_MOCTransient As New AFTBarButtonItem With {.Name = "tb_Common_MOCTransient", .Caption = "Simulation Mode/Duration"}
    Friend WithEvents tb_Common_SimMode As New AFTBarButtonItem With {.Name = "tb_Common_SimMode", .Caption = "Simulation Mode"}
    Friend WithEvents tb_Common_SolCtrl As New AFTBarButtonItem With {.Name = "tb_Common_SolCtrl", .Caption = "Solution Control"}
    Friend WithEvents tb_Common_AdvancedTransient As New AFTBarButtonItem With {.Name = "tb_Common_AdvancedTransient", .Caption = "Advanced Transient"}
    Friend WithEvents tb_Common_Forces As New AFTBarButtonItem With {.Name = "tb_Common_Forces", .Caption = "Forces"}
    Friend WithEvents tb_Common_Pulsation As New AFTBarButtonItem With {.Name = "tb_Common_Pulsation", .Caption = "Pulsation"}
    ''' <summary>
    ''' UpdateCheckList enables this item only when the model has pipes and every ChecklistEnum mark
    ''' is complete.
    ''' </summary>
    Friend WithEvents tb_Common_Run As New AFTBarButtonItem With {.Name = "tb_Common_Run", .Caption = "Run Model"}
    Friend WithEvents tb_Common_ScenarioManager As New AFTBarButtonItem With {.Name = "tb_Common_ScenarioManager", .Caption = "Scenario Manager"}
    Friend WithEvents tb_Common_LastScenario As New AFTBarButtonItem With {.Name = "tb_Common_LastScenario", .Caption = "Last Scenario"}
    Friend WithEvents Search As New AFTBarButtonItem With {.Name = "Search", .Caption = "Search"}
    Friend WithEvents tsbPoint As New AFTBarButtonItem With {.Name = "tsbPoint", .Caption = "Point"}
    Friend WithEvents tsbPan As New AFTBarButtonItem With {.Name = "tsbPan", .Caption = "Pan"}
    ''' <summary>
    ''' DoZoom rewrites this item's text with the diagram's scale as a rounded percent, e.g. one
    ''' step in from 100% gives scale 1.25 and "125%".
    ''' </summary>
    Friend WithEvents TB_ZOOMWS As New AFTBarButtonItem With {.Name = "TB_ZOOMWS", .Caption = "100%"}
    Friend WithEvents tb_Workspace_Find As New AFTBarButtonItem With {.Name = "tb_Workspace_Find", .Caption = "Find"}
    Friend WithEvents tb_Workspace_LastView As New AFTBarButtonItem With {.Name = "tb_Workspace_LastView", .Caption = "Last View"}
    Friend WithEvents tb_Workspace_ListUndefinedObjects As New AFTBarButtonItem With {.Name = "tb_Workspace_ListUndefinedObjects", .Caption = "List Undefined Objects"}
    Friend WithEvents tb_Workspace_spec_cond As New AFTBarButtonItem With {.Name = "tb_Workspace_spec_cond", .Caption = "Special Conditions"}
    Friend WithEvents tb_Workspace_ToggleTimeSlider As New AFTBarButtonItem With {.Name = "tb_Workspace_ToggleTimeSlider", .Caption = "Toggle Time Slider"}
    Friend WithEvents tb_Workspace_Magnifier As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier", .Caption = "Magnifier", .PaintStyle = BarItemPaintStyle.CaptionGlyph}
    ''' <summary>
    ''' Of the six magnifier items, Medium Eye and Magnify 100% are set checked at the end of
    ''' BuildMenus.
    ''' </summary>
    Friend WithEvents tb_Workspace_Magnifier_EyeSizeSmall As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_EyeSizeSmall", .Caption = "Small Eye"}
    Friend WithEvents tb_Workspace_Magnifier_EyeSizeMedium As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_EyeSizeMedium", .Caption = "Medium Eye"}
    Friend WithEvents tb_Workspace_Magnifier_EyeSizeLarge As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_EyeSizeLarge", .Caption = "Large Eye"}
    Friend WithEvents tb_Workspace_Magnifier_ZoomSize50 As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_ZoomSize50", .Caption = "Magnify 50%"}
    Friend WithEvents tb_Workspace_Magnifier_ZoomSize100 As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_ZoomSize100", .Caption = "Magnify 100%"}
    Friend WithEvents tb_Workspace_Magnifier_ZoomSize200 As New AFTBarButtonItem With {.Name = "tb_Workspace_Magnifier_ZoomSize200", .Caption = "Magnify 200%"}
    Friend WithEvents tsbPointVR As New AFTBarButtonItem With {.Name = "tsbPointVR", .Caption = "Point"}
    Friend WithEvents tsbPanVR As New AFTBarButtonItem With {.Name = "tsbPanVR", .Caption = "Pan"}
    Friend WithEvents tsbMagnifierVR As New AFTBarButtonItem With {.Name = "tsbMagnifierVR", .Caption = "Magnifier", .PaintStyle = BarItemPaintStyle.CaptionGlyph}
    Friend WithEvents TB_ZOOMHEADER_VR As New AFTBarButtonItem With {.Name = "TB_ZOOMHEADER_VR", .Caption = "Zoom Header"}
    Friend WithEvents tb_VR_Copy As New AFTBarButtonItem With {.Name = "tb_VR_Copy", .Caption = "Copy"}
    Friend WithEvents tb_VR_Create_Annotation As New AFTBarButtonItem With {.Name = "tb_VR_Create_Annotation", .Caption = "Create Annotation"}
    Friend WithEvents TB_VR_FONTS As New AFTBarButtonItem With {.Name = "TB_VR_FONTS", .Caption = "Fonts"}
    Friend WithEvents TB_VR_FONT_INC As New AFTBarButtonItem With {.Name = "TB_VR_FONT_INC", .Caption = "Larger Font"}
    Friend WithEvents TB_VR_FONT_DEC As New AFTBarButtonItem With {.Name = "TB_VR_FONT_DEC", .Caption = "Smaller Font"}
    Friend WithEvents TB_VR_LEGEND As New AFTBarButtonItem With {.Name = "TB_VR_LEGEND", .Caption = "Legend"}
    Friend WithEvents tb_graphAll As New AFTBarButtonItem With {.Name = "tb_graphAll", .Caption = "All Graphs"}
    Friend WithEvents tb_gr_GFWProfile As New AFTBarSubItem With {.Name = "tb_gr_GFWProfile", .Caption = "Profile from Workspace"}
    Friend WithEvents tb_gr_GFWTransientPipe As New AFTBarSubItem With {.Name = "tb_gr_GFWTransientPipe", .Caption = "Transient Pipe from Workspace"}
    Friend WithEvents tb_gr_GFWTransientJunction As New AFTBarSubItem With {.Name = "tb_gr_GFWTransientJunction", .Caption = "Transient Junction from Workspace"}
    ''' <summary>
    ''' A Windows Forms menu item rather than a bar item; CheckOnClick flips its Checked state on
    ''' each click, and BuildMenus places it in no bar or menu.
    ''' </summary>
    Friend WithEvents AlternateIconsToolStripMenuItem As New System.Windows.Forms.ToolStripMenuItem("Alternate Icons") With {.CheckOnClick = True}

    'The menus under their old names
    Friend ReadOnly Property tb_File As AFTBarSubItem
        Get
            ' The old names hand back the very same submenu objects, so adding to
            ' tb_File.CommandLinks changes the File menu itself.
            Return ts_File
        End Get
    End Property
    Friend ReadOnly Property tb_Edit As AFTBarSubItem
        Get
            Return ts_Edit
        End Get
    End Property
    Friend ReadOnly Property tb_View As AFTBarSubItem
        Get
            Return ts_View
        End Get
    End Property
    Friend ReadOnly Property tb_Arrange As AFTBarSubItem
        Get
            Return ts_Arrange
        End Get
    End Property

    'Fills the menus and tool bars and puts the menu bar and the common tool bar on the window
    Private Sub BuildMenus()
        ' Array order is menu order; BuildLibraryMenus runs after this loop and appends Export
        ' Force File, so in the finished File menu that submenu sits below Exit.
        For Each Item As BarItem In New BarItem() {tb_File_New, tb_File_Open, tb_File_Save, tb_File_SaveAs, tb_File_BatchRun, tb_File_Excel_Import, tb_File_Import_EPANET, tb_File_Import_GIS, tb_File_LoadBackground, tb_File_savegraphas, tb_File_ExportOutput, tb_File_Print, tb_File_Previous1, tb_File_Previous2, tb_File_Previous3, tb_File_Previous4, tb_File_Exit}
            ts_File.CommandLinks.Add(Item)
        Next
        ' Create Force Sets is appended after Renumber later by BuildLibraryMenus.
        For Each Item As BarItem In New BarItem() {tb_Workspace_Undo, tb_Workspace_Redo, tb_Edit_Copy, tb_Edit_Delete, tb_Edit_Duplicate, tb_Edit_clear, tb_Edit_CreateAnnotation, tb_Edit_specialconditions, tb_Edit_GlobalPipeEdit, tb_Edit_GlobalJunctionEdit, ts_sm_Edit_Global_Junction, TB_GLOBAL_EDIT, tb_Edit_Groups, ts_sm_Edit_Groups, ts_sm_Edit_Flow_Path, ts_sm_Renumber}
            ts_Edit.CommandLinks.Add(Item)
        Next
        ' A submenu inside the Edit menu; BarManagerItems collects only the top-level menus and
        ' their direct items, so these two items are outside its list.
        For Each Item As BarItem In New BarItem() {TB_EDIT_GLOBALJCTCOMMON, TB_EDIT_GLOBALJUNCTIONEDIT_CURRENT}
            ts_sm_Edit_Global_Junction.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {ts_View_Select, tb_View_ShowObjectStatus, tb_View_Checklist, tb_View_ExtendedModelCheck, tb_View_Calculator, tb_View_ColorDRs, tb_View_GenerateDisconnectScenario, tb_View_SelectGraphData, tb_View_ZoomNormal, tb_View_ZoomFit, tb_View_Zoom75, tb_View_Zoom50, tb_View_Zoom25, tb_View_ZoomCustom, ts_sm_View_Bookmarks}
            ts_View.CommandLinks.Add(Item)
        Next
        ' Options and Configure are linked here while still empty; Options is filled by the next
        ' loop and Configure gets the configuration wizard from BuildLibraryMenus.
        For Each Item As BarItem In New BarItem() {tb_Options, tb_Configure, tb_Output_SuggestPump, tb_Output_GenerateOptimizedScenario}
            ts_Tools.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {tb_Options_Highlight, tb_Options_OutputLanguage, ts_sm_Options_Language}
            tb_Options.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {tb_Arrange_SnaptoGridMenu, TB_ALIGN, ts_sm_Arrange_Primary_Windows, tb_Analysis_SolutionControl}
            ts_Arrange.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {TB_ARRANGE_PRIMARY_SAVEWINDOWPOSITIONSONEXIT}
            ts_sm_Arrange_Primary_Windows.CommandLinks.Add(Item)
        Next
        ' The order shown is the order of the Analysis menu; the two Type, GSC and Auto Size
        ' submenus get no items in this method.
        For Each Item As BarItem In New BarItem() {MNU_ANALYSIS_Pipes, MNU_ANALYSIS_Transients, MNU_ANALYSIS_ValveTransient, tb_Analysis_Steady, tb_Analysis_TransientControl, tb_Analysis_ContinueFromCheckpoint, ts_sm_Analysis_Type, ts_sm_Analysis_GSC, ts_sm_Analysis_AutoSize}
            ts_Analysis.CommandLinks.Add(Item)
        Next
        ' The Fluid and Solids Library items come after these two, appended by BuildLibraryMenus.
        For Each Item As BarItem In New BarItem() {tb_Database_SuggestPump, TB_OPENSPEC}
            ts_Database.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {tb_Optimization_ColorLinks}
            ts_Optimization.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {tb_Developer, tb_DeveloperAPI, TB_DEVELOPER_PRINTINDEXES, TB_DEVELOPER_PRINTLEGS, TB_DEVELOPER_PRINTLEGTYPES}
            ts_Developer.CommandLinks.Add(Item)
        Next
        ' Choosing Model Data refills the input window with FormInputFillData before SetActiveForm
        ' shows it; the others are shown directly.
        For Each Item As BarItem In New BarItem() {tb_Window_Workspace, tb_Window_ModelData, tb_Window_Output, tb_Window_GraphResults, tb_Window_VisualReport}
            ts_Window.CommandLinks.Add(Item)
        Next
        For Each Item As BarItem In New BarItem() {tb_WhatsNew, tb_Help_HowtoOrder, tb_Help_ChangeDemoOption}
            ts_Help.CommandLinks.Add(Item)
        Next
        ' The menus appear on the menu bar left to right in this order.
        For Each Item As BarItem In New BarItem() {ts_File, ts_Edit, ts_View, ts_Tools, ts_Arrange, ts_Analysis, ts_Database, ts_Optimization, ts_Developer, ts_Window, ts_Help}
            ts_Main.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        Next
        ' The common tool bar, in button order; Scenario Manager opens its dialog modally after
        ' switching the lower side panel to the scenario tab.
        For Each Item As BarItem In New BarItem() {tb_Common_SystemProperties, tb_Common_EnvironmentalProps, tb_Common_Checklist, tb_Common_MOCSteady, tb_Common_MOCTransient, tb_Common_SimMode, tb_Common_SolCtrl, tb_Common_AdvancedTransient, tb_Common_Forces, tb_Common_Pulsation, tb_Common_Run, tb_Common_ScenarioManager, tb_Common_LastScenario, Search}
            tsb_Common.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        Next
        ' TB_ZOOMWS in this bar is the percentage readout that DoZoom keeps up to date.
        For Each Item As BarItem In New BarItem() {tsbPoint, tsbPan, TB_ZOOMWS, tb_Workspace_Find, tb_Workspace_LastView, tb_Workspace_ListUndefinedObjects, tb_Workspace_spec_cond, tb_Workspace_ToggleTimeSlider, tb_Workspace_Magnifier, tb_Workspace_Magnifier_EyeSizeSmall, tb_Workspace_Magnifier_EyeSizeMedium, tb_Workspace_Magnifier_EyeSizeLarge, tb_Workspace_Magnifier_ZoomSize50, tb_Workspace_Magnifier_ZoomSize100, tb_Workspace_Magnifier_ZoomSize200}
            tsb_Workspace.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        Next
        For Each Item As BarItem In New BarItem() {tsbPointVR, tsbPanVR, tsbMagnifierVR, TB_ZOOMHEADER_VR, tb_VR_Copy, tb_VR_Create_Annotation, TB_VR_FONTS, TB_VR_FONT_INC, TB_VR_FONT_DEC, TB_VR_LEGEND}
            tsb_Visual_Report.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        Next
        ' tb_gr_PumpSystem is declared in the Graphs part of this class; its click reloads and
        ' reinitialises the graph data window, makes its pump/system page visible and shows it
        ' owned by the main window.
        For Each Item As BarItem In New BarItem() {tb_graphAll, tb_gr_GFWProfile, tb_gr_GFWTransientPipe, tb_gr_GFWTransientJunction, tb_gr_PumpSystem}
            tsb_Graph_Results.LinksPersistInfo.Add(New LinkPersistInfo(Item))
        Next
        ' The popup gets links to the same items as the Edit menu, so both run the same click
        ' handlers.
        ts_Popupsi.LinksPersistInfo.Add(New LinkPersistInfo(tb_Edit_Copy))
        ts_Popupsi.LinksPersistInfo.Add(New LinkPersistInfo(tb_Edit_Delete))
        ts_Popupsi.LinksPersistInfo.Add(New LinkPersistInfo(tb_Edit_Duplicate))
        ' Undo and Redo show the history popups as their drop-downs.
        tb_Workspace_Undo.DropDownControl = ts_Undo
        tb_Workspace_Redo.DropDownControl = ts_Redo
        ' The cast to AFTBarItem must hold for each listed item, or the conversion fails at run
        ' time.
        For Each Item As BarItem In New BarItem() {tb_Workspace_Magnifier_EyeSizeMedium, tb_Workspace_Magnifier_ZoomSize100}
            CType(Item, AFTBarItem).Checked = True
        Next
        ' Must follow the File, Edit, Database and Tools loops so its items land at the ends of
        ' those menus, and it adds the pulsation panel to FORMMDIControls' graph tab, so
        ' FORMMDIControls has to be set before BuildMenus runs.
        BuildLibraryMenus()
        ' Setting the window and adding bars happen inside one BeginInit/EndInit pair, so the
        ' manager lays them out once, at EndInit.
        BarManager1.BeginInit()
        ' Attaches the bar manager to the main window, which is where the menu bar and common tool
        ' bar are shown.
        BarManager1.Form = Me
        'Each bar added later docks above the one before: the common tool bar, then the menu bar
        BarManager1.Bars.Add(tsb_Common)
        BarManager1.Bars.Add(ts_Main)
        ' Ends the batch begun by BeginInit, so the manager lays out the two added bars and their
        ' links together.
        BarManager1.EndInit()
    End Sub

End Class

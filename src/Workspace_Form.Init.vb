Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form

    'The diagram fills the window, with the renumbering overview over it; the toolbox docks on
    'the left, the workspace and animation toolbars across the top, the status bar at the bottom,
    'and the undefined objects list and time step slider above it when shown. The label position,
    'zoom and page setup panels are hosted in drop-downs by the code. The toolbox's junction
    'buttons show once ArrangeWorkspaceToolbox places them (the Viewer places none).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PIC_FillCorner = New System.Windows.Forms.PictureBox With {.Name = "PIC_FillCorner", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Optimize = New System.Windows.Forms.PictureBox With {.Name = "IMG_Optimize", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_OptimizeConstraint = New System.Windows.Forms.PictureBox With {.Name = "IMG_OptimizeConstraint", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Constraint = New System.Windows.Forms.PictureBox With {.Name = "IMG_Constraint", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Cost = New System.Windows.Forms.PictureBox With {.Name = "IMG_Cost", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_CostConstraint = New System.Windows.Forms.PictureBox With {.Name = "IMG_CostConstraint", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_ComboUp = New System.Windows.Forms.PictureBox With {.Name = "IMG_ComboUp", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_FingerJct = New System.Windows.Forms.PictureBox With {.Name = "IMG_FingerJct", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_FingerPipe = New System.Windows.Forms.PictureBox With {.Name = "IMG_FingerPipe", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_HandPan = New System.Windows.Forms.PictureBox With {.Name = "IMG_HandPan", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Transient = New System.Windows.Forms.PictureBox With {.Name = "IMG_Transient", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Optional = New System.Windows.Forms.PictureBox With {.Name = "IMG_Optional", .Visible = False, .Size = New Size(16, 16)}
        Me.IMG_Clip = New System.Windows.Forms.PictureBox With {.Name = "IMG_Clip", .Visible = False, .Size = New Size(16, 16)}
        Me._IMG_HiddenJctIcon_0 = New System.Windows.Forms.PictureBox With {.Name = "_IMG_HiddenJctIcon_0", .Visible = False, .Size = New Size(16, 16)}
        Me.SetAllJunctionColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem With {.Name = "SetAllJunctionColorsToolStripMenuItem", .Text = "Set All Junction Colors"}
        Me.pnlUndefined = New System.Windows.Forms.Panel With {.Name = "pnlUndefined", .Dock = DockStyle.Bottom, .Height = 120, .Visible = False}
        Me.pnlDiagram = New AFTPanel With {.Name = "pnlDiagram", .Dock = DockStyle.Fill}
        Me.DiagramRenumber = New Northwoods.Go.GoOverview With {.Name = "DiagramRenumber", .Dock = DockStyle.Fill, .Visible = False}
        Me.IMGToolbox28 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox28", .Text = "IMGToolbox28", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox29 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox29", .Text = "IMGToolbox29", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.LBL_AlertText = New System.Windows.Forms.Label With {.Name = "LBL_AlertText", .Text = "Alert Text", .Visible = False, .AutoSize = True}
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components) With {.AllowCustomization = False, .AllowQuickCustomization = False, .AllowShowToolbarsPopup = False}
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl With {.Name = "StandaloneBarDockControl1", .Dock = DockStyle.Top, .Height = 26}
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlBottom", .Dock = DockStyle.Bottom, .Height = 24}
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlLeft", .Dock = DockStyle.Left, .Width = 0}
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl With {.Name = "barDockControlRight", .Dock = DockStyle.Right, .Width = 0}
        Me.SBR = New DevExpress.XtraBars.Bar With {.BarName = "Status Bar", .Text = "Status Bar", .CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom, .DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom}
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem With {.Name = "BarEditItem1"}
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit With {.Name = "RepositoryItemTextEdit1"}
        Me.tb_ZoomGlobalTrack = New DevExpress.XtraBars.BarEditItem With {.Name = "tb_ZoomGlobalTrack", .Caption = "Zoom", .EditValue = 100, .EditWidth = 150, .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right}
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar With {.Name = "RepositoryItemZoomTrackBar1", .Maximum = 400, .LargeChange = 20, .SmallChange = 10}
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem With {.Name = "BarSubItem1"}
        Me.BarListItem1 = New DevExpress.XtraBars.BarListItem With {.Name = "BarListItem1"}
        Me.AftLabelPoweredBy1 = New DevExpress.XtraBars.BarStaticItem With {.Name = "AftLabelPoweredBy1", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right}
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit With {.Name = "RepositoryItemHyperLinkEdit1"}
        Me.tb_Zoom100 = New DevExpress.XtraBars.BarButtonItem With {.Name = "tb_Zoom100", .Caption = "100%", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right}
        Me.SB_PipeInfo = New DevExpress.XtraBars.BarStaticItem With {.Name = "SB_PipeInfo", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right, .Visibility = DevExpress.XtraBars.BarItemVisibility.Never}
        Me.SBR_Text = New DevExpress.XtraBars.BarStaticItem With {.Name = "SBR_Text", .Caption = "Status"}
        Me.SB_JunctionInfo = New DevExpress.XtraBars.BarStaticItem With {.Name = "SB_JunctionInfo", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right, .Visibility = DevExpress.XtraBars.BarItemVisibility.Never}
        Me.LBL_ColoredPipes = New DevExpress.XtraBars.BarStaticItem With {.Name = "LBL_ColoredPipes", .Visibility = DevExpress.XtraBars.BarItemVisibility.Never}
        Me.BTN_AlertText = New DevExpress.XtraBars.BarButtonItem With {.Name = "BTN_AlertText", .Caption = "Alert!", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right, .Visibility = DevExpress.XtraBars.BarItemVisibility.Never}
        Me.tb_ZoomFit = New DevExpress.XtraBars.BarButtonItem With {.Name = "tb_ZoomFit", .Caption = "Zoom To Fit", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right}
        Me.BarStaticItem5 = New DevExpress.XtraBars.BarStaticItem With {.Name = "BarStaticItem5"}
        Me.BTN_Record = New DevExpress.XtraBars.BarButtonItem With {.Name = "BTN_Record", .Caption = "Record"}
        Me.UndefinedObjectsForm1 = New UndefinedObjects_UC With {.Name = "UndefinedObjectsForm1", .Dock = DockStyle.Fill}
        Me.Splitter_Undefined = New System.Windows.Forms.Splitter With {.Name = "Splitter_Undefined", .Dock = DockStyle.Bottom, .Visible = False}
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager
        Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel With {.Name = "DockPanel1", .Text = "Magnifier", .Visible = False}
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer With {.Name = "DockPanel1_Container", .Dock = DockStyle.Fill}
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController
        Me.DocumentManager1 = New DevExpress.XtraBars.Docking2010.DocumentManager
        Me.TabbedView1 = New DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView
        Me.DockPanel2 = New DevExpress.XtraBars.Docking.DockPanel With {.Name = "DockPanel2", .Text = "Tools", .Width = 112, .Dock = DevExpress.XtraBars.Docking.DockingStyle.Left}
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer With {.Name = "DockPanel2_Container", .Dock = DockStyle.Fill}
        Me.DocumentGroup1 = New DevExpress.XtraBars.Docking2010.Views.Tabbed.DocumentGroup
        Me.Document1 = New DevExpress.XtraBars.Docking2010.Views.Tabbed.Document
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.PIC_TimeStep_WS = New System.Windows.Forms.Panel With {.Name = "PIC_TimeStep_WS", .Dock = DockStyle.Bottom, .Width = 800, .Visible = False}
        Me.SLD_TimeStep_WS = New System.Windows.Forms.TrackBar With {.Name = "SLD_TimeStep_WS", .Width = 300, .TickStyle = TickStyle.None}
        Me.Panel1 = New System.Windows.Forms.Panel With {.Name = "Panel1", .Width = 400}
        Me.BTN_TimeStep_BackOne = New System.Windows.Forms.Button With {.Name = "BTN_TimeStep_BackOne", .Text = "<", .Width = 28}
        Me.BTN_TimeStep_ToEnd = New System.Windows.Forms.Button With {.Name = "BTN_TimeStep_ToEnd", .Text = ">|", .Width = 28}
        Me.BTN_TimeStep_ToBeginning = New System.Windows.Forms.Button With {.Name = "BTN_TimeStep_ToBeginning", .Text = "|<", .Width = 28}
        Me.BTN_TimeStep_ForwardOne = New System.Windows.Forms.Button With {.Name = "BTN_TimeStep_ForwardOne", .Text = ">", .Width = 28}
        Me.LBL_TimeStep_WS = New System.Windows.Forms.Label With {.Name = "LBL_TimeStep_WS", .Text = ""}
        Me.DiagramWS = New AFTDiagram With {.Name = "DiagramWS", .Dock = DockStyle.Fill}
        Me.panelAlign = New System.Windows.Forms.Panel With {.Name = "panelAlign", .Visible = False, .Width = 120}
        Me.OPT_JctLabLoc_TopRight = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_TopRight", .Text = ""}
        Me.OPT_JctLabLoc_BottomRight = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_BottomRight", .Text = ""}
        Me.OPT_JctLabLoc_Bottom = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_Bottom", .Text = ""}
        Me.OPT_JctLabLoc_BottomLeft = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_BottomLeft", .Text = ""}
        Me.OPT_JctLabLoc_Left = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_Left", .Text = ""}
        Me.IMG_JctLab = New System.Windows.Forms.PictureBox With {.Name = "IMG_JctLab", .Size = New Size(32, 32)}
        Me.OPT_JctLabLoc_Top = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_Top", .Text = ""}
        Me.OPT_JctLabLoc_Right = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_Right", .Text = ""}
        Me.OPT_JctLabLoc_TopLeft = New System.Windows.Forms.RadioButton With {.Name = "OPT_JctLabLoc_TopLeft", .Text = ""}
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip With {.Name = "ToolStrip1", .Dock = DockStyle.Fill, .LayoutStyle = ToolStripLayoutStyle.Flow, .GripStyle = ToolStripGripStyle.Hidden}
        Me.PanelZoomCustom = New System.Windows.Forms.Panel With {.Name = "PanelZoomCustom", .Visible = False, .Width = 260}
        Me.txtZoom = New System.Windows.Forms.TextBox With {.Name = "txtZoom", .Width = 50}
        Me.lblSize = New System.Windows.Forms.Label With {.Name = "lblSize", .Text = "%"}
        Me.tbZoom = New System.Windows.Forms.TrackBar With {.Name = "tbZoom", .Minimum = 10, .Maximum = 400, .Value = 100, .TickStyle = TickStyle.None}
        Me.TooltipTools = New AFTTooltipHTML2
        Me.IMGToolbox01 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox01", .Text = "IMGToolbox01", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox02 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox02", .Text = "IMGToolbox02", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox03 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox03", .Text = "IMGToolbox03", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox04 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox04", .Text = "IMGToolbox04", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox05 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox05", .Text = "IMGToolbox05", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox06 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox06", .Text = "IMGToolbox06", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox07 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox07", .Text = "IMGToolbox07", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox08 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox08", .Text = "IMGToolbox08", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox09 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox09", .Text = "IMGToolbox09", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox10 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox10", .Text = "IMGToolbox10", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox11 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox11", .Text = "IMGToolbox11", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox12 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox12", .Text = "IMGToolbox12", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox13 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox13", .Text = "IMGToolbox13", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox14 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox14", .Text = "IMGToolbox14", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox15 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox15", .Text = "IMGToolbox15", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox16 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox16", .Text = "IMGToolbox16", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox17 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox17", .Text = "IMGToolbox17", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox18 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox18", .Text = "IMGToolbox18", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox19 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox19", .Text = "IMGToolbox19", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox20 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox20", .Text = "IMGToolbox20", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox21 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox21", .Text = "IMGToolbox21", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox22 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox22", .Text = "IMGToolbox22", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox23 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox23", .Text = "IMGToolbox23", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox24 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox24", .Text = "IMGToolbox24", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox25 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox25", .Text = "IMGToolbox25", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox26 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox26", .Text = "IMGToolbox26", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.IMGToolbox27 = New System.Windows.Forms.ToolStripButton With {.Name = "IMGToolbox27", .Text = "IMGToolbox27", .DisplayStyle = ToolStripItemDisplayStyle.Image, .AutoSize = False, .Size = New Size(34, 34), .Visible = False}
        Me.TooltipLabel = New System.Windows.Forms.ToolStripLabel With {.Name = "TooltipLabel", .Text = ""}
        Me.ToolboxPipe = New System.Windows.Forms.ToolStripButton With {.Name = "ToolboxPipe", .Text = "Pipe", .CheckOnClick = False}
        Me.ToolboxAnnotation = New System.Windows.Forms.ToolStripButton With {.Name = "ToolboxAnnotation", .Text = "Annotation"}
        Me.TimerRightMouseDown = New System.Windows.Forms.Timer(Me.components) With {.Interval = 500}
        Me.cmDock = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "cmDock"}
        Me.cmToolbar = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "cmToolbar"}
        Me.SetAsDefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem With {.Name = "SetAsDefaultToolStripMenuItem", .Text = "Set As Default"}
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripMenuItem1"}
        Me.UserDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem With {.Name = "UserDefaultsToolStripMenuItem", .Text = "Load User Defaults"}
        Me.FathomDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem With {.Name = "FathomDefaultsToolStripMenuItem", .Text = "Load Defaults"}
        Me.tbsepColor = New ToolStripSeparator With {.Name = "tbsepColor"}
        Me.ContextMenuStrip1 = New ContextMenuStrip(Me.components) With {.Name = "ContextMenuStrip1"}
        Me.mShapeRoundedRectangle = New ToolStripMenuItem With {.Name = "mShapeRoundedRectangle", .Text = "Rounded Rectangle"}
        Me.mShapeEllipse = New ToolStripMenuItem With {.Name = "mShapeEllipse", .Text = "Ellipse"}
        Me.mShapePentagon = New ToolStripMenuItem With {.Name = "mShapePentagon", .Text = "Pentagon"}
        Me.mShapeRectangle = New ToolStripMenuItem With {.Name = "mShapeRectangle", .Text = "Rectangle"}
        Me.mShapeOctagon = New ToolStripMenuItem With {.Name = "mShapeOctagon", .Text = "Octagon"}
        Me.mShapeLine = New ToolStripMenuItem With {.Name = "mShapeLine", .Text = "Line"}
        Me.mShapeDiamond = New ToolStripMenuItem With {.Name = "mShapeDiamond", .Text = "Diamond"}
        Me.mShapeHexagon = New ToolStripMenuItem With {.Name = "mShapeHexagon", .Text = "Hexagon"}
        Me.mShapeCloud = New ToolStripMenuItem With {.Name = "mShapeCloud", .Text = "Cloud"}
        Me.BAR_Animation = New DevExpress.XtraBars.Bar With {.BarName = "Animation", .Text = "Animation", .CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top, .Visible = False}
        Me.StandaloneBarDockControl2 = New DevExpress.XtraBars.StandaloneBarDockControl With {.Name = "StandaloneBarDockControl2", .Dock = DockStyle.Top, .Height = 26}
        Me.StandaloneBarDockControl3 = New DevExpress.XtraBars.StandaloneBarDockControl With {.Name = "StandaloneBarDockControl3", .Dock = DockStyle.Top, .Height = 0, .Visible = False}
        Me.BTN_Play = New DevExpress.XtraBars.BarButtonItem With {.Name = "BTN_Play", .Caption = "Play"}
        Me.IMGCollection_Animation = New DevExpress.Utils.ImageCollection
        Me.BTN_Stop = New DevExpress.XtraBars.BarButtonItem With {.Name = "BTN_Stop", .Caption = "Stop"}
        Me.BTN_Pause = New DevExpress.XtraBars.BarButtonItem With {.Name = "BTN_Pause", .Caption = "Pause"}
        Me.TXT_Time = New DevExpress.XtraBars.BarEditItem With {.Name = "TXT_Time", .Caption = "Time"}
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit With {.Name = "RepositoryItemTextEdit2"}
        Me.TXT_Step = New DevExpress.XtraBars.BarEditItem With {.Name = "TXT_Step", .Caption = "Step", .EditWidth = 68}
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit With {.Name = "RepositoryItemTextEdit3"}
        Me.TB_Step = New DevExpress.XtraBars.BarEditItem With {.Name = "TB_Step", .Caption = "Step", .EditWidth = 176}
        Me.RepositoryItemZoomTrackBar2 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar With {.Name = "RepositoryItemZoomTrackBar2"}
        Me.TB_Speed = New DevExpress.XtraBars.BarEditItem With {.Name = "TB_Speed", .Caption = "Speed", .EditWidth = 174}
        Me.RepositoryItemZoomTrackBar3 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar With {.Name = "RepositoryItemZoomTrackBar3"}
        Me.WSAnimationWorker = New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        Me.mShapeTriangle = New ToolStripMenuItem With {.Name = "mShapeTriangle", .Text = "Triangle"}
        Me.tb_PrinterPageSetup = New DevExpress.XtraBars.BarEditItem With {.Name = "tb_PrinterPageSetup", .Caption = "Page Setup", .Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right}
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit With {.Name = "RepositoryItemPopupContainerEdit1"}
        Me.pnl_PrinterPageSetup = New DevExpress.XtraEditors.PopupContainerControl With {.Name = "pnl_PrinterPageSetup", .Width = 300, .Visible = False}
        Me.opt_PrinterLandscape = New RadioButton With {.Name = "opt_PrinterLandscape", .Text = "Landscape"}
        Me.opt_PrinterPortrait = New RadioButton With {.Name = "opt_PrinterPortrait", .Text = "Portrait"}
        Me.chk_PrinterShowPageLines = New CheckBox With {.Name = "chk_PrinterShowPageLines", .Text = "Show Page Lines"}
        Me.lbl_PrinterPageOrientation = New Label With {.Name = "lbl_PrinterPageOrientation", .Text = "Orientation"}
        Me.pnl_PrinterOrientation = New Panel With {.Name = "pnl_PrinterOrientation", .Width = 200}
        Me.cmb_PrinterPaperSize = New ComboBox With {.Name = "cmb_PrinterPaperSize"}
        Me.lbl_PrinterPaperSize = New Label With {.Name = "lbl_PrinterPaperSize", .Text = "Paper Size"}
        Me.btn_PrinterPageSetupClose = New Button With {.Name = "btn_PrinterPageSetupClose", .Text = "Close"}
        Me.lbl_PrinterHorizontalPageFit = New Label With {.Name = "lbl_PrinterHorizontalPageFit", .Text = "Horizontal Page Fit"}
        Me.tb_PrinterScale = New DevExpress.XtraEditors.ZoomTrackBarControl With {.Name = "tb_PrinterScale", .Width = 180}
        Me.btn_PrinterScale = New Button With {.Name = "btn_PrinterScale", .Text = "Fit"}
        Me.AftPanel1 = New AFTPanel With {.Name = "AftPanel1", .Size = New Size(60, 20)}
        Me.lbl_PrinterPageBorders = New Label With {.Name = "lbl_PrinterPageBorders", .Text = "Page Borders"}
        Me.AftPanel2 = New AFTPanel With {.Name = "AftPanel2", .Size = New Size(60, 20)}
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl With {.Name = "PanelControl1", .Size = New Size(60, 20)}
        Me.Label1 = New Label With {.Name = "Label1", .Text = ""}
        Me.lbl_AutoPrintArea = New Label With {.Name = "lbl_AutoPrintArea", .Text = "Automatic Print Area"}
        Me.chk_PrinterUserDefinedPrintArea = New CheckBox With {.Name = "chk_PrinterUserDefinedPrintArea", .Text = "User Defined Print Area"}
        Me.SuspendLayout()
        Me.BarManager1.BeginInit()
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarEditItem1, Me.tb_ZoomGlobalTrack, Me.BarSubItem1, Me.BarListItem1, Me.AftLabelPoweredBy1, Me.tb_Zoom100, Me.SB_PipeInfo, Me.SBR_Text, Me.SB_JunctionInfo, Me.LBL_ColoredPipes, Me.BTN_AlertText, Me.tb_ZoomFit, Me.BarStaticItem5, Me.BTN_Record, Me.BTN_Play, Me.BTN_Stop, Me.BTN_Pause, Me.TXT_Time, Me.TXT_Step, Me.TB_Step, Me.TB_Speed, Me.tb_PrinterPageSetup})
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.SBR, Me.BAR_Animation})
        Me.BarManager1.DockControls.AddRange(New DevExpress.XtraBars.BarDockControl() {Me.barDockControlBottom, Me.barDockControlLeft, Me.barDockControlRight, Me.StandaloneBarDockControl1, Me.StandaloneBarDockControl2, Me.StandaloneBarDockControl3})
        Me.SBR.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.AftLabelPoweredBy1), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_AlertText), New DevExpress.XtraBars.LinkPersistInfo(Me.LBL_ColoredPipes), New DevExpress.XtraBars.LinkPersistInfo(Me.tb_PrinterPageSetup), New DevExpress.XtraBars.LinkPersistInfo(Me.tb_ZoomFit), New DevExpress.XtraBars.LinkPersistInfo(Me.tb_Zoom100), New DevExpress.XtraBars.LinkPersistInfo(Me.tb_ZoomGlobalTrack), New DevExpress.XtraBars.LinkPersistInfo(Me.SB_PipeInfo), New DevExpress.XtraBars.LinkPersistInfo(Me.SBR_Text), New DevExpress.XtraBars.LinkPersistInfo(Me.SB_JunctionInfo)})
        Me.BAR_Animation.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Play), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Record), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Stop), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Pause), New DevExpress.XtraBars.LinkPersistInfo(Me.TXT_Time), New DevExpress.XtraBars.LinkPersistInfo(Me.TXT_Step), New DevExpress.XtraBars.LinkPersistInfo(Me.TB_Step), New DevExpress.XtraBars.LinkPersistInfo(Me.TB_Speed)})
        Me.BAR_Animation.StandaloneBarDockControl = Me.StandaloneBarDockControl2
        Me.BarManager1.StatusBar = Me.SBR
        Me.BarManager1.Form = Me
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.ToolTipController = Me.ToolTipController1
        Me.BarManager1.Images = Me.IMGCollection_Animation
        Me.tb_ZoomGlobalTrack.Edit = Me.RepositoryItemZoomTrackBar1
        Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit1
        Me.TXT_Time.Edit = Me.RepositoryItemTextEdit2
        Me.TXT_Step.Edit = Me.RepositoryItemTextEdit3
        Me.TB_Step.Edit = Me.RepositoryItemZoomTrackBar2
        Me.TB_Speed.Edit = Me.RepositoryItemZoomTrackBar3
        Me.tb_PrinterPageSetup.Edit = Me.RepositoryItemPopupContainerEdit1
        Me.RepositoryItemPopupContainerEdit1.PopupControl = Me.pnl_PrinterPageSetup
        Me.DockManager1.Form = Me
        Me.DockManager1.Controller = Me.BarAndDockingController1
        Me.DockPanel1.DockManager = Me.DockManager1
        Me.DockPanel2.DockManager = Me.DockManager1
        Me.DocumentManager1.View = Me.TabbedView1
        Me.TabbedView1.DocumentGroups.Add(Me.DocumentGroup1)
        Me.DocumentGroup1.Items.Add(Me.Document1)
        Me.ToolStrip1.Items.AddRange(New ToolStripItem() {Me.ToolboxPipe, Me.ToolboxAnnotation, Me.tbsepColor, Me.IMGToolbox01, Me.IMGToolbox02, Me.IMGToolbox03, Me.IMGToolbox04, Me.IMGToolbox05, Me.IMGToolbox06, Me.IMGToolbox07, Me.IMGToolbox08, Me.IMGToolbox09, Me.IMGToolbox10, Me.IMGToolbox11, Me.IMGToolbox12, Me.IMGToolbox13, Me.IMGToolbox14, Me.IMGToolbox15, Me.IMGToolbox16, Me.IMGToolbox17, Me.IMGToolbox18, Me.IMGToolbox19, Me.IMGToolbox20, Me.IMGToolbox21, Me.IMGToolbox22, Me.IMGToolbox23, Me.IMGToolbox24, Me.IMGToolbox25, Me.IMGToolbox26, Me.IMGToolbox27, Me.IMGToolbox28, Me.IMGToolbox29, Me.TooltipLabel})
        Me.cmToolbar.Items.AddRange(New ToolStripItem() {Me.SetAsDefaultToolStripMenuItem, Me.ToolStripMenuItem1, Me.UserDefaultsToolStripMenuItem, Me.FathomDefaultsToolStripMenuItem})
        Me.cmDock.Items.AddRange(New ToolStripItem() {Me.SetAllJunctionColorsToolStripMenuItem})
        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.mShapeRectangle, Me.mShapeRoundedRectangle, Me.mShapeEllipse, Me.mShapeTriangle, Me.mShapeDiamond, Me.mShapePentagon, Me.mShapeHexagon, Me.mShapeOctagon, Me.mShapeCloud, Me.mShapeLine})
        Me.ToolStrip1.ContextMenuStrip = Me.cmToolbar
        Me.DockPanel2_Container.Controls.Add(Me.ToolStrip1)
        Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanel2.Controls.Add(Me.DockPanel2_Container)
        Me.pnlUndefined.Controls.Add(Me.UndefinedObjectsForm1)
        Me.pnlUndefined.Controls.Add(New System.Windows.Forms.Label With {.Text = "Undefined Objects", .Dock = DockStyle.Top, .Height = 16})
        Place(Me.Panel1, Me.BTN_TimeStep_ToBeginning, Me.BTN_TimeStep_BackOne, Me.SLD_TimeStep_WS, Me.BTN_TimeStep_ForwardOne, Me.BTN_TimeStep_ToEnd)
        Place(Me.PIC_TimeStep_WS, Me.LBL_TimeStep_WS, Me.Panel1)
        Place(Me.panelAlign, Me.OPT_JctLabLoc_TopLeft, Me.OPT_JctLabLoc_Top, Me.OPT_JctLabLoc_TopRight, Me.OPT_JctLabLoc_Left, Me.IMG_JctLab, Me.OPT_JctLabLoc_Right, Me.OPT_JctLabLoc_BottomLeft, Me.OPT_JctLabLoc_Bottom, Me.OPT_JctLabLoc_BottomRight)
        Place(Me.PanelZoomCustom, Me.tbZoom, Me.txtZoom, Me.lblSize)
        Place(Me.pnl_PrinterOrientation, Me.opt_PrinterPortrait, Me.opt_PrinterLandscape)
        Place(Me.pnl_PrinterPageSetup, Me.lbl_PrinterPaperSize, Me.cmb_PrinterPaperSize, Me.lbl_PrinterPageOrientation, Me.pnl_PrinterOrientation, Me.chk_PrinterShowPageLines, Me.lbl_PrinterHorizontalPageFit, Me.tb_PrinterScale, Me.btn_PrinterScale, Me.lbl_PrinterPageBorders, Me.AftPanel1, Me.AftPanel2, Me.PanelControl1, Me.Label1, Me.lbl_AutoPrintArea, Me.chk_PrinterUserDefinedPrintArea, Me.btn_PrinterPageSetupClose)
        Me.pnlDiagram.Controls.AddRange(New Control() {Me.DiagramWS, Me.DiagramRenumber, Me.LBL_AlertText})
        Me.Controls.AddRange(New Control() {Me.pnlDiagram, Me.pnlUndefined, Me.Splitter_Undefined, Me.PIC_TimeStep_WS, Me.DockPanel1, Me.DockPanel2, Me.StandaloneBarDockControl2, Me.StandaloneBarDockControl3, Me.StandaloneBarDockControl1, Me.barDockControlLeft, Me.barDockControlRight, Me.barDockControlBottom, Me.panelAlign, Me.PanelZoomCustom, Me.pnl_PrinterPageSetup, Me.PIC_FillCorner, Me.IMG_Optimize, Me.IMG_OptimizeConstraint, Me.IMG_Constraint, Me.IMG_Cost, Me.IMG_CostConstraint, Me.IMG_ComboUp, Me.IMG_FingerJct, Me.IMG_FingerPipe, Me.IMG_HandPan, Me.IMG_Transient, Me.IMG_Optional, Me.IMG_Clip, Me._IMG_HiddenJctIcon_0})
        Me.BarManager1.EndInit()
        '
        'The handlers that name their control but carry no Handles clause
        '
        AddHandler Me.ToolStrip1.DragOver, AddressOf ToolStrip1_DragOver
        AddHandler Me.tbZoom.LostFocus, AddressOf tbZoom_LostFocus
        AddHandler Me.tbZoom.MouseUp, AddressOf tbZoom_MouseUp
        AddHandler Me.tbZoom.Scroll, AddressOf tbZoom_Scroll
        AddHandler Me.ToolStrip1.MouseDown, AddressOf ToolStrip1_MouseDown
        AddHandler Me.SetAsDefaultToolStripMenuItem.Click, AddressOf SetAsDefaultToolStripMenuItem_Click
        AddHandler Me.FathomDefaultsToolStripMenuItem.Click, AddressOf FathomDefaultsToolStripMenuItem_Click
        AddHandler Me.UserDefaultsToolStripMenuItem.Click, AddressOf UserDefaultsToolStripMenuItem_Click
        AddHandler Me.ToolboxPipe.MouseDown, AddressOf ToolboxPipe_MouseDown
        AddHandler Me.cmToolbar.Opening, AddressOf cmToolbar_Opening
        AddHandler Me.ToolboxAnnotation.MouseMove, AddressOf ToolboxAnnotation_MouseMove
        AddHandler Me.ToolboxAnnotation.MouseDown, AddressOf ToolboxAnnotation_MouseDown
        AddHandler Me.ToolboxAnnotation.Click, AddressOf ToolboxAnnotation_Click
        AddHandler Me.ToolboxPipe.MouseEnter, AddressOf ToolboxPipe_MouseEnter
        AddHandler Me.TimerRightMouseDown.Tick, AddressOf TimerRightMouseDown_Tick
        Me.ClientSize = New Size(900, 600)
        Me.Name = "Workspace_Form"
        Me.Text = "Workspace"
        Me.KeyPreview = True
        Me.ResumeLayout(False)
    End Sub

End Class

Partial Class AppConfigWizard_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TAB_Preferences = New CodeBase.AFTTab()
        Me.C1DockingTabPage2 = New CodeBase.AFTTabPage()
        Me.LLBL_LatestRelease = New System.Windows.Forms.LinkLabel()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.FRM_UnitSystem = New System.Windows.Forms.GroupBox()
        Me.OPT_UnitSystem_BothMetric = New System.Windows.Forms.RadioButton()
        Me.BTN_SetCustomUnits = New System.Windows.Forms.Button()
        Me.OPT_UnitSystem_BothUS = New System.Windows.Forms.RadioButton()
        Me.OPT_UnitSystem_US = New System.Windows.Forms.RadioButton()
        Me.OPT_UnitSystem_Metric = New System.Windows.Forms.RadioButton()
        Me.C1DockingTabPage1 = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel()
        Me.FRM_LossModel = New System.Windows.Forms.GroupBox()
        Me.CMB_DefaultMaterial = New CodeBase.AFTComboBox()
        Me.CMB_RoughnessType = New CodeBase.AFTComboBox()
        Me.CHK_UseLastPipeData = New System.Windows.Forms.CheckBox()
        Me.LBL_DefaultMaterial = New System.Windows.Forms.Label()
        Me.LBL_FrictionModel = New System.Windows.Forms.Label()
        Me.FRM_HGL = New System.Windows.Forms.GroupBox()
        Me.OPT_Pressure = New System.Windows.Forms.RadioButton()
        Me.OPT_HGL = New System.Windows.Forms.RadioButton()
        Me.FRM_FlowRate = New System.Windows.Forms.GroupBox()
        Me.OPT_VolumetricFlowRate = New System.Windows.Forms.RadioButton()
        Me.OPT_MassFlowRate = New System.Windows.Forms.RadioButton()
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox()
        Me.OPT_ElevationSpecified_UseMostRecent = New System.Windows.Forms.RadioButton()
        Me.OPT_ElevationSpecified_Unspecified = New System.Windows.Forms.RadioButton()
        Me.OPT_ElevationSpecified_Specified = New System.Windows.Forms.RadioButton()
        Me.CMB_DefaultElevationUnits = New CodeBase.AFTComboBox()
        Me.TXT_DefaultElevation = New System.Windows.Forms.TextBox()
        Me.FRM_Design = New System.Windows.Forms.GroupBox()
        Me.TXT_DesignFactorHeatTransfer = New System.Windows.Forms.TextBox()
        Me.TXT_DesignFactorPump = New System.Windows.Forms.TextBox()
        Me.TXT_DesignFactorPipeLosses = New System.Windows.Forms.TextBox()
        Me.TXT_DesignFactorPipe = New System.Windows.Forms.TextBox()
        Me.TXT_DesignFactorJct = New System.Windows.Forms.TextBox()
        Me.LBL_DesignFactorHeatTransfer = New System.Windows.Forms.Label()
        Me.LBL_DesignFactorPump = New System.Windows.Forms.Label()
        Me.LBL_DesignFactorPipeLosses = New System.Windows.Forms.Label()
        Me.LBL_DesignFactorPipe = New System.Windows.Forms.Label()
        Me.LBL_DesignFactorJct = New System.Windows.Forms.Label()
        Me.C1DockingTabPage3 = New CodeBase.AFTTabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FRM_JunctionDrag = New System.Windows.Forms.GroupBox()
        Me.OPT_JunctionDrag_LeavePipes = New System.Windows.Forms.RadioButton()
        Me.OPT_JunctionDrag_MovePipes = New System.Windows.Forms.RadioButton()
        Me.FRM_PipeAdjust = New System.Windows.Forms.GroupBox()
        Me.CHK_PipeAdjust = New System.Windows.Forms.CheckBox()
        Me.FRM_ReverseSelectionBehavior = New System.Windows.Forms.GroupBox()
        Me.CHK_ReverseSelectionBehavior = New System.Windows.Forms.CheckBox()
        Me.FRA_AutoInc = New System.Windows.Forms.GroupBox()
        Me.CMB_JctAutoInc = New CodeBase.AFTComboBox()
        Me.CMB_PipeAutoInc = New CodeBase.AFTComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPipeAutoInc = New System.Windows.Forms.Label()
        Me.FRM_ClosedPipe = New System.Windows.Forms.GroupBox()
        Me.CMB_ClosedStyle = New CodeBase.AFTComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LBL_Sample_ClosedLine = New System.Windows.Forms.Label()
        Me.FRM_PipeThickness = New System.Windows.Forms.GroupBox()
        Me.CMB_Units = New CodeBase.AFTComboBox()
        Me.TXT_MaxThick = New System.Windows.Forms.TextBox()
        Me.TXT_MinThick = New System.Windows.Forms.TextBox()
        Me.TXT_MaxDia = New System.Windows.Forms.TextBox()
        Me.TXT_MinDia = New System.Windows.Forms.TextBox()
        Me.OPT_PipeThickness_VaryUserSpecify = New System.Windows.Forms.RadioButton()
        Me.OPT_PipeThickness_VaryWithDia = New System.Windows.Forms.RadioButton()
        Me.OPT_PipeThickness_AllSame = New System.Windows.Forms.RadioButton()
        Me.CMB_PipeThickness = New CodeBase.AFTComboBox()
        Me.LBL_Thickness = New System.Windows.Forms.Label()
        Me.LBL_Diameter = New System.Windows.Forms.Label()
        Me.LBL_Max = New System.Windows.Forms.Label()
        Me.LBL_Min = New System.Windows.Forms.Label()
        Me.LBL_PipeThickness = New System.Windows.Forms.Label()
        Me.LBL_Sample_PipeLine = New System.Windows.Forms.Label()
        Me.C1DockingTabPage4 = New CodeBase.AFTTabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FRM_IconSize = New System.Windows.Forms.GroupBox()
        Me.CMB_IconSize = New CodeBase.AFTComboBox()
        Me.IMG_IconSize = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.FRM_DrawingGuides = New System.Windows.Forms.GroupBox()
        Me.CHK_SnapToGrid = New System.Windows.Forms.CheckBox()
        Me.CHK_Orthogonal = New System.Windows.Forms.CheckBox()
        Me.FRM_Grid = New System.Windows.Forms.GroupBox()
        Me.CHK_ShowGrid = New System.Windows.Forms.CheckBox()
        Me.OPT_Grid_None = New System.Windows.Forms.RadioButton()
        Me.OPT_Grid_Fine = New System.Windows.Forms.RadioButton()
        Me.OPT_Grid_Medium = New System.Windows.Forms.RadioButton()
        Me.OPT_Grid_Coarse = New System.Windows.Forms.RadioButton()
        Me.FRM_ShowGrid = New System.Windows.Forms.GroupBox()
        Me.CMB_GridStyle = New CodeBase.AFTComboBox()
        Me.LBL_Sample_GridLine = New System.Windows.Forms.Label()
        Me.LBL_GridStyle = New System.Windows.Forms.Label()
        Me.FRM_Popup = New System.Windows.Forms.GroupBox()
        Me.CHK_Popup = New System.Windows.Forms.CheckBox()
        Me.FRM_SpecialCondGraphics = New System.Windows.Forms.GroupBox()
        Me.CHK_ClosedJctOutline = New System.Windows.Forms.CheckBox()
        Me.FRM_BackgroundScaling = New System.Windows.Forms.GroupBox()
        Me.TXT_BackgroundScaling = New System.Windows.Forms.TextBox()
        Me.LBL_BackgroundScaling = New System.Windows.Forms.Label()
        Me.FRM_PipeArrow = New System.Windows.Forms.GroupBox()
        Me.CMB_PipeArrow = New CodeBase.AFTComboBox()
        Me.OPT_PipeArrow_OnPipe = New System.Windows.Forms.RadioButton()
        Me.OPT_PipeArrow_WithLabel = New System.Windows.Forms.RadioButton()
        Me.FRM_LabelDrag = New System.Windows.Forms.GroupBox()
        Me.OPT_LabelDrag_ShiftOnly = New System.Windows.Forms.RadioButton()
        Me.OPT_LabelDrag_Always = New System.Windows.Forms.RadioButton()
        Me.FRM_JctLab = New System.Windows.Forms.GroupBox()
        Me.OPT_JctLabLoc_Left = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_BottomLeft = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_Bottom = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_BottomRight = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_Right = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_TopLeft = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_Top = New System.Windows.Forms.RadioButton()
        Me.OPT_JctLabLoc_TopRight = New System.Windows.Forms.RadioButton()
        Me.IMG_JctLab = New System.Windows.Forms.PictureBox()
        Me.FRM_ShowNameNum = New System.Windows.Forms.GroupBox()
        Me.OPT_ShowNameNum_Both = New System.Windows.Forms.RadioButton()
        Me.OPT_ShowNameNum_NameOnly = New System.Windows.Forms.RadioButton()
        Me.OPT_ShowNameNum_NumberOnly = New System.Windows.Forms.RadioButton()
        Me.FRM_PSIMPipeOptions = New System.Windows.Forms.GroupBox()
        Me.CMB_PSIMPipeThickness = New CodeBase.AFTComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FRM_Symbols = New System.Windows.Forms.GroupBox()
        Me.GRD_Symbols = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.C1DockingTabPage5 = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel()
        Me.BTN_SetBackgroundSame = New System.Windows.Forms.Button()
        Me.GRD_ColorsDefined = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.frmFonts = New System.Windows.Forms.GroupBox()
        Me.BTN_Fonts = New System.Windows.Forms.Button()
        Me.LBL_FontHeader = New System.Windows.Forms.Label()
        Me.LBL_Font = New System.Windows.Forms.Label()
        Me.BTN_SetColors = New System.Windows.Forms.Button()
        Me.C1DockingTabPage6 = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel()
        Me.BTN_DeleteBackupLocations = New System.Windows.Forms.Button()
        Me.LST_BackUpLocations = New CodeBase.AFTListBox()
        Me.BTN_BrowseBackupLocations = New System.Windows.Forms.Button()
        Me.LBL_BackupInfo = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.FRA_Backups = New System.Windows.Forms.GroupBox()
        Me.CHK_AutoSave = New System.Windows.Forms.CheckBox()
        Me.CMB_NumBackups = New CodeBase.AFTComboBox()
        Me.CMB_AutoSaveTime = New CodeBase.AFTComboBox()
        Me.LBL_NumBackups = New System.Windows.Forms.Label()
        Me.LBL_Mins = New System.Windows.Forms.Label()
        Me.FRM_SaveScenario = New System.Windows.Forms.GroupBox()
        Me.CHK_ShowOpenPrompt = New System.Windows.Forms.CheckBox()
        Me.CHK_SaveLastScenario = New System.Windows.Forms.CheckBox()
        Me.C1DockingTabPage7 = New CodeBase.AFTTabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.C1DockingTabPage8 = New CodeBase.AFTTabPage()
        Me.C1DockingTabPage9 = New CodeBase.AFTTabPage()
        Me.BTN_Previous = New System.Windows.Forms.Button()
        Me.BTN_Next = New System.Windows.Forms.Button()
        Me.PNL_FastTrackBanner = New CodeBase.AFTPanel()
        CType(Me.TAB_Preferences, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Preferences.SuspendLayout()
        Me.C1DockingTabPage2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.FRM_UnitSystem.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me._FRM_TabFolder_0.SuspendLayout()
        Me.FRM_LossModel.SuspendLayout()
        Me.FRM_HGL.SuspendLayout()
        Me.FRM_FlowRate.SuspendLayout()
        Me.FRM_Elevation.SuspendLayout()
        Me.FRM_Design.SuspendLayout()
        Me.C1DockingTabPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FRM_JunctionDrag.SuspendLayout()
        Me.FRM_PipeAdjust.SuspendLayout()
        Me.FRM_ReverseSelectionBehavior.SuspendLayout()
        Me.FRA_AutoInc.SuspendLayout()
        Me.FRM_ClosedPipe.SuspendLayout()
        Me.FRM_PipeThickness.SuspendLayout()
        Me.C1DockingTabPage4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.FRM_IconSize.SuspendLayout()
        CType(Me.IMG_IconSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.FRM_DrawingGuides.SuspendLayout()
        Me.FRM_Grid.SuspendLayout()
        Me.FRM_ShowGrid.SuspendLayout()
        Me.FRM_Popup.SuspendLayout()
        Me.FRM_SpecialCondGraphics.SuspendLayout()
        Me.FRM_BackgroundScaling.SuspendLayout()
        Me.FRM_PipeArrow.SuspendLayout()
        Me.FRM_LabelDrag.SuspendLayout()
        Me.FRM_JctLab.SuspendLayout()
        CType(Me.IMG_JctLab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_ShowNameNum.SuspendLayout()
        Me.FRM_PSIMPipeOptions.SuspendLayout()
        Me.FRM_Symbols.SuspendLayout()
        CType(Me.GRD_Symbols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage5.SuspendLayout()
        Me._FRM_TabFolder_2.SuspendLayout()
        CType(Me.GRD_ColorsDefined, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmFonts.SuspendLayout()
        Me.C1DockingTabPage6.SuspendLayout()
        Me._FRM_TabFolder_3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.FRA_Backups.SuspendLayout()
        Me.FRM_SaveScenario.SuspendLayout()
        Me.C1DockingTabPage7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Close
        '
        Me.BTN_Close.Image = My.Resources.Resources.aft16_db_cancel_2
        Me.BTN_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Close.Location = New System.Drawing.Point(589, 585)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(161, 28)
        Me.BTN_Close.TabIndex = 3
        Me.BTN_Close.Text = "    Cancel and Don't Save"
        Me.BTN_Close.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.tl_Common_1004_save
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(379, 585)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(194, 28)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "    Save as Defaults and Return"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TAB_Preferences
        '
        Me.TAB_Preferences.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage2)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage1)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage3)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage4)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage5)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage6)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage7)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage8)
        Me.TAB_Preferences.TabPages.Add(Me.C1DockingTabPage9)
        Me.TAB_Preferences.Location = New System.Drawing.Point(22, 69)
        Me.TAB_Preferences.Name = "TAB_Preferences"
        Me.TAB_Preferences.SelectedIndex = 0
        Me.TAB_Preferences.Size = New System.Drawing.Size(750, 500)
        Me.TAB_Preferences.TabIndex = 2
        Me.TAB_Preferences.TabsSpacing = 5
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.LLBL_LatestRelease)
        Me.C1DockingTabPage2.Controls.Add(Me.GroupBox10)
        Me.C1DockingTabPage2.Controls.Add(Me.GroupBox3)
        Me.C1DockingTabPage2.Controls.Add(Me.FRM_UnitSystem)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage2.TabIndex = 0
        Me.C1DockingTabPage2.Text = "Units"
        '
        'LLBL_LatestRelease
        '
        Me.LLBL_LatestRelease.BackColor = System.Drawing.Color.Transparent
        Me.LLBL_LatestRelease.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LLBL_LatestRelease.ForeColor = System.Drawing.Color.Black
        Me.LLBL_LatestRelease.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LLBL_LatestRelease.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_LatestRelease.Location = New System.Drawing.Point(326, 20)
        Me.LLBL_LatestRelease.Name = "LLBL_LatestRelease"
        Me.LLBL_LatestRelease.Size = New System.Drawing.Size(224, 25)
        Me.LLBL_LatestRelease.TabIndex = 5
        Me.LLBL_LatestRelease.TabStop = True
        Me.LLBL_LatestRelease.Text = "Show Application Configuration Wizard"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CheckBox11)
        Me.GroupBox10.Controls.Add(Me.CheckBox10)
        Me.GroupBox10.Controls.Add(Me.CheckBox3)
        Me.GroupBox10.Location = New System.Drawing.Point(24, 202)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(264, 105)
        Me.GroupBox10.TabIndex = 3
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Special Units for Industry"
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(17, 73)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox11.TabIndex = 2
        Me.CheckBox11.Text = "Civil (e.g. in acre-ft/day)"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(17, 50)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox10.TabIndex = 1
        Me.CheckBox10.Text = "Ducting (e.g. in H2O)"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(17, 27)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(152, 17)
        Me.CheckBox3.TabIndex = 0
        Me.CheckBox3.Text = "Oil && Gas (e.g. barrels/day)"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.GroupBox3.Controls.Add(Me.RadioButton4)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 124)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 72)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Units Shown"
        '
        'RadioButton3
        '
        Me.RadioButton3.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton3.Location = New System.Drawing.Point(13, 21)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton3.Size = New System.Drawing.Size(174, 17)
        Me.RadioButton3.TabIndex = 3
        Me.RadioButton3.Tag = "1"
        Me.RadioButton3.Text = "Show Common Units Only"
        Me.RadioButton3.UseVisualStyleBackColor = False
        '
        'RadioButton4
        '
        Me.RadioButton4.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton4.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton4.Location = New System.Drawing.Point(13, 42)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton4.Size = New System.Drawing.Size(174, 17)
        Me.RadioButton4.TabIndex = 4
        Me.RadioButton4.Tag = "2"
        Me.RadioButton4.Text = "Use Complete Unit Set"
        Me.RadioButton4.UseVisualStyleBackColor = False
        '
        'FRM_UnitSystem
        '
        Me.FRM_UnitSystem.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_UnitSystem.Controls.Add(Me.OPT_UnitSystem_BothMetric)
        Me.FRM_UnitSystem.Controls.Add(Me.BTN_SetCustomUnits)
        Me.FRM_UnitSystem.Controls.Add(Me.OPT_UnitSystem_BothUS)
        Me.FRM_UnitSystem.Controls.Add(Me.OPT_UnitSystem_US)
        Me.FRM_UnitSystem.Controls.Add(Me.OPT_UnitSystem_Metric)
        Me.FRM_UnitSystem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_UnitSystem.Location = New System.Drawing.Point(20, 20)
        Me.FRM_UnitSystem.Name = "FRM_UnitSystem"
        Me.FRM_UnitSystem.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_UnitSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_UnitSystem.Size = New System.Drawing.Size(268, 98)
        Me.FRM_UnitSystem.TabIndex = 1
        Me.FRM_UnitSystem.TabStop = False
        Me.FRM_UnitSystem.Text = "Unit System"
        '
        'OPT_UnitSystem_BothMetric
        '
        Me.OPT_UnitSystem_BothMetric.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UnitSystem_BothMetric.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UnitSystem_BothMetric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UnitSystem_BothMetric.Location = New System.Drawing.Point(113, 39)
        Me.OPT_UnitSystem_BothMetric.Name = "OPT_UnitSystem_BothMetric"
        Me.OPT_UnitSystem_BothMetric.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UnitSystem_BothMetric.Size = New System.Drawing.Size(166, 17)
        Me.OPT_UnitSystem_BothMetric.TabIndex = 3
        Me.OPT_UnitSystem_BothMetric.Tag = "0"
        Me.OPT_UnitSystem_BothMetric.Text = "Both with Metric Defaults"
        Me.OPT_UnitSystem_BothMetric.UseVisualStyleBackColor = False
        '
        'BTN_SetCustomUnits
        '
        Me.BTN_SetCustomUnits.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetCustomUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetCustomUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetCustomUnits.Location = New System.Drawing.Point(16, 66)
        Me.BTN_SetCustomUnits.Name = "BTN_SetCustomUnits"
        Me.BTN_SetCustomUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetCustomUnits.Size = New System.Drawing.Size(114, 23)
        Me.BTN_SetCustomUnits.TabIndex = 4
        Me.BTN_SetCustomUnits.Text = "&Apply Default Units"
        Me.BTN_SetCustomUnits.UseVisualStyleBackColor = False
        '
        'OPT_UnitSystem_BothUS
        '
        Me.OPT_UnitSystem_BothUS.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UnitSystem_BothUS.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UnitSystem_BothUS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UnitSystem_BothUS.Location = New System.Drawing.Point(113, 18)
        Me.OPT_UnitSystem_BothUS.Name = "OPT_UnitSystem_BothUS"
        Me.OPT_UnitSystem_BothUS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UnitSystem_BothUS.Size = New System.Drawing.Size(166, 17)
        Me.OPT_UnitSystem_BothUS.TabIndex = 1
        Me.OPT_UnitSystem_BothUS.Tag = "0"
        Me.OPT_UnitSystem_BothUS.Text = "Both with US Defaults"
        Me.OPT_UnitSystem_BothUS.UseVisualStyleBackColor = False
        '
        'OPT_UnitSystem_US
        '
        Me.OPT_UnitSystem_US.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UnitSystem_US.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UnitSystem_US.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UnitSystem_US.Location = New System.Drawing.Point(16, 18)
        Me.OPT_UnitSystem_US.Name = "OPT_UnitSystem_US"
        Me.OPT_UnitSystem_US.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UnitSystem_US.Size = New System.Drawing.Size(91, 17)
        Me.OPT_UnitSystem_US.TabIndex = 0
        Me.OPT_UnitSystem_US.Tag = "1"
        Me.OPT_UnitSystem_US.Text = "US"
        Me.OPT_UnitSystem_US.UseVisualStyleBackColor = False
        '
        'OPT_UnitSystem_Metric
        '
        Me.OPT_UnitSystem_Metric.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UnitSystem_Metric.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UnitSystem_Metric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UnitSystem_Metric.Location = New System.Drawing.Point(16, 39)
        Me.OPT_UnitSystem_Metric.Name = "OPT_UnitSystem_Metric"
        Me.OPT_UnitSystem_Metric.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UnitSystem_Metric.Size = New System.Drawing.Size(95, 17)
        Me.OPT_UnitSystem_Metric.TabIndex = 2
        Me.OPT_UnitSystem_Metric.Tag = "2"
        Me.OPT_UnitSystem_Metric.Text = "Metric"
        Me.OPT_UnitSystem_Metric.UseVisualStyleBackColor = False
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me._FRM_TabFolder_0)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Parameters"
        '
        '_FRM_TabFolder_0
        '
        Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_LossModel)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_HGL)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_FlowRate)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_Elevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_Design)
        Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_0.Location = New System.Drawing.Point(15, 21)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_0.Size = New System.Drawing.Size(587, 334)
        Me._FRM_TabFolder_0.TabIndex = 0
        '
        'FRM_LossModel
        '
        Me.FRM_LossModel.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_LossModel.Controls.Add(Me.CMB_DefaultMaterial)
        Me.FRM_LossModel.Controls.Add(Me.CMB_RoughnessType)
        Me.FRM_LossModel.Controls.Add(Me.CHK_UseLastPipeData)
        Me.FRM_LossModel.Controls.Add(Me.LBL_DefaultMaterial)
        Me.FRM_LossModel.Controls.Add(Me.LBL_FrictionModel)
        Me.FRM_LossModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_LossModel.Location = New System.Drawing.Point(18, 8)
        Me.FRM_LossModel.Name = "FRM_LossModel"
        Me.FRM_LossModel.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_LossModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_LossModel.Size = New System.Drawing.Size(251, 144)
        Me.FRM_LossModel.TabIndex = 0
        Me.FRM_LossModel.TabStop = False
        Me.FRM_LossModel.Text = "Default Pipe Data"
        '
        'CMB_DefaultMaterial
        '
        Me.CMB_DefaultMaterial.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DefaultMaterial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DefaultMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DefaultMaterial.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DefaultMaterial.Location = New System.Drawing.Point(25, 63)
        Me.CMB_DefaultMaterial.Name = "CMB_DefaultMaterial"
        Me.CMB_DefaultMaterial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DefaultMaterial.Size = New System.Drawing.Size(215, 21)
        Me.CMB_DefaultMaterial.Sorted = True
        Me.CMB_DefaultMaterial.TabIndex = 2
        '
        'CMB_RoughnessType
        '
        Me.CMB_RoughnessType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_RoughnessType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_RoughnessType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RoughnessType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_RoughnessType.Location = New System.Drawing.Point(25, 110)
        Me.CMB_RoughnessType.Name = "CMB_RoughnessType"
        Me.CMB_RoughnessType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_RoughnessType.Size = New System.Drawing.Size(215, 21)
        Me.CMB_RoughnessType.TabIndex = 4
        '
        'CHK_UseLastPipeData
        '
        Me.CHK_UseLastPipeData.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_UseLastPipeData.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_UseLastPipeData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_UseLastPipeData.Location = New System.Drawing.Point(11, 20)
        Me.CHK_UseLastPipeData.Name = "CHK_UseLastPipeData"
        Me.CHK_UseLastPipeData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_UseLastPipeData.Size = New System.Drawing.Size(215, 20)
        Me.CHK_UseLastPipeData.TabIndex = 0
        Me.CHK_UseLastPipeData.Text = "Use Most Recent Pipe Si&ze Data"
        Me.CHK_UseLastPipeData.UseVisualStyleBackColor = False
        '
        'LBL_DefaultMaterial
        '
        Me.LBL_DefaultMaterial.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DefaultMaterial.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DefaultMaterial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DefaultMaterial.Location = New System.Drawing.Point(11, 45)
        Me.LBL_DefaultMaterial.Name = "LBL_DefaultMaterial"
        Me.LBL_DefaultMaterial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DefaultMaterial.Size = New System.Drawing.Size(80, 20)
        Me.LBL_DefaultMaterial.TabIndex = 1
        Me.LBL_DefaultMaterial.Text = "Default Material:"
        '
        'LBL_FrictionModel
        '
        Me.LBL_FrictionModel.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_FrictionModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FrictionModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FrictionModel.Location = New System.Drawing.Point(11, 92)
        Me.LBL_FrictionModel.Name = "LBL_FrictionModel"
        Me.LBL_FrictionModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FrictionModel.Size = New System.Drawing.Size(80, 20)
        Me.LBL_FrictionModel.TabIndex = 3
        Me.LBL_FrictionModel.Text = "Friction Mode&l:"
        '
        'FRM_HGL
        '
        Me.FRM_HGL.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_HGL.Controls.Add(Me.OPT_Pressure)
        Me.FRM_HGL.Controls.Add(Me.OPT_HGL)
        Me.FRM_HGL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_HGL.Location = New System.Drawing.Point(278, 233)
        Me.FRM_HGL.Name = "FRM_HGL"
        Me.FRM_HGL.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_HGL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_HGL.Size = New System.Drawing.Size(190, 71)
        Me.FRM_HGL.TabIndex = 4
        Me.FRM_HGL.TabStop = False
        Me.FRM_HGL.Text = "Head/Pressure"
        '
        'OPT_Pressure
        '
        Me.OPT_Pressure.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Pressure.Location = New System.Drawing.Point(10, 42)
        Me.OPT_Pressure.Name = "OPT_Pressure"
        Me.OPT_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Pressure.Size = New System.Drawing.Size(95, 20)
        Me.OPT_Pressure.TabIndex = 1
        Me.OPT_Pressure.TabStop = True
        Me.OPT_Pressure.Text = "Pr&essure"
        Me.OPT_Pressure.UseVisualStyleBackColor = False
        '
        'OPT_HGL
        '
        Me.OPT_HGL.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_HGL.Checked = True
        Me.OPT_HGL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_HGL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_HGL.Location = New System.Drawing.Point(10, 20)
        Me.OPT_HGL.Name = "OPT_HGL"
        Me.OPT_HGL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_HGL.Size = New System.Drawing.Size(91, 20)
        Me.OPT_HGL.TabIndex = 0
        Me.OPT_HGL.TabStop = True
        Me.OPT_HGL.Text = "He&ad"
        Me.OPT_HGL.UseVisualStyleBackColor = False
        '
        'FRM_FlowRate
        '
        Me.FRM_FlowRate.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FlowRate.Controls.Add(Me.OPT_VolumetricFlowRate)
        Me.FRM_FlowRate.Controls.Add(Me.OPT_MassFlowRate)
        Me.FRM_FlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FlowRate.Location = New System.Drawing.Point(278, 155)
        Me.FRM_FlowRate.Name = "FRM_FlowRate"
        Me.FRM_FlowRate.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FlowRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FlowRate.Size = New System.Drawing.Size(190, 71)
        Me.FRM_FlowRate.TabIndex = 3
        Me.FRM_FlowRate.TabStop = False
        Me.FRM_FlowRate.Text = "Flow Rate"
        '
        'OPT_VolumetricFlowRate
        '
        Me.OPT_VolumetricFlowRate.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_VolumetricFlowRate.Checked = True
        Me.OPT_VolumetricFlowRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_VolumetricFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_VolumetricFlowRate.Location = New System.Drawing.Point(10, 20)
        Me.OPT_VolumetricFlowRate.Name = "OPT_VolumetricFlowRate"
        Me.OPT_VolumetricFlowRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_VolumetricFlowRate.Size = New System.Drawing.Size(134, 20)
        Me.OPT_VolumetricFlowRate.TabIndex = 0
        Me.OPT_VolumetricFlowRate.TabStop = True
        Me.OPT_VolumetricFlowRate.Text = "Volumetr&ic Flow Rate"
        Me.OPT_VolumetricFlowRate.UseVisualStyleBackColor = False
        '
        'OPT_MassFlowRate
        '
        Me.OPT_MassFlowRate.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_MassFlowRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_MassFlowRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_MassFlowRate.Location = New System.Drawing.Point(10, 42)
        Me.OPT_MassFlowRate.Name = "OPT_MassFlowRate"
        Me.OPT_MassFlowRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_MassFlowRate.Size = New System.Drawing.Size(134, 20)
        Me.OPT_MassFlowRate.TabIndex = 1
        Me.OPT_MassFlowRate.TabStop = True
        Me.OPT_MassFlowRate.Text = "Mass Flo&w Rate"
        Me.OPT_MassFlowRate.UseVisualStyleBackColor = False
        '
        'FRM_Elevation
        '
        Me.FRM_Elevation.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Elevation.Controls.Add(Me.OPT_ElevationSpecified_UseMostRecent)
        Me.FRM_Elevation.Controls.Add(Me.OPT_ElevationSpecified_Unspecified)
        Me.FRM_Elevation.Controls.Add(Me.OPT_ElevationSpecified_Specified)
        Me.FRM_Elevation.Controls.Add(Me.CMB_DefaultElevationUnits)
        Me.FRM_Elevation.Controls.Add(Me.TXT_DefaultElevation)
        Me.FRM_Elevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Elevation.Location = New System.Drawing.Point(280, 8)
        Me.FRM_Elevation.Name = "FRM_Elevation"
        Me.FRM_Elevation.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Elevation.Size = New System.Drawing.Size(190, 120)
        Me.FRM_Elevation.TabIndex = 1
        Me.FRM_Elevation.TabStop = False
        Me.FRM_Elevation.Text = "Default Elevation"
        '
        'OPT_ElevationSpecified_UseMostRecent
        '
        Me.OPT_ElevationSpecified_UseMostRecent.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ElevationSpecified_UseMostRecent.Checked = True
        Me.OPT_ElevationSpecified_UseMostRecent.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ElevationSpecified_UseMostRecent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ElevationSpecified_UseMostRecent.Location = New System.Drawing.Point(11, 40)
        Me.OPT_ElevationSpecified_UseMostRecent.Name = "OPT_ElevationSpecified_UseMostRecent"
        Me.OPT_ElevationSpecified_UseMostRecent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ElevationSpecified_UseMostRecent.Size = New System.Drawing.Size(153, 20)
        Me.OPT_ElevationSpecified_UseMostRecent.TabIndex = 1
        Me.OPT_ElevationSpecified_UseMostRecent.TabStop = True
        Me.OPT_ElevationSpecified_UseMostRecent.Tag = "2"
        Me.OPT_ElevationSpecified_UseMostRecent.Text = "Use Most Recent"
        Me.OPT_ElevationSpecified_UseMostRecent.UseVisualStyleBackColor = False
        '
        'OPT_ElevationSpecified_Unspecified
        '
        Me.OPT_ElevationSpecified_Unspecified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ElevationSpecified_Unspecified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ElevationSpecified_Unspecified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ElevationSpecified_Unspecified.Location = New System.Drawing.Point(11, 20)
        Me.OPT_ElevationSpecified_Unspecified.Name = "OPT_ElevationSpecified_Unspecified"
        Me.OPT_ElevationSpecified_Unspecified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ElevationSpecified_Unspecified.Size = New System.Drawing.Size(153, 20)
        Me.OPT_ElevationSpecified_Unspecified.TabIndex = 0
        Me.OPT_ElevationSpecified_Unspecified.TabStop = True
        Me.OPT_ElevationSpecified_Unspecified.Tag = "0"
        Me.OPT_ElevationSpecified_Unspecified.Text = "U&nspecified"
        Me.OPT_ElevationSpecified_Unspecified.UseVisualStyleBackColor = False
        '
        'OPT_ElevationSpecified_Specified
        '
        Me.OPT_ElevationSpecified_Specified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ElevationSpecified_Specified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ElevationSpecified_Specified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ElevationSpecified_Specified.Location = New System.Drawing.Point(11, 60)
        Me.OPT_ElevationSpecified_Specified.Name = "OPT_ElevationSpecified_Specified"
        Me.OPT_ElevationSpecified_Specified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ElevationSpecified_Specified.Size = New System.Drawing.Size(145, 20)
        Me.OPT_ElevationSpecified_Specified.TabIndex = 2
        Me.OPT_ElevationSpecified_Specified.TabStop = True
        Me.OPT_ElevationSpecified_Specified.Tag = "1"
        Me.OPT_ElevationSpecified_Specified.Text = "Spe&cified"
        Me.OPT_ElevationSpecified_Specified.UseVisualStyleBackColor = False
        '
        'CMB_DefaultElevationUnits
        '
        Me.CMB_DefaultElevationUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DefaultElevationUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DefaultElevationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DefaultElevationUnits.Enabled = False
        Me.CMB_DefaultElevationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DefaultElevationUnits.Location = New System.Drawing.Point(86, 86)
        Me.CMB_DefaultElevationUnits.Name = "CMB_DefaultElevationUnits"
        Me.CMB_DefaultElevationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DefaultElevationUnits.Size = New System.Drawing.Size(96, 21)
        Me.CMB_DefaultElevationUnits.TabIndex = 4
        '
        'TXT_DefaultElevation
        '
        Me.TXT_DefaultElevation.AcceptsReturn = True
        Me.TXT_DefaultElevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DefaultElevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DefaultElevation.Enabled = False
        Me.TXT_DefaultElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DefaultElevation.Location = New System.Drawing.Point(24, 86)
        Me.TXT_DefaultElevation.MaxLength = 0
        Me.TXT_DefaultElevation.Name = "TXT_DefaultElevation"
        Me.TXT_DefaultElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DefaultElevation.Size = New System.Drawing.Size(57, 20)
        Me.TXT_DefaultElevation.TabIndex = 3
        '
        'FRM_Design
        '
        Me.FRM_Design.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorHeatTransfer)
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorPump)
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorPipeLosses)
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorPipe)
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorJct)
        Me.FRM_Design.Controls.Add(Me.LBL_DesignFactorHeatTransfer)
        Me.FRM_Design.Controls.Add(Me.LBL_DesignFactorPump)
        Me.FRM_Design.Controls.Add(Me.LBL_DesignFactorPipeLosses)
        Me.FRM_Design.Controls.Add(Me.LBL_DesignFactorPipe)
        Me.FRM_Design.Controls.Add(Me.LBL_DesignFactorJct)
        Me.FRM_Design.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Design.Location = New System.Drawing.Point(18, 155)
        Me.FRM_Design.Name = "FRM_Design"
        Me.FRM_Design.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Design.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Design.Size = New System.Drawing.Size(251, 148)
        Me.FRM_Design.TabIndex = 2
        Me.FRM_Design.TabStop = False
        Me.FRM_Design.Text = "Default Design Factors"
        '
        'TXT_DesignFactorHeatTransfer
        '
        Me.TXT_DesignFactorHeatTransfer.AcceptsReturn = True
        Me.TXT_DesignFactorHeatTransfer.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignFactorHeatTransfer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignFactorHeatTransfer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignFactorHeatTransfer.Location = New System.Drawing.Point(189, 119)
        Me.TXT_DesignFactorHeatTransfer.MaxLength = 0
        Me.TXT_DesignFactorHeatTransfer.Name = "TXT_DesignFactorHeatTransfer"
        Me.TXT_DesignFactorHeatTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignFactorHeatTransfer.Size = New System.Drawing.Size(33, 20)
        Me.TXT_DesignFactorHeatTransfer.TabIndex = 9
        Me.TXT_DesignFactorHeatTransfer.Text = "1"
        '
        'TXT_DesignFactorPump
        '
        Me.TXT_DesignFactorPump.AcceptsReturn = True
        Me.TXT_DesignFactorPump.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignFactorPump.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignFactorPump.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignFactorPump.Location = New System.Drawing.Point(189, 95)
        Me.TXT_DesignFactorPump.MaxLength = 0
        Me.TXT_DesignFactorPump.Name = "TXT_DesignFactorPump"
        Me.TXT_DesignFactorPump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignFactorPump.Size = New System.Drawing.Size(33, 20)
        Me.TXT_DesignFactorPump.TabIndex = 7
        Me.TXT_DesignFactorPump.Text = "1"
        '
        'TXT_DesignFactorPipeLosses
        '
        Me.TXT_DesignFactorPipeLosses.AcceptsReturn = True
        Me.TXT_DesignFactorPipeLosses.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignFactorPipeLosses.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignFactorPipeLosses.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignFactorPipeLosses.Location = New System.Drawing.Point(189, 45)
        Me.TXT_DesignFactorPipeLosses.MaxLength = 0
        Me.TXT_DesignFactorPipeLosses.Name = "TXT_DesignFactorPipeLosses"
        Me.TXT_DesignFactorPipeLosses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignFactorPipeLosses.Size = New System.Drawing.Size(33, 20)
        Me.TXT_DesignFactorPipeLosses.TabIndex = 3
        Me.TXT_DesignFactorPipeLosses.Text = "1"
        '
        'TXT_DesignFactorPipe
        '
        Me.TXT_DesignFactorPipe.AcceptsReturn = True
        Me.TXT_DesignFactorPipe.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignFactorPipe.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignFactorPipe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignFactorPipe.Location = New System.Drawing.Point(189, 20)
        Me.TXT_DesignFactorPipe.MaxLength = 0
        Me.TXT_DesignFactorPipe.Name = "TXT_DesignFactorPipe"
        Me.TXT_DesignFactorPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignFactorPipe.Size = New System.Drawing.Size(33, 20)
        Me.TXT_DesignFactorPipe.TabIndex = 1
        Me.TXT_DesignFactorPipe.Text = "1"
        '
        'TXT_DesignFactorJct
        '
        Me.TXT_DesignFactorJct.AcceptsReturn = True
        Me.TXT_DesignFactorJct.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesignFactorJct.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DesignFactorJct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DesignFactorJct.Location = New System.Drawing.Point(189, 70)
        Me.TXT_DesignFactorJct.MaxLength = 0
        Me.TXT_DesignFactorJct.Name = "TXT_DesignFactorJct"
        Me.TXT_DesignFactorJct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DesignFactorJct.Size = New System.Drawing.Size(33, 20)
        Me.TXT_DesignFactorJct.TabIndex = 5
        Me.TXT_DesignFactorJct.Text = "1"
        '
        'LBL_DesignFactorHeatTransfer
        '
        Me.LBL_DesignFactorHeatTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignFactorHeatTransfer.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignFactorHeatTransfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignFactorHeatTransfer.Location = New System.Drawing.Point(11, 121)
        Me.LBL_DesignFactorHeatTransfer.Name = "LBL_DesignFactorHeatTransfer"
        Me.LBL_DesignFactorHeatTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignFactorHeatTransfer.Size = New System.Drawing.Size(169, 18)
        Me.LBL_DesignFactorHeatTransfer.TabIndex = 8
        Me.LBL_DesignFactorHeatTransfer.Text = "Heat Trans&fer:"
        '
        'LBL_DesignFactorPump
        '
        Me.LBL_DesignFactorPump.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignFactorPump.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignFactorPump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignFactorPump.Location = New System.Drawing.Point(11, 98)
        Me.LBL_DesignFactorPump.Name = "LBL_DesignFactorPump"
        Me.LBL_DesignFactorPump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignFactorPump.Size = New System.Drawing.Size(169, 18)
        Me.LBL_DesignFactorPump.TabIndex = 6
        Me.LBL_DesignFactorPump.Text = "Pu&mp Added Pressure/Head:"
        '
        'LBL_DesignFactorPipeLosses
        '
        Me.LBL_DesignFactorPipeLosses.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignFactorPipeLosses.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignFactorPipeLosses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignFactorPipeLosses.Location = New System.Drawing.Point(11, 48)
        Me.LBL_DesignFactorPipeLosses.Name = "LBL_DesignFactorPipeLosses"
        Me.LBL_DesignFactorPipeLosses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignFactorPipeLosses.Size = New System.Drawing.Size(114, 18)
        Me.LBL_DesignFactorPipeLosses.TabIndex = 2
        Me.LBL_DesignFactorPipeLosses.Text = "Pipe Fittings && &Losses:"
        '
        'LBL_DesignFactorPipe
        '
        Me.LBL_DesignFactorPipe.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignFactorPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignFactorPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignFactorPipe.Location = New System.Drawing.Point(11, 23)
        Me.LBL_DesignFactorPipe.Name = "LBL_DesignFactorPipe"
        Me.LBL_DesignFactorPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignFactorPipe.Size = New System.Drawing.Size(114, 18)
        Me.LBL_DesignFactorPipe.TabIndex = 0
        Me.LBL_DesignFactorPipe.Text = "Pipe &Friction:"
        '
        'LBL_DesignFactorJct
        '
        Me.LBL_DesignFactorJct.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_DesignFactorJct.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DesignFactorJct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DesignFactorJct.Location = New System.Drawing.Point(11, 73)
        Me.LBL_DesignFactorJct.Name = "LBL_DesignFactorJct"
        Me.LBL_DesignFactorJct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DesignFactorJct.Size = New System.Drawing.Size(114, 18)
        Me.LBL_DesignFactorJct.TabIndex = 4
        Me.LBL_DesignFactorJct.Text = "&Junction Friction:"
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.Controls.Add(Me.Panel1)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage3.TabIndex = 0
        Me.C1DockingTabPage3.Text = "Pipes and Junction"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.FRM_JunctionDrag)
        Me.Panel1.Controls.Add(Me.FRM_PipeAdjust)
        Me.Panel1.Controls.Add(Me.FRM_ReverseSelectionBehavior)
        Me.Panel1.Controls.Add(Me.FRA_AutoInc)
        Me.Panel1.Controls.Add(Me.FRM_ClosedPipe)
        Me.Panel1.Controls.Add(Me.FRM_PipeThickness)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel1.Size = New System.Drawing.Size(595, 424)
        Me.Panel1.TabIndex = 0
        '
        'FRM_JunctionDrag
        '
        Me.FRM_JunctionDrag.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_JunctionDrag.Controls.Add(Me.OPT_JunctionDrag_LeavePipes)
        Me.FRM_JunctionDrag.Controls.Add(Me.OPT_JunctionDrag_MovePipes)
        Me.FRM_JunctionDrag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_JunctionDrag.Location = New System.Drawing.Point(343, 12)
        Me.FRM_JunctionDrag.Name = "FRM_JunctionDrag"
        Me.FRM_JunctionDrag.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_JunctionDrag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_JunctionDrag.Size = New System.Drawing.Size(236, 73)
        Me.FRM_JunctionDrag.TabIndex = 1
        Me.FRM_JunctionDrag.TabStop = False
        Me.FRM_JunctionDrag.Text = "Action When Dragging Junctions"
        '
        'OPT_JunctionDrag_LeavePipes
        '
        Me.OPT_JunctionDrag_LeavePipes.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JunctionDrag_LeavePipes.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JunctionDrag_LeavePipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JunctionDrag_LeavePipes.Location = New System.Drawing.Point(9, 40)
        Me.OPT_JunctionDrag_LeavePipes.Name = "OPT_JunctionDrag_LeavePipes"
        Me.OPT_JunctionDrag_LeavePipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JunctionDrag_LeavePipes.Size = New System.Drawing.Size(211, 20)
        Me.OPT_JunctionDrag_LeavePipes.TabIndex = 1
        Me.OPT_JunctionDrag_LeavePipes.TabStop = True
        Me.OPT_JunctionDrag_LeavePipes.Tag = "1"
        Me.OPT_JunctionDrag_LeavePipes.Text = "Leave Co&nnected Pipes in Place"
        Me.OPT_JunctionDrag_LeavePipes.UseVisualStyleBackColor = False
        '
        'OPT_JunctionDrag_MovePipes
        '
        Me.OPT_JunctionDrag_MovePipes.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JunctionDrag_MovePipes.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JunctionDrag_MovePipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JunctionDrag_MovePipes.Location = New System.Drawing.Point(9, 19)
        Me.OPT_JunctionDrag_MovePipes.Name = "OPT_JunctionDrag_MovePipes"
        Me.OPT_JunctionDrag_MovePipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JunctionDrag_MovePipes.Size = New System.Drawing.Size(211, 20)
        Me.OPT_JunctionDrag_MovePipes.TabIndex = 0
        Me.OPT_JunctionDrag_MovePipes.TabStop = True
        Me.OPT_JunctionDrag_MovePipes.Tag = "0"
        Me.OPT_JunctionDrag_MovePipes.Text = "&Move Pipes Connected with Junction"
        Me.OPT_JunctionDrag_MovePipes.UseVisualStyleBackColor = False
        '
        'FRM_PipeAdjust
        '
        Me.FRM_PipeAdjust.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PipeAdjust.Controls.Add(Me.CHK_PipeAdjust)
        Me.FRM_PipeAdjust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PipeAdjust.Location = New System.Drawing.Point(14, 362)
        Me.FRM_PipeAdjust.Name = "FRM_PipeAdjust"
        Me.FRM_PipeAdjust.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PipeAdjust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PipeAdjust.Size = New System.Drawing.Size(323, 49)
        Me.FRM_PipeAdjust.TabIndex = 5
        Me.FRM_PipeAdjust.TabStop = False
        Me.FRM_PipeAdjust.Text = "Pipe Endpoint Adjustments"
        '
        'CHK_PipeAdjust
        '
        Me.CHK_PipeAdjust.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_PipeAdjust.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_PipeAdjust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_PipeAdjust.Location = New System.Drawing.Point(13, 19)
        Me.CHK_PipeAdjust.Name = "CHK_PipeAdjust"
        Me.CHK_PipeAdjust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_PipeAdjust.Size = New System.Drawing.Size(298, 20)
        Me.CHK_PipeAdjust.TabIndex = 0
        Me.CHK_PipeAdjust.Text = "Automatically Adjust Pipe Endpoints to Junction Centers"
        Me.CHK_PipeAdjust.UseVisualStyleBackColor = False
        '
        'FRM_ReverseSelectionBehavior
        '
        Me.FRM_ReverseSelectionBehavior.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ReverseSelectionBehavior.Controls.Add(Me.CHK_ReverseSelectionBehavior)
        Me.FRM_ReverseSelectionBehavior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ReverseSelectionBehavior.Location = New System.Drawing.Point(14, 309)
        Me.FRM_ReverseSelectionBehavior.Name = "FRM_ReverseSelectionBehavior"
        Me.FRM_ReverseSelectionBehavior.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ReverseSelectionBehavior.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ReverseSelectionBehavior.Size = New System.Drawing.Size(323, 49)
        Me.FRM_ReverseSelectionBehavior.TabIndex = 4
        Me.FRM_ReverseSelectionBehavior.TabStop = False
        Me.FRM_ReverseSelectionBehavior.Text = "Action When Drawing Selection Right To Left"
        '
        'CHK_ReverseSelectionBehavior
        '
        Me.CHK_ReverseSelectionBehavior.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ReverseSelectionBehavior.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ReverseSelectionBehavior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ReverseSelectionBehavior.Location = New System.Drawing.Point(13, 19)
        Me.CHK_ReverseSelectionBehavior.Name = "CHK_ReverseSelectionBehavior"
        Me.CHK_ReverseSelectionBehavior.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ReverseSelectionBehavior.Size = New System.Drawing.Size(298, 20)
        Me.CHK_ReverseSelectionBehavior.TabIndex = 0
        Me.CHK_ReverseSelectionBehavior.Text = "Select Items Completely and Partially In Selection Box"
        Me.CHK_ReverseSelectionBehavior.UseVisualStyleBackColor = False
        '
        'FRA_AutoInc
        '
        Me.FRA_AutoInc.BackColor = System.Drawing.SystemColors.Control
        Me.FRA_AutoInc.Controls.Add(Me.CMB_JctAutoInc)
        Me.FRA_AutoInc.Controls.Add(Me.CMB_PipeAutoInc)
        Me.FRA_AutoInc.Controls.Add(Me.Label3)
        Me.FRA_AutoInc.Controls.Add(Me.lblPipeAutoInc)
        Me.FRA_AutoInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRA_AutoInc.Location = New System.Drawing.Point(347, 206)
        Me.FRA_AutoInc.Name = "FRA_AutoInc"
        Me.FRA_AutoInc.Padding = New System.Windows.Forms.Padding(0)
        Me.FRA_AutoInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRA_AutoInc.Size = New System.Drawing.Size(236, 73)
        Me.FRA_AutoInc.TabIndex = 3
        Me.FRA_AutoInc.TabStop = False
        Me.FRA_AutoInc.Text = "Auto Increment Labels"
        '
        'CMB_JctAutoInc
        '
        Me.CMB_JctAutoInc.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_JctAutoInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_JctAutoInc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_JctAutoInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_JctAutoInc.Location = New System.Drawing.Point(142, 44)
        Me.CMB_JctAutoInc.Name = "CMB_JctAutoInc"
        Me.CMB_JctAutoInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_JctAutoInc.Size = New System.Drawing.Size(71, 21)
        Me.CMB_JctAutoInc.TabIndex = 3
        '
        'CMB_PipeAutoInc
        '
        Me.CMB_PipeAutoInc.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PipeAutoInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PipeAutoInc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PipeAutoInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PipeAutoInc.Location = New System.Drawing.Point(142, 19)
        Me.CMB_PipeAutoInc.Name = "CMB_PipeAutoInc"
        Me.CMB_PipeAutoInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PipeAutoInc.Size = New System.Drawing.Size(71, 21)
        Me.CMB_PipeAutoInc.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(14, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Increment Junctions By:"
        '
        'lblPipeAutoInc
        '
        Me.lblPipeAutoInc.BackColor = System.Drawing.SystemColors.Control
        Me.lblPipeAutoInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPipeAutoInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPipeAutoInc.Location = New System.Drawing.Point(14, 25)
        Me.lblPipeAutoInc.Name = "lblPipeAutoInc"
        Me.lblPipeAutoInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPipeAutoInc.Size = New System.Drawing.Size(113, 13)
        Me.lblPipeAutoInc.TabIndex = 0
        Me.lblPipeAutoInc.Text = "Increment Pipes By:"
        '
        'FRM_ClosedPipe
        '
        Me.FRM_ClosedPipe.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ClosedPipe.Controls.Add(Me.CMB_ClosedStyle)
        Me.FRM_ClosedPipe.Controls.Add(Me.Label4)
        Me.FRM_ClosedPipe.Controls.Add(Me.LBL_Sample_ClosedLine)
        Me.FRM_ClosedPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ClosedPipe.Location = New System.Drawing.Point(14, 220)
        Me.FRM_ClosedPipe.Name = "FRM_ClosedPipe"
        Me.FRM_ClosedPipe.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ClosedPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ClosedPipe.Size = New System.Drawing.Size(323, 85)
        Me.FRM_ClosedPipe.TabIndex = 2
        Me.FRM_ClosedPipe.TabStop = False
        Me.FRM_ClosedPipe.Text = "Closed Pipe/Junction Options"
        '
        'CMB_ClosedStyle
        '
        Me.CMB_ClosedStyle.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ClosedStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ClosedStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ClosedStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ClosedStyle.Location = New System.Drawing.Point(194, 22)
        Me.CMB_ClosedStyle.Name = "CMB_ClosedStyle"
        Me.CMB_ClosedStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ClosedStyle.Size = New System.Drawing.Size(114, 21)
        Me.CMB_ClosedStyle.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(15, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(149, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Closed Pipe &Line Style:"
        '
        'LBL_Sample_ClosedLine
        '
        Me.LBL_Sample_ClosedLine.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Sample_ClosedLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Sample_ClosedLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Sample_ClosedLine.Location = New System.Drawing.Point(37, 50)
        Me.LBL_Sample_ClosedLine.Name = "LBL_Sample_ClosedLine"
        Me.LBL_Sample_ClosedLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Sample_ClosedLine.Size = New System.Drawing.Size(57, 17)
        Me.LBL_Sample_ClosedLine.TabIndex = 2
        Me.LBL_Sample_ClosedLine.Text = "Sample:"
        '
        'FRM_PipeThickness
        '
        Me.FRM_PipeThickness.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PipeThickness.Controls.Add(Me.CMB_Units)
        Me.FRM_PipeThickness.Controls.Add(Me.TXT_MaxThick)
        Me.FRM_PipeThickness.Controls.Add(Me.TXT_MinThick)
        Me.FRM_PipeThickness.Controls.Add(Me.TXT_MaxDia)
        Me.FRM_PipeThickness.Controls.Add(Me.TXT_MinDia)
        Me.FRM_PipeThickness.Controls.Add(Me.OPT_PipeThickness_VaryUserSpecify)
        Me.FRM_PipeThickness.Controls.Add(Me.OPT_PipeThickness_VaryWithDia)
        Me.FRM_PipeThickness.Controls.Add(Me.OPT_PipeThickness_AllSame)
        Me.FRM_PipeThickness.Controls.Add(Me.CMB_PipeThickness)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_Thickness)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_Diameter)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_Max)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_Min)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_PipeThickness)
        Me.FRM_PipeThickness.Controls.Add(Me.LBL_Sample_PipeLine)
        Me.FRM_PipeThickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PipeThickness.Location = New System.Drawing.Point(14, 12)
        Me.FRM_PipeThickness.Name = "FRM_PipeThickness"
        Me.FRM_PipeThickness.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PipeThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PipeThickness.Size = New System.Drawing.Size(323, 203)
        Me.FRM_PipeThickness.TabIndex = 0
        Me.FRM_PipeThickness.TabStop = False
        Me.FRM_PipeThickness.Text = "Pipe Line Options"
        '
        'CMB_Units
        '
        Me.CMB_Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Units.Location = New System.Drawing.Point(227, 145)
        Me.CMB_Units.Name = "CMB_Units"
        Me.CMB_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Units.Size = New System.Drawing.Size(86, 21)
        Me.CMB_Units.TabIndex = 11
        '
        'TXT_MaxThick
        '
        Me.TXT_MaxThick.AcceptsReturn = True
        Me.TXT_MaxThick.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxThick.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxThick.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxThick.Location = New System.Drawing.Point(162, 172)
        Me.TXT_MaxThick.MaxLength = 0
        Me.TXT_MaxThick.Name = "TXT_MaxThick"
        Me.TXT_MaxThick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxThick.Size = New System.Drawing.Size(58, 20)
        Me.TXT_MaxThick.TabIndex = 14
        '
        'TXT_MinThick
        '
        Me.TXT_MinThick.AcceptsReturn = True
        Me.TXT_MinThick.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinThick.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MinThick.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MinThick.Location = New System.Drawing.Point(97, 172)
        Me.TXT_MinThick.MaxLength = 0
        Me.TXT_MinThick.Name = "TXT_MinThick"
        Me.TXT_MinThick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MinThick.Size = New System.Drawing.Size(58, 20)
        Me.TXT_MinThick.TabIndex = 13
        '
        'TXT_MaxDia
        '
        Me.TXT_MaxDia.AcceptsReturn = True
        Me.TXT_MaxDia.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxDia.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxDia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxDia.Location = New System.Drawing.Point(161, 146)
        Me.TXT_MaxDia.MaxLength = 0
        Me.TXT_MaxDia.Name = "TXT_MaxDia"
        Me.TXT_MaxDia.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxDia.Size = New System.Drawing.Size(58, 20)
        Me.TXT_MaxDia.TabIndex = 10
        '
        'TXT_MinDia
        '
        Me.TXT_MinDia.AcceptsReturn = True
        Me.TXT_MinDia.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinDia.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MinDia.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MinDia.Location = New System.Drawing.Point(97, 146)
        Me.TXT_MinDia.MaxLength = 0
        Me.TXT_MinDia.Name = "TXT_MinDia"
        Me.TXT_MinDia.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MinDia.Size = New System.Drawing.Size(58, 20)
        Me.TXT_MinDia.TabIndex = 9
        '
        'OPT_PipeThickness_VaryUserSpecify
        '
        Me.OPT_PipeThickness_VaryUserSpecify.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PipeThickness_VaryUserSpecify.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PipeThickness_VaryUserSpecify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PipeThickness_VaryUserSpecify.Location = New System.Drawing.Point(14, 106)
        Me.OPT_PipeThickness_VaryUserSpecify.Name = "OPT_PipeThickness_VaryUserSpecify"
        Me.OPT_PipeThickness_VaryUserSpecify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PipeThickness_VaryUserSpecify.Size = New System.Drawing.Size(151, 21)
        Me.OPT_PipeThickness_VaryUserSpecify.TabIndex = 5
        Me.OPT_PipeThickness_VaryUserSpecify.TabStop = True
        Me.OPT_PipeThickness_VaryUserSpecify.Tag = "2"
        Me.OPT_PipeThickness_VaryUserSpecify.Text = "Vary &Thickness Using:"
        Me.OPT_PipeThickness_VaryUserSpecify.UseVisualStyleBackColor = False
        '
        'OPT_PipeThickness_VaryWithDia
        '
        Me.OPT_PipeThickness_VaryWithDia.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PipeThickness_VaryWithDia.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PipeThickness_VaryWithDia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PipeThickness_VaryWithDia.Location = New System.Drawing.Point(14, 86)
        Me.OPT_PipeThickness_VaryWithDia.Name = "OPT_PipeThickness_VaryWithDia"
        Me.OPT_PipeThickness_VaryWithDia.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PipeThickness_VaryWithDia.Size = New System.Drawing.Size(276, 21)
        Me.OPT_PipeThickness_VaryWithDia.TabIndex = 4
        Me.OPT_PipeThickness_VaryWithDia.TabStop = True
        Me.OPT_PipeThickness_VaryWithDia.Tag = "1"
        Me.OPT_PipeThickness_VaryWithDia.Text = "&Vary Thickness With Pipe Diameter "
        Me.OPT_PipeThickness_VaryWithDia.UseVisualStyleBackColor = False
        '
        'OPT_PipeThickness_AllSame
        '
        Me.OPT_PipeThickness_AllSame.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PipeThickness_AllSame.Checked = True
        Me.OPT_PipeThickness_AllSame.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PipeThickness_AllSame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PipeThickness_AllSame.Location = New System.Drawing.Point(14, 66)
        Me.OPT_PipeThickness_AllSame.Name = "OPT_PipeThickness_AllSame"
        Me.OPT_PipeThickness_AllSame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PipeThickness_AllSame.Size = New System.Drawing.Size(276, 21)
        Me.OPT_PipeThickness_AllSame.TabIndex = 3
        Me.OPT_PipeThickness_AllSame.TabStop = True
        Me.OPT_PipeThickness_AllSame.Tag = "0"
        Me.OPT_PipeThickness_AllSame.Text = "&All PipesThe Same Thickness"
        Me.OPT_PipeThickness_AllSame.UseVisualStyleBackColor = False
        '
        'CMB_PipeThickness
        '
        Me.CMB_PipeThickness.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PipeThickness.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PipeThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PipeThickness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PipeThickness.Location = New System.Drawing.Point(194, 20)
        Me.CMB_PipeThickness.Name = "CMB_PipeThickness"
        Me.CMB_PipeThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PipeThickness.Size = New System.Drawing.Size(49, 21)
        Me.CMB_PipeThickness.TabIndex = 1
        '
        'LBL_Thickness
        '
        Me.LBL_Thickness.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Thickness.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Thickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Thickness.Location = New System.Drawing.Point(29, 175)
        Me.LBL_Thickness.Name = "LBL_Thickness"
        Me.LBL_Thickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Thickness.Size = New System.Drawing.Size(64, 13)
        Me.LBL_Thickness.TabIndex = 12
        Me.LBL_Thickness.Text = "Thickn&ess"
        Me.LBL_Thickness.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_Diameter
        '
        Me.LBL_Diameter.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Diameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Diameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Diameter.Location = New System.Drawing.Point(29, 149)
        Me.LBL_Diameter.Name = "LBL_Diameter"
        Me.LBL_Diameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Diameter.Size = New System.Drawing.Size(61, 16)
        Me.LBL_Diameter.TabIndex = 8
        Me.LBL_Diameter.Text = "D&iameter"
        Me.LBL_Diameter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_Max
        '
        Me.LBL_Max.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Max.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Max.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Max.Location = New System.Drawing.Point(163, 127)
        Me.LBL_Max.Name = "LBL_Max"
        Me.LBL_Max.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Max.Size = New System.Drawing.Size(62, 18)
        Me.LBL_Max.TabIndex = 7
        Me.LBL_Max.Text = "Maximum"
        '
        'LBL_Min
        '
        Me.LBL_Min.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Min.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Min.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Min.Location = New System.Drawing.Point(100, 127)
        Me.LBL_Min.Name = "LBL_Min"
        Me.LBL_Min.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Min.Size = New System.Drawing.Size(54, 18)
        Me.LBL_Min.TabIndex = 6
        Me.LBL_Min.Text = "Minimum"
        '
        'LBL_PipeThickness
        '
        Me.LBL_PipeThickness.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PipeThickness.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PipeThickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PipeThickness.Location = New System.Drawing.Point(15, 25)
        Me.LBL_PipeThickness.Name = "LBL_PipeThickness"
        Me.LBL_PipeThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PipeThickness.Size = New System.Drawing.Size(181, 13)
        Me.LBL_PipeThickness.TabIndex = 0
        Me.LBL_PipeThickness.Text = "Pipe Line Thickness (pi&xels):"
        '
        'LBL_Sample_PipeLine
        '
        Me.LBL_Sample_PipeLine.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Sample_PipeLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Sample_PipeLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Sample_PipeLine.Location = New System.Drawing.Point(37, 42)
        Me.LBL_Sample_PipeLine.Name = "LBL_Sample_PipeLine"
        Me.LBL_Sample_PipeLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Sample_PipeLine.Size = New System.Drawing.Size(57, 17)
        Me.LBL_Sample_PipeLine.TabIndex = 2
        Me.LBL_Sample_PipeLine.Text = "Sample:"
        '
        'C1DockingTabPage4
        '
        Me.C1DockingTabPage4.Controls.Add(Me.Panel2)
        Me.C1DockingTabPage4.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage4.Name = "C1DockingTabPage4"
        Me.C1DockingTabPage4.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage4.TabIndex = 3
        Me.C1DockingTabPage4.Text = "Grid and Display"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.FRM_IconSize)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.FRM_DrawingGuides)
        Me.Panel2.Controls.Add(Me.FRM_Popup)
        Me.Panel2.Controls.Add(Me.FRM_SpecialCondGraphics)
        Me.Panel2.Controls.Add(Me.FRM_BackgroundScaling)
        Me.Panel2.Controls.Add(Me.FRM_PipeArrow)
        Me.Panel2.Controls.Add(Me.FRM_LabelDrag)
        Me.Panel2.Controls.Add(Me.FRM_JctLab)
        Me.Panel2.Controls.Add(Me.FRM_ShowNameNum)
        Me.Panel2.Controls.Add(Me.FRM_PSIMPipeOptions)
        Me.Panel2.Controls.Add(Me.FRM_Symbols)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel2.Size = New System.Drawing.Size(939, 558)
        Me.Panel2.TabIndex = 0
        '
        'FRM_IconSize
        '
        Me.FRM_IconSize.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_IconSize.Controls.Add(Me.CMB_IconSize)
        Me.FRM_IconSize.Controls.Add(Me.IMG_IconSize)
        Me.FRM_IconSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_IconSize.Location = New System.Drawing.Point(541, 106)
        Me.FRM_IconSize.Name = "FRM_IconSize"
        Me.FRM_IconSize.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_IconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_IconSize.Size = New System.Drawing.Size(197, 94)
        Me.FRM_IconSize.TabIndex = 7
        Me.FRM_IconSize.TabStop = False
        Me.FRM_IconSize.Text = "Junction Icon Size"
        '
        'CMB_IconSize
        '
        Me.CMB_IconSize.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_IconSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_IconSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_IconSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_IconSize.Location = New System.Drawing.Point(29, 32)
        Me.CMB_IconSize.Name = "CMB_IconSize"
        Me.CMB_IconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_IconSize.Size = New System.Drawing.Size(73, 21)
        Me.CMB_IconSize.TabIndex = 0
        '
        'IMG_IconSize
        '
        Me.IMG_IconSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_IconSize.Location = New System.Drawing.Point(121, 25)
        Me.IMG_IconSize.Name = "IMG_IconSize"
        Me.IMG_IconSize.Size = New System.Drawing.Size(32, 32)
        Me.IMG_IconSize.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_IconSize.TabIndex = 40
        Me.IMG_IconSize.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(17, 434)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(300, 47)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Orthogonal Drawing Tips"
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Location = New System.Drawing.Point(12, 19)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox2.Size = New System.Drawing.Size(285, 17)
        Me.CheckBox2.TabIndex = 0
        Me.CheckBox2.Text = "Show Or&thogonal Drawing Tips When Toggling On"
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'FRM_DrawingGuides
        '
        Me.FRM_DrawingGuides.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_DrawingGuides.Controls.Add(Me.CHK_SnapToGrid)
        Me.FRM_DrawingGuides.Controls.Add(Me.CHK_Orthogonal)
        Me.FRM_DrawingGuides.Controls.Add(Me.FRM_Grid)
        Me.FRM_DrawingGuides.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_DrawingGuides.Location = New System.Drawing.Point(14, 20)
        Me.FRM_DrawingGuides.Name = "FRM_DrawingGuides"
        Me.FRM_DrawingGuides.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_DrawingGuides.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_DrawingGuides.Size = New System.Drawing.Size(323, 157)
        Me.FRM_DrawingGuides.TabIndex = 0
        Me.FRM_DrawingGuides.TabStop = False
        Me.FRM_DrawingGuides.Text = "Drawing Guides"
        '
        'CHK_SnapToGrid
        '
        Me.CHK_SnapToGrid.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SnapToGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SnapToGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SnapToGrid.Location = New System.Drawing.Point(108, 18)
        Me.CHK_SnapToGrid.Name = "CHK_SnapToGrid"
        Me.CHK_SnapToGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SnapToGrid.Size = New System.Drawing.Size(98, 20)
        Me.CHK_SnapToGrid.TabIndex = 1
        Me.CHK_SnapToGrid.Text = "Snap To Grid"
        Me.CHK_SnapToGrid.UseVisualStyleBackColor = False
        '
        'CHK_Orthogonal
        '
        Me.CHK_Orthogonal.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_Orthogonal.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Orthogonal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_Orthogonal.Location = New System.Drawing.Point(10, 18)
        Me.CHK_Orthogonal.Name = "CHK_Orthogonal"
        Me.CHK_Orthogonal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Orthogonal.Size = New System.Drawing.Size(92, 20)
        Me.CHK_Orthogonal.TabIndex = 0
        Me.CHK_Orthogonal.Text = "Orthogonal"
        Me.CHK_Orthogonal.UseVisualStyleBackColor = False
        '
        'FRM_Grid
        '
        Me.FRM_Grid.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Grid.Controls.Add(Me.CHK_ShowGrid)
        Me.FRM_Grid.Controls.Add(Me.OPT_Grid_None)
        Me.FRM_Grid.Controls.Add(Me.OPT_Grid_Fine)
        Me.FRM_Grid.Controls.Add(Me.OPT_Grid_Medium)
        Me.FRM_Grid.Controls.Add(Me.OPT_Grid_Coarse)
        Me.FRM_Grid.Controls.Add(Me.FRM_ShowGrid)
        Me.FRM_Grid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Grid.Location = New System.Drawing.Point(10, 43)
        Me.FRM_Grid.Name = "FRM_Grid"
        Me.FRM_Grid.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Grid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Grid.Size = New System.Drawing.Size(304, 104)
        Me.FRM_Grid.TabIndex = 2
        Me.FRM_Grid.TabStop = False
        Me.FRM_Grid.Text = "Workspace Grid"
        '
        'CHK_ShowGrid
        '
        Me.CHK_ShowGrid.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ShowGrid.Checked = True
        Me.CHK_ShowGrid.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.CHK_ShowGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ShowGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ShowGrid.Location = New System.Drawing.Point(103, 16)
        Me.CHK_ShowGrid.Name = "CHK_ShowGrid"
        Me.CHK_ShowGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ShowGrid.Size = New System.Drawing.Size(71, 17)
        Me.CHK_ShowGrid.TabIndex = 5
        Me.CHK_ShowGrid.Text = "Show Grid"
        Me.CHK_ShowGrid.UseVisualStyleBackColor = False
        '
        'OPT_Grid_None
        '
        Me.OPT_Grid_None.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Grid_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Grid_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Grid_None.Location = New System.Drawing.Point(10, 17)
        Me.OPT_Grid_None.Name = "OPT_Grid_None"
        Me.OPT_Grid_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Grid_None.Size = New System.Drawing.Size(58, 20)
        Me.OPT_Grid_None.TabIndex = 0
        Me.OPT_Grid_None.TabStop = True
        Me.OPT_Grid_None.Tag = "0"
        Me.OPT_Grid_None.Text = "&None"
        Me.OPT_Grid_None.UseVisualStyleBackColor = False
        '
        'OPT_Grid_Fine
        '
        Me.OPT_Grid_Fine.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Grid_Fine.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Grid_Fine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Grid_Fine.Location = New System.Drawing.Point(10, 37)
        Me.OPT_Grid_Fine.Name = "OPT_Grid_Fine"
        Me.OPT_Grid_Fine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Grid_Fine.Size = New System.Drawing.Size(58, 20)
        Me.OPT_Grid_Fine.TabIndex = 1
        Me.OPT_Grid_Fine.TabStop = True
        Me.OPT_Grid_Fine.Tag = "1"
        Me.OPT_Grid_Fine.Text = "&Fine"
        Me.OPT_Grid_Fine.UseVisualStyleBackColor = False
        '
        'OPT_Grid_Medium
        '
        Me.OPT_Grid_Medium.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Grid_Medium.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Grid_Medium.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Grid_Medium.Location = New System.Drawing.Point(10, 57)
        Me.OPT_Grid_Medium.Name = "OPT_Grid_Medium"
        Me.OPT_Grid_Medium.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Grid_Medium.Size = New System.Drawing.Size(58, 20)
        Me.OPT_Grid_Medium.TabIndex = 2
        Me.OPT_Grid_Medium.TabStop = True
        Me.OPT_Grid_Medium.Tag = "2"
        Me.OPT_Grid_Medium.Text = "&Medium"
        Me.OPT_Grid_Medium.UseVisualStyleBackColor = False
        '
        'OPT_Grid_Coarse
        '
        Me.OPT_Grid_Coarse.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Grid_Coarse.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Grid_Coarse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Grid_Coarse.Location = New System.Drawing.Point(10, 77)
        Me.OPT_Grid_Coarse.Name = "OPT_Grid_Coarse"
        Me.OPT_Grid_Coarse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Grid_Coarse.Size = New System.Drawing.Size(58, 20)
        Me.OPT_Grid_Coarse.TabIndex = 3
        Me.OPT_Grid_Coarse.TabStop = True
        Me.OPT_Grid_Coarse.Tag = "3"
        Me.OPT_Grid_Coarse.Text = "Coa&rse"
        Me.OPT_Grid_Coarse.UseVisualStyleBackColor = False
        '
        'FRM_ShowGrid
        '
        Me.FRM_ShowGrid.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ShowGrid.Controls.Add(Me.CMB_GridStyle)
        Me.FRM_ShowGrid.Controls.Add(Me.LBL_Sample_GridLine)
        Me.FRM_ShowGrid.Controls.Add(Me.LBL_GridStyle)
        Me.FRM_ShowGrid.Enabled = False
        Me.FRM_ShowGrid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ShowGrid.Location = New System.Drawing.Point(90, 17)
        Me.FRM_ShowGrid.Name = "FRM_ShowGrid"
        Me.FRM_ShowGrid.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ShowGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ShowGrid.Size = New System.Drawing.Size(206, 70)
        Me.FRM_ShowGrid.TabIndex = 4
        Me.FRM_ShowGrid.TabStop = False
        '
        'CMB_GridStyle
        '
        Me.CMB_GridStyle.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_GridStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_GridStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_GridStyle.Enabled = False
        Me.CMB_GridStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_GridStyle.Location = New System.Drawing.Point(90, 22)
        Me.CMB_GridStyle.Name = "CMB_GridStyle"
        Me.CMB_GridStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_GridStyle.Size = New System.Drawing.Size(107, 21)
        Me.CMB_GridStyle.TabIndex = 1
        '
        'LBL_Sample_GridLine
        '
        Me.LBL_Sample_GridLine.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Sample_GridLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Sample_GridLine.Enabled = False
        Me.LBL_Sample_GridLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Sample_GridLine.Location = New System.Drawing.Point(10, 47)
        Me.LBL_Sample_GridLine.Name = "LBL_Sample_GridLine"
        Me.LBL_Sample_GridLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Sample_GridLine.Size = New System.Drawing.Size(57, 17)
        Me.LBL_Sample_GridLine.TabIndex = 2
        Me.LBL_Sample_GridLine.Text = "Sample:"
        '
        'LBL_GridStyle
        '
        Me.LBL_GridStyle.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_GridStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GridStyle.Enabled = False
        Me.LBL_GridStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GridStyle.Location = New System.Drawing.Point(10, 26)
        Me.LBL_GridStyle.Name = "LBL_GridStyle"
        Me.LBL_GridStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GridStyle.Size = New System.Drawing.Size(86, 18)
        Me.LBL_GridStyle.TabIndex = 0
        Me.LBL_GridStyle.Text = "Grid &Line Style:"
        '
        'FRM_Popup
        '
        Me.FRM_Popup.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Popup.Controls.Add(Me.CHK_Popup)
        Me.FRM_Popup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Popup.Location = New System.Drawing.Point(348, 280)
        Me.FRM_Popup.Name = "FRM_Popup"
        Me.FRM_Popup.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Popup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Popup.Size = New System.Drawing.Size(228, 43)
        Me.FRM_Popup.TabIndex = 90
        Me.FRM_Popup.TabStop = False
        Me.FRM_Popup.Text = "Popup Menu (Right Mouse)"
        '
        'CHK_Popup
        '
        Me.CHK_Popup.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_Popup.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_Popup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_Popup.Location = New System.Drawing.Point(12, 17)
        Me.CHK_Popup.Name = "CHK_Popup"
        Me.CHK_Popup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_Popup.Size = New System.Drawing.Size(90, 19)
        Me.CHK_Popup.TabIndex = 0
        Me.CHK_Popup.Text = "Enabled"
        Me.CHK_Popup.UseVisualStyleBackColor = False
        '
        'FRM_SpecialCondGraphics
        '
        Me.FRM_SpecialCondGraphics.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SpecialCondGraphics.Controls.Add(Me.CHK_ClosedJctOutline)
        Me.FRM_SpecialCondGraphics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SpecialCondGraphics.Location = New System.Drawing.Point(348, 324)
        Me.FRM_SpecialCondGraphics.Name = "FRM_SpecialCondGraphics"
        Me.FRM_SpecialCondGraphics.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SpecialCondGraphics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SpecialCondGraphics.Size = New System.Drawing.Size(228, 43)
        Me.FRM_SpecialCondGraphics.TabIndex = 92
        Me.FRM_SpecialCondGraphics.TabStop = False
        Me.FRM_SpecialCondGraphics.Tag = " "
        Me.FRM_SpecialCondGraphics.Text = "Special Condition Graphics"
        '
        'CHK_ClosedJctOutline
        '
        Me.CHK_ClosedJctOutline.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ClosedJctOutline.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ClosedJctOutline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ClosedJctOutline.Location = New System.Drawing.Point(12, 17)
        Me.CHK_ClosedJctOutline.Name = "CHK_ClosedJctOutline"
        Me.CHK_ClosedJctOutline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ClosedJctOutline.Size = New System.Drawing.Size(211, 19)
        Me.CHK_ClosedJctOutline.TabIndex = 0
        Me.CHK_ClosedJctOutline.Text = "Display Outline Around Closed Junctions"
        Me.CHK_ClosedJctOutline.UseVisualStyleBackColor = False
        '
        'FRM_BackgroundScaling
        '
        Me.FRM_BackgroundScaling.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_BackgroundScaling.Controls.Add(Me.TXT_BackgroundScaling)
        Me.FRM_BackgroundScaling.Controls.Add(Me.LBL_BackgroundScaling)
        Me.FRM_BackgroundScaling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_BackgroundScaling.Location = New System.Drawing.Point(348, 369)
        Me.FRM_BackgroundScaling.Name = "FRM_BackgroundScaling"
        Me.FRM_BackgroundScaling.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_BackgroundScaling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_BackgroundScaling.Size = New System.Drawing.Size(228, 47)
        Me.FRM_BackgroundScaling.TabIndex = 94
        Me.FRM_BackgroundScaling.TabStop = False
        Me.FRM_BackgroundScaling.Text = "Background Picture Scaling"
        '
        'TXT_BackgroundScaling
        '
        Me.TXT_BackgroundScaling.AcceptsReturn = True
        Me.TXT_BackgroundScaling.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BackgroundScaling.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BackgroundScaling.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BackgroundScaling.Location = New System.Drawing.Point(101, 20)
        Me.TXT_BackgroundScaling.MaxLength = 0
        Me.TXT_BackgroundScaling.Name = "TXT_BackgroundScaling"
        Me.TXT_BackgroundScaling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BackgroundScaling.Size = New System.Drawing.Size(55, 20)
        Me.TXT_BackgroundScaling.TabIndex = 1
        '
        'LBL_BackgroundScaling
        '
        Me.LBL_BackgroundScaling.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BackgroundScaling.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BackgroundScaling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BackgroundScaling.Location = New System.Drawing.Point(12, 22)
        Me.LBL_BackgroundScaling.Name = "LBL_BackgroundScaling"
        Me.LBL_BackgroundScaling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BackgroundScaling.Size = New System.Drawing.Size(90, 16)
        Me.LBL_BackgroundScaling.TabIndex = 0
        Me.LBL_BackgroundScaling.Text = "Scale Multiplier:"
        '
        'FRM_PipeArrow
        '
        Me.FRM_PipeArrow.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PipeArrow.Controls.Add(Me.CMB_PipeArrow)
        Me.FRM_PipeArrow.Controls.Add(Me.OPT_PipeArrow_OnPipe)
        Me.FRM_PipeArrow.Controls.Add(Me.OPT_PipeArrow_WithLabel)
        Me.FRM_PipeArrow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PipeArrow.Location = New System.Drawing.Point(14, 350)
        Me.FRM_PipeArrow.Name = "FRM_PipeArrow"
        Me.FRM_PipeArrow.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PipeArrow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PipeArrow.Size = New System.Drawing.Size(323, 66)
        Me.FRM_PipeArrow.TabIndex = 3
        Me.FRM_PipeArrow.TabStop = False
        Me.FRM_PipeArrow.Text = "Pipe Direction Arrows"
        '
        'CMB_PipeArrow
        '
        Me.CMB_PipeArrow.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PipeArrow.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PipeArrow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PipeArrow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PipeArrow.Location = New System.Drawing.Point(121, 17)
        Me.CMB_PipeArrow.Name = "CMB_PipeArrow"
        Me.CMB_PipeArrow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PipeArrow.Size = New System.Drawing.Size(192, 21)
        Me.CMB_PipeArrow.TabIndex = 1
        '
        'OPT_PipeArrow_OnPipe
        '
        Me.OPT_PipeArrow_OnPipe.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PipeArrow_OnPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PipeArrow_OnPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PipeArrow_OnPipe.Location = New System.Drawing.Point(9, 18)
        Me.OPT_PipeArrow_OnPipe.Name = "OPT_PipeArrow_OnPipe"
        Me.OPT_PipeArrow_OnPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PipeArrow_OnPipe.Size = New System.Drawing.Size(108, 20)
        Me.OPT_PipeArrow_OnPipe.TabIndex = 0
        Me.OPT_PipeArrow_OnPipe.TabStop = True
        Me.OPT_PipeArrow_OnPipe.Tag = "1"
        Me.OPT_PipeArrow_OnPipe.Text = "Show On Pipe"
        Me.OPT_PipeArrow_OnPipe.UseVisualStyleBackColor = False
        '
        'OPT_PipeArrow_WithLabel
        '
        Me.OPT_PipeArrow_WithLabel.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PipeArrow_WithLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PipeArrow_WithLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PipeArrow_WithLabel.Location = New System.Drawing.Point(9, 39)
        Me.OPT_PipeArrow_WithLabel.Name = "OPT_PipeArrow_WithLabel"
        Me.OPT_PipeArrow_WithLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PipeArrow_WithLabel.Size = New System.Drawing.Size(129, 20)
        Me.OPT_PipeArrow_WithLabel.TabIndex = 2
        Me.OPT_PipeArrow_WithLabel.TabStop = True
        Me.OPT_PipeArrow_WithLabel.Tag = "0"
        Me.OPT_PipeArrow_WithLabel.Text = "Show With Pipe Label"
        Me.OPT_PipeArrow_WithLabel.UseVisualStyleBackColor = False
        '
        'FRM_LabelDrag
        '
        Me.FRM_LabelDrag.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_LabelDrag.Controls.Add(Me.OPT_LabelDrag_ShiftOnly)
        Me.FRM_LabelDrag.Controls.Add(Me.OPT_LabelDrag_Always)
        Me.FRM_LabelDrag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_LabelDrag.Location = New System.Drawing.Point(348, 212)
        Me.FRM_LabelDrag.Name = "FRM_LabelDrag"
        Me.FRM_LabelDrag.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_LabelDrag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_LabelDrag.Size = New System.Drawing.Size(228, 65)
        Me.FRM_LabelDrag.TabIndex = 87
        Me.FRM_LabelDrag.TabStop = False
        Me.FRM_LabelDrag.Text = "Allowable Workspace Label Movements"
        '
        'OPT_LabelDrag_ShiftOnly
        '
        Me.OPT_LabelDrag_ShiftOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_LabelDrag_ShiftOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_LabelDrag_ShiftOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_LabelDrag_ShiftOnly.Location = New System.Drawing.Point(10, 40)
        Me.OPT_LabelDrag_ShiftOnly.Name = "OPT_LabelDrag_ShiftOnly"
        Me.OPT_LabelDrag_ShiftOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_LabelDrag_ShiftOnly.Size = New System.Drawing.Size(198, 17)
        Me.OPT_LabelDrag_ShiftOnly.TabIndex = 1
        Me.OPT_LabelDrag_ShiftOnly.TabStop = True
        Me.OPT_LabelDrag_ShiftOnly.Tag = "1"
        Me.OPT_LabelDrag_ShiftOnly.Text = "Only When Holdin&g Shift Key"
        Me.OPT_LabelDrag_ShiftOnly.UseVisualStyleBackColor = False
        '
        'OPT_LabelDrag_Always
        '
        Me.OPT_LabelDrag_Always.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_LabelDrag_Always.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_LabelDrag_Always.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_LabelDrag_Always.Location = New System.Drawing.Point(10, 19)
        Me.OPT_LabelDrag_Always.Name = "OPT_LabelDrag_Always"
        Me.OPT_LabelDrag_Always.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_LabelDrag_Always.Size = New System.Drawing.Size(198, 17)
        Me.OPT_LabelDrag_Always.TabIndex = 0
        Me.OPT_LabelDrag_Always.TabStop = True
        Me.OPT_LabelDrag_Always.Tag = "0"
        Me.OPT_LabelDrag_Always.Text = "&Always"
        Me.OPT_LabelDrag_Always.UseVisualStyleBackColor = False
        '
        'FRM_JctLab
        '
        Me.FRM_JctLab.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_Left)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_BottomLeft)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_Bottom)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_BottomRight)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_Right)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_TopLeft)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_Top)
        Me.FRM_JctLab.Controls.Add(Me.OPT_JctLabLoc_TopRight)
        Me.FRM_JctLab.Controls.Add(Me.IMG_JctLab)
        Me.FRM_JctLab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_JctLab.Location = New System.Drawing.Point(348, 102)
        Me.FRM_JctLab.Name = "FRM_JctLab"
        Me.FRM_JctLab.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_JctLab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_JctLab.Size = New System.Drawing.Size(187, 108)
        Me.FRM_JctLab.TabIndex = 6
        Me.FRM_JctLab.TabStop = False
        Me.FRM_JctLab.Text = "Default Junction Label Location "
        '
        'OPT_JctLabLoc_Left
        '
        Me.OPT_JctLabLoc_Left.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_Left.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_Left.Location = New System.Drawing.Point(23, 48)
        Me.OPT_JctLabLoc_Left.Name = "OPT_JctLabLoc_Left"
        Me.OPT_JctLabLoc_Left.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_Left.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_Left.TabIndex = 3
        Me.OPT_JctLabLoc_Left.TabStop = True
        Me.OPT_JctLabLoc_Left.Tag = "6"
        Me.OPT_JctLabLoc_Left.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_BottomLeft
        '
        Me.OPT_JctLabLoc_BottomLeft.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_BottomLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_BottomLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_BottomLeft.Location = New System.Drawing.Point(32, 78)
        Me.OPT_JctLabLoc_BottomLeft.Name = "OPT_JctLabLoc_BottomLeft"
        Me.OPT_JctLabLoc_BottomLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_BottomLeft.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_BottomLeft.TabIndex = 5
        Me.OPT_JctLabLoc_BottomLeft.TabStop = True
        Me.OPT_JctLabLoc_BottomLeft.Tag = "5"
        Me.OPT_JctLabLoc_BottomLeft.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_Bottom
        '
        Me.OPT_JctLabLoc_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_Bottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_Bottom.Location = New System.Drawing.Point(51, 78)
        Me.OPT_JctLabLoc_Bottom.Name = "OPT_JctLabLoc_Bottom"
        Me.OPT_JctLabLoc_Bottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_Bottom.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_Bottom.TabIndex = 6
        Me.OPT_JctLabLoc_Bottom.TabStop = True
        Me.OPT_JctLabLoc_Bottom.Tag = "4"
        Me.OPT_JctLabLoc_Bottom.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_BottomRight
        '
        Me.OPT_JctLabLoc_BottomRight.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_BottomRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_BottomRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_BottomRight.Location = New System.Drawing.Point(70, 78)
        Me.OPT_JctLabLoc_BottomRight.Name = "OPT_JctLabLoc_BottomRight"
        Me.OPT_JctLabLoc_BottomRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_BottomRight.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_BottomRight.TabIndex = 7
        Me.OPT_JctLabLoc_BottomRight.TabStop = True
        Me.OPT_JctLabLoc_BottomRight.Tag = "3"
        Me.OPT_JctLabLoc_BottomRight.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_Right
        '
        Me.OPT_JctLabLoc_Right.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_Right.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_Right.Location = New System.Drawing.Point(80, 48)
        Me.OPT_JctLabLoc_Right.Name = "OPT_JctLabLoc_Right"
        Me.OPT_JctLabLoc_Right.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_Right.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_Right.TabIndex = 4
        Me.OPT_JctLabLoc_Right.TabStop = True
        Me.OPT_JctLabLoc_Right.Tag = "2"
        Me.OPT_JctLabLoc_Right.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_TopLeft
        '
        Me.OPT_JctLabLoc_TopLeft.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_TopLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_TopLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_TopLeft.Location = New System.Drawing.Point(32, 20)
        Me.OPT_JctLabLoc_TopLeft.Name = "OPT_JctLabLoc_TopLeft"
        Me.OPT_JctLabLoc_TopLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_TopLeft.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_TopLeft.TabIndex = 0
        Me.OPT_JctLabLoc_TopLeft.TabStop = True
        Me.OPT_JctLabLoc_TopLeft.Tag = "7"
        Me.OPT_JctLabLoc_TopLeft.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_Top
        '
        Me.OPT_JctLabLoc_Top.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_Top.Checked = True
        Me.OPT_JctLabLoc_Top.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_Top.Location = New System.Drawing.Point(51, 20)
        Me.OPT_JctLabLoc_Top.Name = "OPT_JctLabLoc_Top"
        Me.OPT_JctLabLoc_Top.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_Top.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_Top.TabIndex = 1
        Me.OPT_JctLabLoc_Top.TabStop = True
        Me.OPT_JctLabLoc_Top.Tag = "0"
        Me.OPT_JctLabLoc_Top.UseVisualStyleBackColor = False
        '
        'OPT_JctLabLoc_TopRight
        '
        Me.OPT_JctLabLoc_TopRight.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_JctLabLoc_TopRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_JctLabLoc_TopRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_JctLabLoc_TopRight.Location = New System.Drawing.Point(70, 20)
        Me.OPT_JctLabLoc_TopRight.Name = "OPT_JctLabLoc_TopRight"
        Me.OPT_JctLabLoc_TopRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_JctLabLoc_TopRight.Size = New System.Drawing.Size(17, 20)
        Me.OPT_JctLabLoc_TopRight.TabIndex = 2
        Me.OPT_JctLabLoc_TopRight.TabStop = True
        Me.OPT_JctLabLoc_TopRight.Tag = "1"
        Me.OPT_JctLabLoc_TopRight.UseVisualStyleBackColor = False
        '
        'IMG_JctLab
        '
        Me.IMG_JctLab.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_JctLab.Location = New System.Drawing.Point(43, 42)
        Me.IMG_JctLab.Name = "IMG_JctLab"
        Me.IMG_JctLab.Size = New System.Drawing.Size(32, 32)
        Me.IMG_JctLab.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_JctLab.TabIndex = 87
        Me.IMG_JctLab.TabStop = False
        '
        'FRM_ShowNameNum
        '
        Me.FRM_ShowNameNum.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ShowNameNum.Controls.Add(Me.OPT_ShowNameNum_Both)
        Me.FRM_ShowNameNum.Controls.Add(Me.OPT_ShowNameNum_NameOnly)
        Me.FRM_ShowNameNum.Controls.Add(Me.OPT_ShowNameNum_NumberOnly)
        Me.FRM_ShowNameNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ShowNameNum.Location = New System.Drawing.Point(348, 12)
        Me.FRM_ShowNameNum.Name = "FRM_ShowNameNum"
        Me.FRM_ShowNameNum.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ShowNameNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ShowNameNum.Size = New System.Drawing.Size(228, 87)
        Me.FRM_ShowNameNum.TabIndex = 5
        Me.FRM_ShowNameNum.TabStop = False
        Me.FRM_ShowNameNum.Text = "Pipe/Junction Default Display "
        '
        'OPT_ShowNameNum_Both
        '
        Me.OPT_ShowNameNum_Both.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ShowNameNum_Both.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ShowNameNum_Both.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ShowNameNum_Both.Location = New System.Drawing.Point(10, 62)
        Me.OPT_ShowNameNum_Both.Name = "OPT_ShowNameNum_Both"
        Me.OPT_ShowNameNum_Both.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ShowNameNum_Both.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ShowNameNum_Both.TabIndex = 2
        Me.OPT_ShowNameNum_Both.TabStop = True
        Me.OPT_ShowNameNum_Both.Tag = "2"
        Me.OPT_ShowNameNum_Both.Text = "Show Both Name and Numbe&r"
        Me.OPT_ShowNameNum_Both.UseVisualStyleBackColor = False
        '
        'OPT_ShowNameNum_NameOnly
        '
        Me.OPT_ShowNameNum_NameOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ShowNameNum_NameOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ShowNameNum_NameOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ShowNameNum_NameOnly.Location = New System.Drawing.Point(10, 42)
        Me.OPT_ShowNameNum_NameOnly.Name = "OPT_ShowNameNum_NameOnly"
        Me.OPT_ShowNameNum_NameOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ShowNameNum_NameOnly.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ShowNameNum_NameOnly.TabIndex = 1
        Me.OPT_ShowNameNum_NameOnly.TabStop = True
        Me.OPT_ShowNameNum_NameOnly.Tag = "1"
        Me.OPT_ShowNameNum_NameOnly.Text = "Show &Name Only"
        Me.OPT_ShowNameNum_NameOnly.UseVisualStyleBackColor = False
        '
        'OPT_ShowNameNum_NumberOnly
        '
        Me.OPT_ShowNameNum_NumberOnly.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ShowNameNum_NumberOnly.Checked = True
        Me.OPT_ShowNameNum_NumberOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ShowNameNum_NumberOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ShowNameNum_NumberOnly.Location = New System.Drawing.Point(10, 22)
        Me.OPT_ShowNameNum_NumberOnly.Name = "OPT_ShowNameNum_NumberOnly"
        Me.OPT_ShowNameNum_NumberOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ShowNameNum_NumberOnly.Size = New System.Drawing.Size(200, 20)
        Me.OPT_ShowNameNum_NumberOnly.TabIndex = 0
        Me.OPT_ShowNameNum_NumberOnly.TabStop = True
        Me.OPT_ShowNameNum_NumberOnly.Tag = "0"
        Me.OPT_ShowNameNum_NumberOnly.Text = "Show Nu&mber Only"
        Me.OPT_ShowNameNum_NumberOnly.UseVisualStyleBackColor = False
        '
        'FRM_PSIMPipeOptions
        '
        Me.FRM_PSIMPipeOptions.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PSIMPipeOptions.Controls.Add(Me.CMB_PSIMPipeThickness)
        Me.FRM_PSIMPipeOptions.Controls.Add(Me.Label7)
        Me.FRM_PSIMPipeOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PSIMPipeOptions.Location = New System.Drawing.Point(14, 179)
        Me.FRM_PSIMPipeOptions.Name = "FRM_PSIMPipeOptions"
        Me.FRM_PSIMPipeOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PSIMPipeOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PSIMPipeOptions.Size = New System.Drawing.Size(323, 63)
        Me.FRM_PSIMPipeOptions.TabIndex = 1
        Me.FRM_PSIMPipeOptions.TabStop = False
        Me.FRM_PSIMPipeOptions.Text = "Pipe Line Options"
        Me.FRM_PSIMPipeOptions.Visible = False
        '
        'CMB_PSIMPipeThickness
        '
        Me.CMB_PSIMPipeThickness.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PSIMPipeThickness.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PSIMPipeThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PSIMPipeThickness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PSIMPipeThickness.Location = New System.Drawing.Point(194, 20)
        Me.CMB_PSIMPipeThickness.Name = "CMB_PSIMPipeThickness"
        Me.CMB_PSIMPipeThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PSIMPipeThickness.Size = New System.Drawing.Size(49, 21)
        Me.CMB_PSIMPipeThickness.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(15, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(181, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Pipe Line Thickness (pi&xels):"
        '
        'FRM_Symbols
        '
        Me.FRM_Symbols.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Symbols.Controls.Add(Me.GRD_Symbols)
        Me.FRM_Symbols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Symbols.Location = New System.Drawing.Point(14, 179)
        Me.FRM_Symbols.Name = "FRM_Symbols"
        Me.FRM_Symbols.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Symbols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Symbols.Size = New System.Drawing.Size(323, 165)
        Me.FRM_Symbols.TabIndex = 2
        Me.FRM_Symbols.TabStop = False
        Me.FRM_Symbols.Text = "Workspace Symbols"
        '
        'GRD_Symbols
        '
        Me.GRD_Symbols.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_Symbols.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_Symbols.Location = New System.Drawing.Point(12, 23)
        Me.GRD_Symbols.Name = "GRD_Symbols"
        Me.GRD_Symbols.NodeClosedPicture = Nothing
        Me.GRD_Symbols.NodeOpenPicture = Nothing
        Me.GRD_Symbols.OutlineCol = -1
        Me.GRD_Symbols.Size = New System.Drawing.Size(301, 126)
        Me.GRD_Symbols.TabIndex = 0
        Me.GRD_Symbols.TreeColor = System.Drawing.Color.DarkGray
        '
        'C1DockingTabPage5
        '
        Me.C1DockingTabPage5.Controls.Add(Me._FRM_TabFolder_2)
        Me.C1DockingTabPage5.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage5.Name = "C1DockingTabPage5"
        Me.C1DockingTabPage5.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage5.TabIndex = 0
        Me.C1DockingTabPage5.Text = "Colors"
        '
        '_FRM_TabFolder_2
        '
        Me._FRM_TabFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_2.Controls.Add(Me.BTN_SetBackgroundSame)
        Me._FRM_TabFolder_2.Controls.Add(Me.GRD_ColorsDefined)
        Me._FRM_TabFolder_2.Controls.Add(Me.frmFonts)
        Me._FRM_TabFolder_2.Controls.Add(Me.BTN_SetColors)
        Me._FRM_TabFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_2.Location = New System.Drawing.Point(3, 3)
        Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
        Me._FRM_TabFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_2.Size = New System.Drawing.Size(595, 424)
        Me._FRM_TabFolder_2.TabIndex = 0
        '
        'BTN_SetBackgroundSame
        '
        Me.BTN_SetBackgroundSame.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetBackgroundSame.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetBackgroundSame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetBackgroundSame.Location = New System.Drawing.Point(173, 227)
        Me.BTN_SetBackgroundSame.Name = "BTN_SetBackgroundSame"
        Me.BTN_SetBackgroundSame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetBackgroundSame.Size = New System.Drawing.Size(205, 23)
        Me.BTN_SetBackgroundSame.TabIndex = 1
        Me.BTN_SetBackgroundSame.Text = "Set All Background Colors to Base Color"
        Me.BTN_SetBackgroundSame.UseVisualStyleBackColor = False
        '
        'GRD_ColorsDefined
        '
        Me.GRD_ColorsDefined.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_ColorsDefined.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_ColorsDefined.Location = New System.Drawing.Point(21, 15)
        Me.GRD_ColorsDefined.Name = "GRD_ColorsDefined"
        Me.GRD_ColorsDefined.NodeClosedPicture = Nothing
        Me.GRD_ColorsDefined.NodeOpenPicture = Nothing
        Me.GRD_ColorsDefined.OutlineCol = -1
        Me.GRD_ColorsDefined.Size = New System.Drawing.Size(357, 205)
        Me.GRD_ColorsDefined.TabIndex = 3
        Me.GRD_ColorsDefined.TreeColor = System.Drawing.Color.DarkGray
        '
        'frmFonts
        '
        Me.frmFonts.BackColor = System.Drawing.SystemColors.Control
        Me.frmFonts.Controls.Add(Me.BTN_Fonts)
        Me.frmFonts.Controls.Add(Me.LBL_FontHeader)
        Me.frmFonts.Controls.Add(Me.LBL_Font)
        Me.frmFonts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmFonts.Location = New System.Drawing.Point(21, 262)
        Me.frmFonts.Name = "frmFonts"
        Me.frmFonts.Padding = New System.Windows.Forms.Padding(0)
        Me.frmFonts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmFonts.Size = New System.Drawing.Size(357, 81)
        Me.frmFonts.TabIndex = 2
        Me.frmFonts.TabStop = False
        Me.frmFonts.Text = "&Fonts"
        '
        'BTN_Fonts
        '
        Me.BTN_Fonts.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Fonts.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Fonts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Fonts.Location = New System.Drawing.Point(262, 37)
        Me.BTN_Fonts.Name = "BTN_Fonts"
        Me.BTN_Fonts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Fonts.Size = New System.Drawing.Size(88, 23)
        Me.BTN_Fonts.TabIndex = 2
        Me.BTN_Fonts.Text = "Ch&ange Font..."
        Me.BTN_Fonts.UseVisualStyleBackColor = False
        '
        'LBL_FontHeader
        '
        Me.LBL_FontHeader.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_FontHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FontHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FontHeader.Location = New System.Drawing.Point(9, 22)
        Me.LBL_FontHeader.Name = "LBL_FontHeader"
        Me.LBL_FontHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FontHeader.Size = New System.Drawing.Size(223, 13)
        Me.LBL_FontHeader.TabIndex = 0
        Me.LBL_FontHeader.Text = "Font for Junction and Pipe Numbers:"
        '
        'LBL_Font
        '
        Me.LBL_Font.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Font.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Font.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Font.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Font.Location = New System.Drawing.Point(10, 38)
        Me.LBL_Font.Name = "LBL_Font"
        Me.LBL_Font.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Font.Size = New System.Drawing.Size(241, 31)
        Me.LBL_Font.TabIndex = 1
        Me.LBL_Font.Text = "Font..."
        '
        'BTN_SetColors
        '
        Me.BTN_SetColors.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetColors.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetColors.Location = New System.Drawing.Point(21, 227)
        Me.BTN_SetColors.Name = "BTN_SetColors"
        Me.BTN_SetColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetColors.Size = New System.Drawing.Size(88, 23)
        Me.BTN_SetColors.TabIndex = 0
        Me.BTN_SetColors.Text = "S&et Color..."
        Me.BTN_SetColors.UseVisualStyleBackColor = False
        '
        'C1DockingTabPage6
        '
        Me.C1DockingTabPage6.Controls.Add(Me._FRM_TabFolder_3)
        Me.C1DockingTabPage6.Controls.Add(Me.Panel3)
        Me.C1DockingTabPage6.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage6.Name = "C1DockingTabPage6"
        Me.C1DockingTabPage6.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage6.TabIndex = 0
        Me.C1DockingTabPage6.Text = "File Locations and Backup"
        '
        '_FRM_TabFolder_3
        '
        Me._FRM_TabFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_3.Controls.Add(Me.BTN_DeleteBackupLocations)
        Me._FRM_TabFolder_3.Controls.Add(Me.LST_BackUpLocations)
        Me._FRM_TabFolder_3.Controls.Add(Me.BTN_BrowseBackupLocations)
        Me._FRM_TabFolder_3.Controls.Add(Me.LBL_BackupInfo)
        Me._FRM_TabFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_3.Location = New System.Drawing.Point(375, 22)
        Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
        Me._FRM_TabFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_3.Size = New System.Drawing.Size(587, 337)
        Me._FRM_TabFolder_3.TabIndex = 1
        '
        'BTN_DeleteBackupLocations
        '
        Me.BTN_DeleteBackupLocations.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_DeleteBackupLocations.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DeleteBackupLocations.Enabled = False
        Me.BTN_DeleteBackupLocations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DeleteBackupLocations.Location = New System.Drawing.Point(108, 22)
        Me.BTN_DeleteBackupLocations.Name = "BTN_DeleteBackupLocations"
        Me.BTN_DeleteBackupLocations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DeleteBackupLocations.Size = New System.Drawing.Size(77, 23)
        Me.BTN_DeleteBackupLocations.TabIndex = 1
        Me.BTN_DeleteBackupLocations.Text = "De&lete"
        Me.BTN_DeleteBackupLocations.UseVisualStyleBackColor = False
        '
        'LST_BackUpLocations
        '
        Me.LST_BackUpLocations.BackColor = System.Drawing.SystemColors.Window
        Me.LST_BackUpLocations.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_BackUpLocations.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_BackUpLocations.Location = New System.Drawing.Point(20, 57)
        Me.LST_BackUpLocations.Name = "LST_BackUpLocations"
        Me.LST_BackUpLocations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_BackUpLocations.SelectedIndexLast = 0
        Me.LST_BackUpLocations.Size = New System.Drawing.Size(547, 251)
        Me.LST_BackUpLocations.TabIndex = 3
        '
        'BTN_BrowseBackupLocations
        '
        Me.BTN_BrowseBackupLocations.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_BrowseBackupLocations.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_BrowseBackupLocations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_BrowseBackupLocations.Location = New System.Drawing.Point(20, 22)
        Me.BTN_BrowseBackupLocations.Name = "BTN_BrowseBackupLocations"
        Me.BTN_BrowseBackupLocations.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_BrowseBackupLocations.Size = New System.Drawing.Size(77, 23)
        Me.BTN_BrowseBackupLocations.TabIndex = 0
        Me.BTN_BrowseBackupLocations.Text = "&Add..."
        Me.BTN_BrowseBackupLocations.UseVisualStyleBackColor = False
        '
        'LBL_BackupInfo
        '
        Me.LBL_BackupInfo.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_BackupInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BackupInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_BackupInfo.Location = New System.Drawing.Point(205, 23)
        Me.LBL_BackupInfo.Name = "LBL_BackupInfo"
        Me.LBL_BackupInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BackupInfo.Size = New System.Drawing.Size(359, 29)
        Me.LBL_BackupInfo.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.FRA_Backups)
        Me.Panel3.Controls.Add(Me.FRM_SaveScenario)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel3.Location = New System.Drawing.Point(20, 22)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel3.Size = New System.Drawing.Size(349, 196)
        Me.Panel3.TabIndex = 0
        '
        'FRA_Backups
        '
        Me.FRA_Backups.BackColor = System.Drawing.SystemColors.Control
        Me.FRA_Backups.Controls.Add(Me.CHK_AutoSave)
        Me.FRA_Backups.Controls.Add(Me.CMB_NumBackups)
        Me.FRA_Backups.Controls.Add(Me.CMB_AutoSaveTime)
        Me.FRA_Backups.Controls.Add(Me.LBL_NumBackups)
        Me.FRA_Backups.Controls.Add(Me.LBL_Mins)
        Me.FRA_Backups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRA_Backups.Location = New System.Drawing.Point(21, 9)
        Me.FRA_Backups.Name = "FRA_Backups"
        Me.FRA_Backups.Padding = New System.Windows.Forms.Padding(0)
        Me.FRA_Backups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRA_Backups.Size = New System.Drawing.Size(300, 79)
        Me.FRA_Backups.TabIndex = 0
        Me.FRA_Backups.TabStop = False
        Me.FRA_Backups.Text = "Auto Save and Backups"
        '
        'CHK_AutoSave
        '
        Me.CHK_AutoSave.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_AutoSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_AutoSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_AutoSave.Location = New System.Drawing.Point(14, 52)
        Me.CHK_AutoSave.Name = "CHK_AutoSave"
        Me.CHK_AutoSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_AutoSave.Size = New System.Drawing.Size(178, 19)
        Me.CHK_AutoSave.TabIndex = 2
        Me.CHK_AutoSave.Text = "Automatically Sa&ve Model Every"
        Me.CHK_AutoSave.UseVisualStyleBackColor = False
        '
        'CMB_NumBackups
        '
        Me.CMB_NumBackups.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_NumBackups.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_NumBackups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_NumBackups.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_NumBackups.Location = New System.Drawing.Point(176, 21)
        Me.CMB_NumBackups.Name = "CMB_NumBackups"
        Me.CMB_NumBackups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_NumBackups.Size = New System.Drawing.Size(57, 21)
        Me.CMB_NumBackups.TabIndex = 1
        '
        'CMB_AutoSaveTime
        '
        Me.CMB_AutoSaveTime.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AutoSaveTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AutoSaveTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AutoSaveTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AutoSaveTime.Location = New System.Drawing.Point(193, 50)
        Me.CMB_AutoSaveTime.Name = "CMB_AutoSaveTime"
        Me.CMB_AutoSaveTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AutoSaveTime.Size = New System.Drawing.Size(57, 21)
        Me.CMB_AutoSaveTime.TabIndex = 3
        '
        'LBL_NumBackups
        '
        Me.LBL_NumBackups.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_NumBackups.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumBackups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumBackups.Location = New System.Drawing.Point(14, 26)
        Me.LBL_NumBackups.Name = "LBL_NumBackups"
        Me.LBL_NumBackups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumBackups.Size = New System.Drawing.Size(165, 21)
        Me.LBL_NumBackups.TabIndex = 0
        Me.LBL_NumBackups.Text = "&Number of Backup Files Created:"
        '
        'LBL_Mins
        '
        Me.LBL_Mins.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Mins.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Mins.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Mins.Location = New System.Drawing.Point(254, 54)
        Me.LBL_Mins.Name = "LBL_Mins"
        Me.LBL_Mins.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Mins.Size = New System.Drawing.Size(45, 17)
        Me.LBL_Mins.TabIndex = 4
        Me.LBL_Mins.Text = "Minutes"
        '
        'FRM_SaveScenario
        '
        Me.FRM_SaveScenario.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SaveScenario.Controls.Add(Me.CHK_ShowOpenPrompt)
        Me.FRM_SaveScenario.Controls.Add(Me.CHK_SaveLastScenario)
        Me.FRM_SaveScenario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SaveScenario.Location = New System.Drawing.Point(21, 92)
        Me.FRM_SaveScenario.Name = "FRM_SaveScenario"
        Me.FRM_SaveScenario.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SaveScenario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SaveScenario.Size = New System.Drawing.Size(300, 73)
        Me.FRM_SaveScenario.TabIndex = 1
        Me.FRM_SaveScenario.TabStop = False
        Me.FRM_SaveScenario.Text = "Opening Models With Scenarios"
        '
        'CHK_ShowOpenPrompt
        '
        Me.CHK_ShowOpenPrompt.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ShowOpenPrompt.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ShowOpenPrompt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ShowOpenPrompt.Location = New System.Drawing.Point(34, 43)
        Me.CHK_ShowOpenPrompt.Name = "CHK_ShowOpenPrompt"
        Me.CHK_ShowOpenPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ShowOpenPrompt.Size = New System.Drawing.Size(260, 21)
        Me.CHK_ShowOpenPrompt.TabIndex = 1
        Me.CHK_ShowOpenPrompt.Text = "Prompt Before Loading Most Re&cent Scenario"
        Me.CHK_ShowOpenPrompt.UseVisualStyleBackColor = False
        '
        'CHK_SaveLastScenario
        '
        Me.CHK_SaveLastScenario.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SaveLastScenario.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SaveLastScenario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SaveLastScenario.Location = New System.Drawing.Point(14, 21)
        Me.CHK_SaveLastScenario.Name = "CHK_SaveLastScenario"
        Me.CHK_SaveLastScenario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SaveLastScenario.Size = New System.Drawing.Size(281, 17)
        Me.CHK_SaveLastScenario.TabIndex = 0
        Me.CHK_SaveLastScenario.Text = "&Load Most Recent Scenario When Opening Model"
        Me.CHK_SaveLastScenario.UseVisualStyleBackColor = False
        '
        'C1DockingTabPage7
        '
        Me.C1DockingTabPage7.Controls.Add(Me.Panel4)
        Me.C1DockingTabPage7.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage7.Name = "C1DockingTabPage7"
        Me.C1DockingTabPage7.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage7.TabIndex = 0
        Me.C1DockingTabPage7.Text = "General"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.GroupBox1)
        Me.Panel4.Controls.Add(Me.CheckBox4)
        Me.Panel4.Controls.Add(Me.CheckBox5)
        Me.Panel4.Controls.Add(Me.GroupBox4)
        Me.Panel4.Controls.Add(Me.GroupBox5)
        Me.Panel4.Controls.Add(Me.GroupBox6)
        Me.Panel4.Controls.Add(Me.GroupBox7)
        Me.Panel4.Controls.Add(Me.GroupBox8)
        Me.Panel4.Controls.Add(Me.GroupBox9)
        Me.Panel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel4.Location = New System.Drawing.Point(20, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel4.Size = New System.Drawing.Size(587, 353)
        Me.Panel4.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(21, 296)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(300, 47)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Waterhammer Assistant"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(8, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox1.Size = New System.Drawing.Size(278, 20)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Check Waterhammer Assistant Be&fore Each Run"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'CheckBox4
        '
        Me.CheckBox4.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox4.Location = New System.Drawing.Point(29, 167)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox4.Size = New System.Drawing.Size(103, 20)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Show Status Bar"
        Me.CheckBox4.UseVisualStyleBackColor = False
        '
        'CheckBox5
        '
        Me.CheckBox5.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox5.Location = New System.Drawing.Point(339, 211)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox5.Size = New System.Drawing.Size(128, 20)
        Me.CheckBox5.TabIndex = 6
        Me.CheckBox5.Text = "&Flash Curve Fit Button"
        Me.CheckBox5.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(330, 214)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(240, 48)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(162, 17)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(56, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(15, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(99, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Number of Fl&ashes:"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.CheckBox6)
        Me.GroupBox5.Controls.Add(Me.CheckBox7)
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(21, 170)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox5.Size = New System.Drawing.Size(300, 70)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        '
        'CheckBox6
        '
        Me.CheckBox6.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox6.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox6.Location = New System.Drawing.Point(14, 43)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox6.Size = New System.Drawing.Size(250, 20)
        Me.CheckBox6.TabIndex = 1
        Me.CheckBox6.Text = "Show Pipe And &Junction Information"
        Me.CheckBox6.UseVisualStyleBackColor = False
        '
        'CheckBox7
        '
        Me.CheckBox7.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox7.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox7.Location = New System.Drawing.Point(14, 21)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox7.Size = New System.Drawing.Size(250, 20)
        Me.CheckBox7.TabIndex = 0
        Me.CheckBox7.Text = "Show Checklist Information"
        Me.CheckBox7.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.TextBox2)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox6.Location = New System.Drawing.Point(330, 109)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox6.Size = New System.Drawing.Size(240, 48)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Number of Data Points"
        '
        'TextBox2
        '
        Me.TextBox2.AcceptsReturn = True
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Location = New System.Drawing.Point(162, 17)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(56, 20)
        Me.TextBox2.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(15, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(139, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Ma&ximum Number in Tables:"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Controls.Add(Me.CheckBox8)
        Me.GroupBox7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox7.Location = New System.Drawing.Point(330, 9)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox7.Size = New System.Drawing.Size(240, 46)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Tip of the Day"
        '
        'CheckBox8
        '
        Me.CheckBox8.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox8.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox8.Location = New System.Drawing.Point(12, 19)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox8.Size = New System.Drawing.Size(209, 20)
        Me.CheckBox8.TabIndex = 0
        Me.CheckBox8.Text = "Sho&w Tip of the Day at Startup"
        Me.CheckBox8.UseVisualStyleBackColor = False
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Controls.Add(Me.RadioButton1)
        Me.GroupBox8.Controls.Add(Me.RadioButton2)
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(330, 267)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox8.Size = New System.Drawing.Size(240, 64)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Insufficient Transient Data Behavior"
        '
        'RadioButton1
        '
        Me.RadioButton1.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton1.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton1.Location = New System.Drawing.Point(11, 18)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton1.Size = New System.Drawing.Size(203, 20)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "0"
        Me.RadioButton1.Text = "Use Last Data &Point"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButton2.Cursor = System.Windows.Forms.Cursors.Default
        Me.RadioButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton2.Location = New System.Drawing.Point(11, 39)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton2.Size = New System.Drawing.Size(219, 20)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "1"
        Me.RadioButton2.Text = "Extrapolate Us&ing Last Two Data Points"
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox9.Controls.Add(Me.CheckBox9)
        Me.GroupBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox9.Location = New System.Drawing.Point(330, 162)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox9.Size = New System.Drawing.Size(240, 47)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Confirmations"
        '
        'CheckBox9
        '
        Me.CheckBox9.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox9.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckBox9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox9.Location = New System.Drawing.Point(12, 19)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox9.Size = New System.Drawing.Size(218, 20)
        Me.CheckBox9.TabIndex = 0
        Me.CheckBox9.Text = "Confirm Before Clearin&g Results"
        Me.CheckBox9.UseVisualStyleBackColor = False
        '
        'C1DockingTabPage8
        '
        Me.C1DockingTabPage8.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage8.Name = "C1DockingTabPage8"
        Me.C1DockingTabPage8.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage8.TabIndex = 7
        Me.C1DockingTabPage8.Text = "Page8"
        '
        'C1DockingTabPage9
        '
        Me.C1DockingTabPage9.Location = New System.Drawing.Point(1, 1)
        Me.C1DockingTabPage9.Name = "C1DockingTabPage9"
        Me.C1DockingTabPage9.Size = New System.Drawing.Size(748, 475)
        Me.C1DockingTabPage9.TabIndex = 8
        Me.C1DockingTabPage9.Text = "Page9"
        '
        'BTN_Previous
        '
        Me.BTN_Previous.Location = New System.Drawing.Point(21, 584)
        Me.BTN_Previous.Name = "BTN_Previous"
        Me.BTN_Previous.Size = New System.Drawing.Size(91, 28)
        Me.BTN_Previous.TabIndex = 0
        Me.BTN_Previous.Text = "<< Previous"
        Me.BTN_Previous.UseVisualStyleBackColor = True
        '
        'BTN_Next
        '
        Me.BTN_Next.Location = New System.Drawing.Point(118, 585)
        Me.BTN_Next.Name = "BTN_Next"
        Me.BTN_Next.Size = New System.Drawing.Size(91, 28)
        Me.BTN_Next.TabIndex = 1
        Me.BTN_Next.Text = "Next >>"
        Me.BTN_Next.UseVisualStyleBackColor = True
        '
        'PNL_FastTrackBanner
        '
        Me.PNL_FastTrackBanner.BorderColorDark = System.Drawing.Color.Empty
        Me.PNL_FastTrackBanner.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_FastTrackBanner.Caption = "APPLICATION CONFIGURATION WIZARD"
        Me.PNL_FastTrackBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_FastTrackBanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PNL_FastTrackBanner.ForeColor = System.Drawing.Color.White
        Me.PNL_FastTrackBanner.GradientAngle = 90.0!
        Me.PNL_FastTrackBanner.GradientButtonHoverDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_FastTrackBanner.GradientButtonHoverLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_FastTrackBanner.GradientButtonNormalDark = System.Drawing.SystemColors.HotTrack
        Me.PNL_FastTrackBanner.GradientButtonNormalLight = System.Drawing.SystemColors.ControlDarkDark
        Me.PNL_FastTrackBanner.Location = New System.Drawing.Point(0, 0)
        Me.PNL_FastTrackBanner.Name = "PNL_FastTrackBanner"
        Me.PNL_FastTrackBanner.Size = New System.Drawing.Size(790, 39)
        Me.PNL_FastTrackBanner.TabIndex = 4
        Me.PNL_FastTrackBanner.Text = "APPLICATION CONFIGURATION WIZARD"
        Me.PNL_FastTrackBanner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FirstTimeSetupForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(790, 626)
        Me.ControlBox = False
        Me.Controls.Add(Me.PNL_FastTrackBanner)
        Me.Controls.Add(Me.BTN_Next)
        Me.Controls.Add(Me.BTN_Previous)
        Me.Controls.Add(Me.TAB_Preferences)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BTN_Close)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FirstTimeSetupForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "First Time Setup"
        Me.TopMost = True
        CType(Me.TAB_Preferences, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Preferences.ResumeLayout(False)
        Me.C1DockingTabPage2.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.FRM_UnitSystem.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me._FRM_TabFolder_0.ResumeLayout(False)
        Me.FRM_LossModel.ResumeLayout(False)
        Me.FRM_HGL.ResumeLayout(False)
        Me.FRM_FlowRate.ResumeLayout(False)
        Me.FRM_Elevation.ResumeLayout(False)
        Me.FRM_Elevation.PerformLayout()
        Me.FRM_Design.ResumeLayout(False)
        Me.FRM_Design.PerformLayout()
        Me.C1DockingTabPage3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FRM_JunctionDrag.ResumeLayout(False)
        Me.FRM_PipeAdjust.ResumeLayout(False)
        Me.FRM_ReverseSelectionBehavior.ResumeLayout(False)
        Me.FRA_AutoInc.ResumeLayout(False)
        Me.FRM_ClosedPipe.ResumeLayout(False)
        Me.FRM_PipeThickness.ResumeLayout(False)
        Me.FRM_PipeThickness.PerformLayout()
        Me.C1DockingTabPage4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.FRM_IconSize.ResumeLayout(False)
        CType(Me.IMG_IconSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.FRM_DrawingGuides.ResumeLayout(False)
        Me.FRM_Grid.ResumeLayout(False)
        Me.FRM_ShowGrid.ResumeLayout(False)
        Me.FRM_Popup.ResumeLayout(False)
        Me.FRM_SpecialCondGraphics.ResumeLayout(False)
        Me.FRM_BackgroundScaling.ResumeLayout(False)
        Me.FRM_BackgroundScaling.PerformLayout()
        Me.FRM_PipeArrow.ResumeLayout(False)
        Me.FRM_LabelDrag.ResumeLayout(False)
        Me.FRM_JctLab.ResumeLayout(False)
        CType(Me.IMG_JctLab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_ShowNameNum.ResumeLayout(False)
        Me.FRM_PSIMPipeOptions.ResumeLayout(False)
        Me.FRM_Symbols.ResumeLayout(False)
        CType(Me.GRD_Symbols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage5.ResumeLayout(False)
        Me._FRM_TabFolder_2.ResumeLayout(False)
        CType(Me.GRD_ColorsDefined, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmFonts.ResumeLayout(False)
        Me.C1DockingTabPage6.ResumeLayout(False)
        Me._FRM_TabFolder_3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.FRA_Backups.ResumeLayout(False)
        Me.FRM_SaveScenario.ResumeLayout(False)
        Me.C1DockingTabPage7.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

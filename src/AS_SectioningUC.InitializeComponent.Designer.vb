Partial Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_SectioningUC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_GridType = New System.Windows.Forms.GroupBox()
        Me.OPT_GridType_Staggered = New System.Windows.Forms.RadioButton()
        Me.OPT_GridType_Rectangular = New System.Windows.Forms.RadioButton()
        Me.BTN_Copy = New System.Windows.Forms.Button()
        Me.FRM_Lump = New System.Windows.Forms.GroupBox()
        Me.BTN_Lump = New System.Windows.Forms.Button()
        Me.LBL_LumpCount = New System.Windows.Forms.Label()
        Me.LBL_LumpHeader = New System.Windows.Forms.Label()
        Me.LBL_LumpExplanation = New System.Windows.Forms.Label()
        Me.FRM_Search = New System.Windows.Forms.GroupBox()
        Me.CMB_MaxSections = New CodeBase.AFTComboBox()
        Me.BTN_MaxPFATimeStepHelp = New System.Windows.Forms.Button()
        Me.LBL_MaxPFATimeStep = New System.Windows.Forms.Label()
        Me.LBL_SectionsInControllingPipe = New System.Windows.Forms.Label()
        Me.LBL_MaxSections = New System.Windows.Forms.Label()
        Me.FRM_NumberOfSections = New System.Windows.Forms.GroupBox()
        Me.LBL_SearchRange = New System.Windows.Forms.Label()
        Me.TXT_RangeMax = New System.Windows.Forms.TextBox()
        Me.TXT_RangeMin = New System.Windows.Forms.TextBox()
        Me.LBL_RangeTo = New System.Windows.Forms.Label()
        Me.BTN_RuntimeWarningHelp = New System.Windows.Forms.Button()
        Me.LBL_RunTimeWarning = New System.Windows.Forms.Label()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.BTN_UserDefaults = New System.Windows.Forms.Button()
        Me.BTN_ImpulseDefaults = New System.Windows.Forms.Button()
        Me.BTN_SetAsDefault = New System.Windows.Forms.Button()
        Me.GRD_SearchOptions = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.LBL_SearchResults = New System.Windows.Forms.Label()
        Me.LBL_ControllingPipeHeader = New System.Windows.Forms.Label()
        Me.LBL_ControllingPipe = New System.Windows.Forms.Label()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.GRD_Sectioning = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.LBL_Units = New System.Windows.Forms.Label()
        Me.LBL_NumSectionsHeader = New System.Windows.Forms.Label()
        Me.LBL_Sectioning = New System.Windows.Forms.Label()
        Me.LBL_TimeStepHeader = New System.Windows.Forms.Label()
        Me.LBL_NumSections = New System.Windows.Forms.Label()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.BTN_ShowHideSettings = New System.Windows.Forms.Button()
        Me.LBL_ReadOnly = New System.Windows.Forms.Label()
        Me.TIM_ButtonFlash = New System.Windows.Forms.Timer(Me.components)
        Me.BTN_ShowSectionDetails = New System.Windows.Forms.Button()
        Me.BTN_PFAGraphs = New System.Windows.Forms.Button()
        Me.FRM_RunTime = New System.Windows.Forms.GroupBox()
        Me.LBL_RunTime = New System.Windows.Forms.Label()
        Me.LBL_RunTimeHeader = New System.Windows.Forms.Label()
        Me.FRM_FileSize = New System.Windows.Forms.GroupBox()
        Me.LBL_OutputFileSize = New System.Windows.Forms.Label()
        Me.LBL_OutputFileSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_InformUserToUpdate = New System.Windows.Forms.Label()
        Me.FRM_Estimates = New System.Windows.Forms.GroupBox()
        Me.LBL_FileSizeValue = New System.Windows.Forms.Label()
        Me.LBL_FileSizeText = New System.Windows.Forms.Label()
        Me.LBL_RunTimeValue = New System.Windows.Forms.Label()
        Me.LBL_RunTimeText = New System.Windows.Forms.Label()
        Me.PNL_NoPipesJcts = New System.Windows.Forms.Panel()
        Me.LBL_UCDisabled = New System.Windows.Forms.Label()
        Me.PIC_UCDisabled = New System.Windows.Forms.PictureBox()
        Me.FRM_OutputFileSettings = New CodeBase.AFTPanelXpand()
        Me.FRM_Output = New System.Windows.Forms.GroupBox()
        Me.OPT_OutFileFrequency_Selected = New System.Windows.Forms.RadioButton()
        Me.OPT_OutFileFrequency_Every = New System.Windows.Forms.RadioButton()
        Me.FRM_PFASettings = New CodeBase.AFTPanelXpand()
        Me.LBL_MinReqStopTimeInfoValue = New System.Windows.Forms.Label()
        Me.LBL_MinStopTimeInfo = New System.Windows.Forms.Label()
        Me.FRM_General = New System.Windows.Forms.GroupBox()
        Me.LBL_PFAJunctionValue = New System.Windows.Forms.Label()
        Me.LBL_PFAJunction = New System.Windows.Forms.Label()
        Me.LBL_BlockSize = New System.Windows.Forms.Label()
        Me.LBL_BlockSizeValue = New System.Windows.Forms.Label()
        Me.SimulationDuration_UC1 = New CodeBase.SimulationDuration_UC()
        Me.FRM_AdvSettings = New CodeBase.AFTPanelXpand()
        Me.FRM_AdvancedSettings = New System.Windows.Forms.GroupBox()
        Me.CHK_ShowDetailedSearchOpt = New System.Windows.Forms.CheckBox()
        Me.FRM_SearchOptions = New System.Windows.Forms.GroupBox()
        Me.LBL_MaxError = New System.Windows.Forms.Label()
        Me.LBL_PctIncrement = New System.Windows.Forms.Label()
        Me.TXT_PctIncrement = New System.Windows.Forms.TextBox()
        Me.TXT_PctBandwidth = New System.Windows.Forms.TextBox()
        Me.FRM_AllowableError = New System.Windows.Forms.GroupBox()
        Me.TXT_MaxError_User = New System.Windows.Forms.TextBox()
        Me.OPT_MaxError_User = New System.Windows.Forms.RadioButton()
        Me.OPT_MaxError_Standard = New System.Windows.Forms.RadioButton()
        Me.OPT_MaxError_High = New System.Windows.Forms.RadioButton()
        Me.OPT_MaxError_Low = New System.Windows.Forms.RadioButton()
        Me.FRM_GridType.SuspendLayout
        Me.FRM_Lump.SuspendLayout
        Me.FRM_Search.SuspendLayout
        Me.FRM_NumberOfSections.SuspendLayout
        CType(Me.GRD_SearchOptions,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.GRD_Sectioning,System.ComponentModel.ISupportInitialize).BeginInit
        Me.FRM_RunTime.SuspendLayout
        Me.FRM_FileSize.SuspendLayout
        Me.FRM_Estimates.SuspendLayout
        Me.PNL_NoPipesJcts.SuspendLayout
        CType(Me.PIC_UCDisabled,System.ComponentModel.ISupportInitialize).BeginInit
        Me.FRM_OutputFileSettings.SuspendLayout
        Me.FRM_Output.SuspendLayout
        Me.FRM_PFASettings.SuspendLayout
        Me.FRM_General.SuspendLayout
        Me.FRM_AdvSettings.SuspendLayout
        Me.FRM_AdvancedSettings.SuspendLayout
        Me.FRM_SearchOptions.SuspendLayout
        Me.FRM_AllowableError.SuspendLayout
        Me.SuspendLayout
        '
        'FRM_GridType
        '
        Me.FRM_GridType.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_GridType.Controls.Add(Me.OPT_GridType_Staggered)
        Me.FRM_GridType.Controls.Add(Me.OPT_GridType_Rectangular)
        Me.FRM_GridType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_GridType.Location = New System.Drawing.Point(594, 366)
        Me.FRM_GridType.Name = "FRM_GridType"
        Me.FRM_GridType.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_GridType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_GridType.Size = New System.Drawing.Size(129, 62)
        Me.FRM_GridType.TabIndex = 6
        Me.FRM_GridType.TabStop = false
        Me.FRM_GridType.Text = "Solution Grid Geometry"
        Me.FRM_GridType.Visible = false
        '
        'OPT_GridType_Staggered
        '
        Me.OPT_GridType_Staggered.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_GridType_Staggered.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_GridType_Staggered.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_GridType_Staggered.Location = New System.Drawing.Point(13, 37)
        Me.OPT_GridType_Staggered.Name = "OPT_GridType_Staggered"
        Me.OPT_GridType_Staggered.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_GridType_Staggered.Size = New System.Drawing.Size(112, 19)
        Me.OPT_GridType_Staggered.TabIndex = 1
        Me.OPT_GridType_Staggered.TabStop = true
        Me.OPT_GridType_Staggered.Tag = "1"
        Me.OPT_GridType_Staggered.Text = "Staggered"
        Me.OPT_GridType_Staggered.UseVisualStyleBackColor = false
        '
        'OPT_GridType_Rectangular
        '
        Me.OPT_GridType_Rectangular.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_GridType_Rectangular.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_GridType_Rectangular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_GridType_Rectangular.Location = New System.Drawing.Point(13, 18)
        Me.OPT_GridType_Rectangular.Name = "OPT_GridType_Rectangular"
        Me.OPT_GridType_Rectangular.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_GridType_Rectangular.Size = New System.Drawing.Size(112, 19)
        Me.OPT_GridType_Rectangular.TabIndex = 0
        Me.OPT_GridType_Rectangular.TabStop = true
        Me.OPT_GridType_Rectangular.Tag = "0"
        Me.OPT_GridType_Rectangular.Text = "Rectangular"
        Me.OPT_GridType_Rectangular.UseVisualStyleBackColor = false
        '
        'BTN_Copy
        '
        Me.BTN_Copy.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Copy.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Copy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Copy.Location = New System.Drawing.Point(649, 444)
        Me.BTN_Copy.Name = "BTN_Copy"
        Me.BTN_Copy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Copy.Size = New System.Drawing.Size(75, 21)
        Me.BTN_Copy.TabIndex = 15
        Me.BTN_Copy.Text = "Cop&y"
        Me.BTN_Copy.UseVisualStyleBackColor = false
        '
        'FRM_Lump
        '
        Me.FRM_Lump.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Lump.Controls.Add(Me.BTN_Lump)
        Me.FRM_Lump.Controls.Add(Me.LBL_LumpCount)
        Me.FRM_Lump.Controls.Add(Me.LBL_LumpHeader)
        Me.FRM_Lump.Controls.Add(Me.LBL_LumpExplanation)
        Me.FRM_Lump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Lump.Location = New System.Drawing.Point(476, 13)
        Me.FRM_Lump.Name = "FRM_Lump"
        Me.FRM_Lump.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Lump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Lump.Size = New System.Drawing.Size(248, 101)
        Me.FRM_Lump.TabIndex = 1
        Me.FRM_Lump.TabStop = false
        Me.FRM_Lump.Text = "Join Pipes/Junctions"
        '
        'BTN_Lump
        '
        Me.BTN_Lump.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Lump.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Lump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Lump.Location = New System.Drawing.Point(58, 70)
        Me.BTN_Lump.Name = "BTN_Lump"
        Me.BTN_Lump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Lump.Size = New System.Drawing.Size(150, 21)
        Me.BTN_Lump.TabIndex = 3
        Me.BTN_Lump.Text = "&Join Pipes/Junctions..."
        Me.BTN_Lump.UseVisualStyleBackColor = false
        '
        'LBL_LumpCount
        '
        Me.LBL_LumpCount.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_LumpCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_LumpCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_LumpCount.Location = New System.Drawing.Point(172, 49)
        Me.LBL_LumpCount.Name = "LBL_LumpCount"
        Me.LBL_LumpCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_LumpCount.Size = New System.Drawing.Size(56, 19)
        Me.LBL_LumpCount.TabIndex = 2
        '
        'LBL_LumpHeader
        '
        Me.LBL_LumpHeader.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_LumpHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_LumpHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_LumpHeader.Location = New System.Drawing.Point(11, 48)
        Me.LBL_LumpHeader.Name = "LBL_LumpHeader"
        Me.LBL_LumpHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_LumpHeader.Size = New System.Drawing.Size(230, 19)
        Me.LBL_LumpHeader.TabIndex = 1
        Me.LBL_LumpHeader.Text = "Number of Joinable Junctions ="
        '
        'LBL_LumpExplanation
        '
        Me.LBL_LumpExplanation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_LumpExplanation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_LumpExplanation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.LBL_LumpExplanation.Location = New System.Drawing.Point(11, 19)
        Me.LBL_LumpExplanation.Name = "LBL_LumpExplanation"
        Me.LBL_LumpExplanation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_LumpExplanation.Size = New System.Drawing.Size(236, 30)
        Me.LBL_LumpExplanation.TabIndex = 0
        Me.LBL_LumpExplanation.Text = "Joining Pipes/Junctions Can Dramatically Reduce the Model Run Time !"
        '
        'FRM_Search
        '
        Me.FRM_Search.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Search.Controls.Add(Me.CMB_MaxSections)
        Me.FRM_Search.Controls.Add(Me.BTN_MaxPFATimeStepHelp)
        Me.FRM_Search.Controls.Add(Me.LBL_MaxPFATimeStep)
        Me.FRM_Search.Controls.Add(Me.LBL_SectionsInControllingPipe)
        Me.FRM_Search.Controls.Add(Me.LBL_MaxSections)
        Me.FRM_Search.Controls.Add(Me.FRM_NumberOfSections)
        Me.FRM_Search.Controls.Add(Me.BTN_RuntimeWarningHelp)
        Me.FRM_Search.Controls.Add(Me.LBL_RunTimeWarning)
        Me.FRM_Search.Controls.Add(Me.BTN_Search)
        Me.FRM_Search.Controls.Add(Me.BTN_UserDefaults)
        Me.FRM_Search.Controls.Add(Me.BTN_ImpulseDefaults)
        Me.FRM_Search.Controls.Add(Me.BTN_SetAsDefault)
        Me.FRM_Search.Controls.Add(Me.GRD_SearchOptions)
        Me.FRM_Search.Controls.Add(Me.LBL_SearchResults)
        Me.FRM_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Search.Location = New System.Drawing.Point(13, 13)
        Me.FRM_Search.Name = "FRM_Search"
        Me.FRM_Search.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Search.Size = New System.Drawing.Size(459, 344)
        Me.FRM_Search.TabIndex = 0
        Me.FRM_Search.TabStop = false
        Me.FRM_Search.Text = "Select Sectioning"
        '
        'CMB_MaxSections
        '
        Me.CMB_MaxSections.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_MaxSections.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_MaxSections.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_MaxSections.Location = New System.Drawing.Point(89, 26)
        Me.CMB_MaxSections.Name = "CMB_MaxSections"
        Me.CMB_MaxSections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_MaxSections.Size = New System.Drawing.Size(58, 21)
        Me.CMB_MaxSections.TabIndex = 1
        Me.CMB_MaxSections.Text = "5"
        '
        'BTN_MaxPFATimeStepHelp
        '
        Me.BTN_MaxPFATimeStepHelp.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_MaxPFATimeStepHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_MaxPFATimeStepHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BTN_MaxPFATimeStepHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_MaxPFATimeStepHelp.Location = New System.Drawing.Point(8, 284)
        Me.BTN_MaxPFATimeStepHelp.Name = "BTN_MaxPFATimeStepHelp"
        Me.BTN_MaxPFATimeStepHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_MaxPFATimeStepHelp.Size = New System.Drawing.Size(20, 20)
        Me.BTN_MaxPFATimeStepHelp.TabIndex = 9
        Me.BTN_MaxPFATimeStepHelp.Text = "?"
        Me.BTN_MaxPFATimeStepHelp.UseVisualStyleBackColor = false
        Me.BTN_MaxPFATimeStepHelp.Visible = false
        '
        'LBL_MaxPFATimeStep
        '
        Me.LBL_MaxPFATimeStep.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_MaxPFATimeStep.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MaxPFATimeStep.ForeColor = System.Drawing.Color.Blue
        Me.LBL_MaxPFATimeStep.Location = New System.Drawing.Point(31, 288)
        Me.LBL_MaxPFATimeStep.Name = "LBL_MaxPFATimeStep"
        Me.LBL_MaxPFATimeStep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MaxPFATimeStep.Size = New System.Drawing.Size(425, 19)
        Me.LBL_MaxPFATimeStep.TabIndex = 10
        Me.LBL_MaxPFATimeStep.Text = "Maximum time step based on cutoff frequency = "
        Me.LBL_MaxPFATimeStep.Visible = false
        '
        'LBL_SectionsInControllingPipe
        '
        Me.LBL_SectionsInControllingPipe.AutoSize = true
        Me.LBL_SectionsInControllingPipe.Location = New System.Drawing.Point(152, 29)
        Me.LBL_SectionsInControllingPipe.Name = "LBL_SectionsInControllingPipe"
        Me.LBL_SectionsInControllingPipe.Size = New System.Drawing.Size(133, 13)
        Me.LBL_SectionsInControllingPipe.TabIndex = 2
        Me.LBL_SectionsInControllingPipe.Text = "sections in Controlling Pipe"
        '
        'LBL_MaxSections
        '
        Me.LBL_MaxSections.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_MaxSections.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MaxSections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MaxSections.Location = New System.Drawing.Point(15, 29)
        Me.LBL_MaxSections.Name = "LBL_MaxSections"
        Me.LBL_MaxSections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MaxSections.Size = New System.Drawing.Size(80, 16)
        Me.LBL_MaxSections.TabIndex = 0
        Me.LBL_MaxSections.Text = "Search up to:"
        '
        'FRM_NumberOfSections
        '
        Me.FRM_NumberOfSections.Controls.Add(Me.LBL_SearchRange)
        Me.FRM_NumberOfSections.Controls.Add(Me.TXT_RangeMax)
        Me.FRM_NumberOfSections.Controls.Add(Me.TXT_RangeMin)
        Me.FRM_NumberOfSections.Controls.Add(Me.LBL_RangeTo)
        Me.FRM_NumberOfSections.Location = New System.Drawing.Point(174, 115)
        Me.FRM_NumberOfSections.Name = "FRM_NumberOfSections"
        Me.FRM_NumberOfSections.Size = New System.Drawing.Size(253, 51)
        Me.FRM_NumberOfSections.TabIndex = 7
        Me.FRM_NumberOfSections.TabStop = false
        Me.FRM_NumberOfSections.Text = "Number of Sections in Controlling Pipe"
        '
        'LBL_SearchRange
        '
        Me.LBL_SearchRange.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SearchRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SearchRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SearchRange.Location = New System.Drawing.Point(11, 22)
        Me.LBL_SearchRange.Name = "LBL_SearchRange"
        Me.LBL_SearchRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SearchRange.Size = New System.Drawing.Size(79, 13)
        Me.LBL_SearchRange.TabIndex = 0
        Me.LBL_SearchRange.Text = "Search Range:"
        '
        'TXT_RangeMax
        '
        Me.TXT_RangeMax.AcceptsReturn = true
        Me.TXT_RangeMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RangeMax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RangeMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RangeMax.Location = New System.Drawing.Point(175, 19)
        Me.TXT_RangeMax.MaxLength = 0
        Me.TXT_RangeMax.Name = "TXT_RangeMax"
        Me.TXT_RangeMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RangeMax.Size = New System.Drawing.Size(58, 20)
        Me.TXT_RangeMax.TabIndex = 3
        '
        'TXT_RangeMin
        '
        Me.TXT_RangeMin.AcceptsReturn = true
        Me.TXT_RangeMin.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RangeMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RangeMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RangeMin.Location = New System.Drawing.Point(93, 19)
        Me.TXT_RangeMin.MaxLength = 0
        Me.TXT_RangeMin.Name = "TXT_RangeMin"
        Me.TXT_RangeMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RangeMin.Size = New System.Drawing.Size(58, 20)
        Me.TXT_RangeMin.TabIndex = 1
        '
        'LBL_RangeTo
        '
        Me.LBL_RangeTo.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_RangeTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RangeTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RangeTo.Location = New System.Drawing.Point(155, 22)
        Me.LBL_RangeTo.Name = "LBL_RangeTo"
        Me.LBL_RangeTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RangeTo.Size = New System.Drawing.Size(22, 18)
        Me.LBL_RangeTo.TabIndex = 2
        Me.LBL_RangeTo.Text = "to"
        '
        'BTN_RuntimeWarningHelp
        '
        Me.BTN_RuntimeWarningHelp.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_RuntimeWarningHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_RuntimeWarningHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BTN_RuntimeWarningHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_RuntimeWarningHelp.Location = New System.Drawing.Point(8, 309)
        Me.BTN_RuntimeWarningHelp.Name = "BTN_RuntimeWarningHelp"
        Me.BTN_RuntimeWarningHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_RuntimeWarningHelp.Size = New System.Drawing.Size(20, 20)
        Me.BTN_RuntimeWarningHelp.TabIndex = 11
        Me.BTN_RuntimeWarningHelp.Text = "?"
        Me.BTN_RuntimeWarningHelp.UseVisualStyleBackColor = false
        '
        'LBL_RunTimeWarning
        '
        Me.LBL_RunTimeWarning.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_RunTimeWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTimeWarning.ForeColor = System.Drawing.Color.Blue
        Me.LBL_RunTimeWarning.Location = New System.Drawing.Point(31, 313)
        Me.LBL_RunTimeWarning.Name = "LBL_RunTimeWarning"
        Me.LBL_RunTimeWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTimeWarning.Size = New System.Drawing.Size(425, 19)
        Me.LBL_RunTimeWarning.TabIndex = 12
        Me.LBL_RunTimeWarning.Text = "Choosing 10 sections will result in a run time that is 100 times longer than with"& _ 
    " 1 section."
        '
        'BTN_Search
        '
        Me.BTN_Search.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Search.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Search.Location = New System.Drawing.Point(15, 57)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Search.Size = New System.Drawing.Size(96, 21)
        Me.BTN_Search.TabIndex = 3
        Me.BTN_Search.Text = "Update Results"
        Me.BTN_Search.UseVisualStyleBackColor = false
        '
        'BTN_UserDefaults
        '
        Me.BTN_UserDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_UserDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_UserDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_UserDefaults.Location = New System.Drawing.Point(340, 50)
        Me.BTN_UserDefaults.Name = "BTN_UserDefaults"
        Me.BTN_UserDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_UserDefaults.Size = New System.Drawing.Size(102, 21)
        Me.BTN_UserDefaults.TabIndex = 5
        Me.BTN_UserDefaults.Text = "&User Defaults"
        Me.BTN_UserDefaults.UseVisualStyleBackColor = false
        '
        'BTN_ImpulseDefaults
        '
        Me.BTN_ImpulseDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ImpulseDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ImpulseDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ImpulseDefaults.Location = New System.Drawing.Point(340, 24)
        Me.BTN_ImpulseDefaults.Name = "BTN_ImpulseDefaults"
        Me.BTN_ImpulseDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ImpulseDefaults.Size = New System.Drawing.Size(102, 21)
        Me.BTN_ImpulseDefaults.TabIndex = 4
        Me.BTN_ImpulseDefaults.Text = "&Impulse Defaults"
        Me.BTN_ImpulseDefaults.UseVisualStyleBackColor = false
        '
        'BTN_SetAsDefault
        '
        Me.BTN_SetAsDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetAsDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetAsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetAsDefault.Location = New System.Drawing.Point(340, 77)
        Me.BTN_SetAsDefault.Name = "BTN_SetAsDefault"
        Me.BTN_SetAsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetAsDefault.Size = New System.Drawing.Size(102, 21)
        Me.BTN_SetAsDefault.TabIndex = 6
        Me.BTN_SetAsDefault.Text = "&Set As Default"
        Me.BTN_SetAsDefault.UseVisualStyleBackColor = false
        '
        'GRD_SearchOptions
        '
        Me.GRD_SearchOptions.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_SearchOptions.ExtendLastCol = true
        Me.GRD_SearchOptions.Font = New System.Drawing.Font("Arial", 8!)
        Me.GRD_SearchOptions.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_SearchOptions.Location = New System.Drawing.Point(15, 120)
        Me.GRD_SearchOptions.Name = "GRD_SearchOptions"
        Me.GRD_SearchOptions.NodeClosedPicture = Nothing
        Me.GRD_SearchOptions.NodeOpenPicture = Nothing
        Me.GRD_SearchOptions.OutlineCol = -1
        Me.GRD_SearchOptions.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_SearchOptions.Size = New System.Drawing.Size(427, 182)
        Me.GRD_SearchOptions.StyleInfo = resources.GetString("GRD_SearchOptions.StyleInfo")
        Me.GRD_SearchOptions.TabIndex = 13
        Me.GRD_SearchOptions.TreeColor = System.Drawing.Color.DarkGray
        '
        'LBL_SearchResults
        '
        Me.LBL_SearchResults.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SearchResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SearchResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SearchResults.Location = New System.Drawing.Point(15, 104)
        Me.LBL_SearchResults.Name = "LBL_SearchResults"
        Me.LBL_SearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SearchResults.Size = New System.Drawing.Size(92, 13)
        Me.LBL_SearchResults.TabIndex = 8
        Me.LBL_SearchResults.Text = "Search Resu&lts:"
        '
        'LBL_ControllingPipeHeader
        '
        Me.LBL_ControllingPipeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ControllingPipeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ControllingPipeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ControllingPipeHeader.Location = New System.Drawing.Point(20, 393)
        Me.LBL_ControllingPipeHeader.Name = "LBL_ControllingPipeHeader"
        Me.LBL_ControllingPipeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ControllingPipeHeader.Size = New System.Drawing.Size(85, 18)
        Me.LBL_ControllingPipeHeader.TabIndex = 8
        Me.LBL_ControllingPipeHeader.Text = "Controlling Pipe:"
        '
        'LBL_ControllingPipe
        '
        Me.LBL_ControllingPipe.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ControllingPipe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_ControllingPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ControllingPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ControllingPipe.Location = New System.Drawing.Point(105, 391)
        Me.LBL_ControllingPipe.Name = "LBL_ControllingPipe"
        Me.LBL_ControllingPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ControllingPipe.Size = New System.Drawing.Size(63, 19)
        Me.LBL_ControllingPipe.TabIndex = 9
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Image = My.Resources.Resources.aft16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(634, 630)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Help.TabIndex = 23
        Me.BTN_Help.Text = " &Help"
        Me.BTN_Help.UseVisualStyleBackColor = false
        Me.BTN_Help.Visible = false
        '
        'GRD_Sectioning
        '
        Me.GRD_Sectioning.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_Sectioning.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_Sectioning.Font = New System.Drawing.Font("Arial", 8!)
        Me.GRD_Sectioning.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_Sectioning.Location = New System.Drawing.Point(12, 444)
        Me.GRD_Sectioning.Name = "GRD_Sectioning"
        Me.GRD_Sectioning.NodeClosedPicture = Nothing
        Me.GRD_Sectioning.NodeOpenPicture = Nothing
        Me.GRD_Sectioning.OutlineCol = -1
        Me.GRD_Sectioning.Size = New System.Drawing.Size(631, 154)
        Me.GRD_Sectioning.StyleInfo = resources.GetString("GRD_Sectioning.StyleInfo")
        Me.GRD_Sectioning.TabIndex = 26
        Me.GRD_Sectioning.TreeColor = System.Drawing.Color.DarkGray
        '
        'LBL_Units
        '
        Me.LBL_Units.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Units.ForeColor = System.Drawing.Color.Blue
        Me.LBL_Units.Location = New System.Drawing.Point(12, 606)
        Me.LBL_Units.Name = "LBL_Units"
        Me.LBL_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Units.Size = New System.Drawing.Size(622, 16)
        Me.LBL_Units.TabIndex = 16
        Me.LBL_Units.Text = "Note: The units used above are the preferred units for length, velocity and area "& _ 
    "specified in the User Options/Unit Preferences"
        '
        'LBL_NumSectionsHeader
        '
        Me.LBL_NumSectionsHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NumSectionsHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumSectionsHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumSectionsHeader.Location = New System.Drawing.Point(171, 385)
        Me.LBL_NumSectionsHeader.Name = "LBL_NumSectionsHeader"
        Me.LBL_NumSectionsHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumSectionsHeader.Size = New System.Drawing.Size(132, 29)
        Me.LBL_NumSectionsHeader.TabIndex = 10
        Me.LBL_NumSectionsHeader.Text = "Ideal Number of Sections in Controlling Pipe:"
        Me.LBL_NumSectionsHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Sectioning
        '
        Me.LBL_Sectioning.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Sectioning.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Sectioning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Sectioning.Location = New System.Drawing.Point(10, 366)
        Me.LBL_Sectioning.Name = "LBL_Sectioning"
        Me.LBL_Sectioning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Sectioning.Size = New System.Drawing.Size(175, 18)
        Me.LBL_Sectioning.TabIndex = 7
        Me.LBL_Sectioning.Text = "Selected Sectioning for Model:"
        '
        'LBL_TimeStepHeader
        '
        Me.LBL_TimeStepHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TimeStepHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepHeader.Location = New System.Drawing.Point(392, 393)
        Me.LBL_TimeStepHeader.Name = "LBL_TimeStepHeader"
        Me.LBL_TimeStepHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStepHeader.Size = New System.Drawing.Size(87, 18)
        Me.LBL_TimeStepHeader.TabIndex = 12
        Me.LBL_TimeStepHeader.Text = "Time Step (sec):"
        '
        'LBL_NumSections
        '
        Me.LBL_NumSections.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_NumSections.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_NumSections.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumSections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumSections.Location = New System.Drawing.Point(309, 391)
        Me.LBL_NumSections.Name = "LBL_NumSections"
        Me.LBL_NumSections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumSections.Size = New System.Drawing.Size(63, 19)
        Me.LBL_NumSections.TabIndex = 11
        '
        'LBL_TimeStep
        '
        Me.LBL_TimeStep.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_TimeStep.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_TimeStep.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStep.Location = New System.Drawing.Point(476, 391)
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.LBL_TimeStep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStep.Size = New System.Drawing.Size(63, 19)
        Me.LBL_TimeStep.TabIndex = 13
        '
        'BTN_ShowHideSettings
        '
        Me.BTN_ShowHideSettings.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ShowHideSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ShowHideSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ShowHideSettings.Location = New System.Drawing.Point(476, 120)
        Me.BTN_ShowHideSettings.Name = "BTN_ShowHideSettings"
        Me.BTN_ShowHideSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ShowHideSettings.Size = New System.Drawing.Size(152, 21)
        Me.BTN_ShowHideSettings.TabIndex = 2
        Me.BTN_ShowHideSettings.Text = "Show Advanced Settings >>"
        Me.BTN_ShowHideSettings.UseVisualStyleBackColor = false
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(434, 628)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
        Me.LBL_ReadOnly.TabIndex = 21
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.Visible = false
        '
        'BTN_ShowSectionDetails
        '
        Me.BTN_ShowSectionDetails.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ShowSectionDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ShowSectionDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ShowSectionDetails.Location = New System.Drawing.Point(21, 417)
        Me.BTN_ShowSectionDetails.Name = "BTN_ShowSectionDetails"
        Me.BTN_ShowSectionDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ShowSectionDetails.Size = New System.Drawing.Size(152, 21)
        Me.BTN_ShowSectionDetails.TabIndex = 14
        Me.BTN_ShowSectionDetails.Text = "Show Sectioning Details >>"
        Me.BTN_ShowSectionDetails.UseVisualStyleBackColor = false
        '
        'BTN_PFAGraphs
        '
        Me.BTN_PFAGraphs.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_PFAGraphs.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_PFAGraphs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_PFAGraphs.Location = New System.Drawing.Point(12, 631)
        Me.BTN_PFAGraphs.Name = "BTN_PFAGraphs"
        Me.BTN_PFAGraphs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_PFAGraphs.Size = New System.Drawing.Size(134, 21)
        Me.BTN_PFAGraphs.TabIndex = 17
        Me.BTN_PFAGraphs.Text = "Show Pulsation Graphs..."
        Me.BTN_PFAGraphs.UseVisualStyleBackColor = false
        '
        'FRM_RunTime
        '
        Me.FRM_RunTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTime)
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTimeHeader)
        Me.FRM_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_RunTime.Location = New System.Drawing.Point(253, 625)
        Me.FRM_RunTime.Name = "FRM_RunTime"
        Me.FRM_RunTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_RunTime.Size = New System.Drawing.Size(175, 35)
        Me.FRM_RunTime.TabIndex = 19
        Me.FRM_RunTime.TabStop = false
        Me.FRM_RunTime.Text = "Estimated Run Time "
        '
        'LBL_RunTime
        '
        Me.LBL_RunTime.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTime.Location = New System.Drawing.Point(72, 18)
        Me.LBL_RunTime.Name = "LBL_RunTime"
        Me.LBL_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTime.Size = New System.Drawing.Size(121, 14)
        Me.LBL_RunTime.TabIndex = 1
        Me.LBL_RunTime.Text = "Not Determined Yet"
        '
        'LBL_RunTimeHeader
        '
        Me.LBL_RunTimeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTimeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTimeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTimeHeader.Location = New System.Drawing.Point(14, 18)
        Me.LBL_RunTimeHeader.Name = "LBL_RunTimeHeader"
        Me.LBL_RunTimeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTimeHeader.Size = New System.Drawing.Size(68, 14)
        Me.LBL_RunTimeHeader.TabIndex = 0
        Me.LBL_RunTimeHeader.Text = "Run Time:"
        '
        'FRM_FileSize
        '
        Me.FRM_FileSize.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSize)
        Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSizeHeader)
        Me.FRM_FileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FileSize.Location = New System.Drawing.Point(74, 625)
        Me.FRM_FileSize.Name = "FRM_FileSize"
        Me.FRM_FileSize.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FileSize.Size = New System.Drawing.Size(173, 35)
        Me.FRM_FileSize.TabIndex = 18
        Me.FRM_FileSize.TabStop = false
        Me.FRM_FileSize.Text = "Estimated Output File Size"
        '
        'LBL_OutputFileSize
        '
        Me.LBL_OutputFileSize.BackColor = System.Drawing.Color.Transparent
        Me.LBL_OutputFileSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutputFileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutputFileSize.Location = New System.Drawing.Point(63, 18)
        Me.LBL_OutputFileSize.Name = "LBL_OutputFileSize"
        Me.LBL_OutputFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutputFileSize.Size = New System.Drawing.Size(121, 14)
        Me.LBL_OutputFileSize.TabIndex = 1
        Me.LBL_OutputFileSize.Text = "Not Determined Yet"
        '
        'LBL_OutputFileSizeHeader
        '
        Me.LBL_OutputFileSizeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_OutputFileSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutputFileSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutputFileSizeHeader.Location = New System.Drawing.Point(14, 18)
        Me.LBL_OutputFileSizeHeader.Name = "LBL_OutputFileSizeHeader"
        Me.LBL_OutputFileSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutputFileSizeHeader.Size = New System.Drawing.Size(58, 14)
        Me.LBL_OutputFileSizeHeader.TabIndex = 0
        Me.LBL_OutputFileSizeHeader.Text = "File Size:"
        '
        'LBL_InformUserToUpdate
        '
        Me.LBL_InformUserToUpdate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_InformUserToUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LBL_InformUserToUpdate.Location = New System.Drawing.Point(253, 474)
        Me.LBL_InformUserToUpdate.Name = "LBL_InformUserToUpdate"
        Me.LBL_InformUserToUpdate.Size = New System.Drawing.Size(324, 97)
        Me.LBL_InformUserToUpdate.TabIndex = 24
        Me.LBL_InformUserToUpdate.Text = "Please click Update Results to recalculate pipe sectioning."
        Me.LBL_InformUserToUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBL_InformUserToUpdate.Visible = false
        '
        'FRM_Estimates
        '
        Me.FRM_Estimates.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Estimates.Controls.Add(Me.LBL_FileSizeValue)
        Me.FRM_Estimates.Controls.Add(Me.LBL_FileSizeText)
        Me.FRM_Estimates.Controls.Add(Me.LBL_RunTimeValue)
        Me.FRM_Estimates.Controls.Add(Me.LBL_RunTimeText)
        Me.FRM_Estimates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Estimates.Location = New System.Drawing.Point(362, 498)
        Me.FRM_Estimates.Name = "FRM_Estimates"
        Me.FRM_Estimates.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Estimates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Estimates.Size = New System.Drawing.Size(175, 52)
        Me.FRM_Estimates.TabIndex = 25
        Me.FRM_Estimates.TabStop = false
        Me.FRM_Estimates.Text = "Estimates"
        '
        'LBL_FileSizeValue
        '
        Me.LBL_FileSizeValue.BackColor = System.Drawing.Color.Transparent
        Me.LBL_FileSizeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FileSizeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FileSizeValue.Location = New System.Drawing.Point(72, 32)
        Me.LBL_FileSizeValue.Name = "LBL_FileSizeValue"
        Me.LBL_FileSizeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FileSizeValue.Size = New System.Drawing.Size(121, 14)
        Me.LBL_FileSizeValue.TabIndex = 3
        Me.LBL_FileSizeValue.Text = "Not Determined Yet"
        '
        'LBL_FileSizeText
        '
        Me.LBL_FileSizeText.BackColor = System.Drawing.Color.Transparent
        Me.LBL_FileSizeText.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FileSizeText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FileSizeText.Location = New System.Drawing.Point(14, 32)
        Me.LBL_FileSizeText.Name = "LBL_FileSizeText"
        Me.LBL_FileSizeText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FileSizeText.Size = New System.Drawing.Size(58, 14)
        Me.LBL_FileSizeText.TabIndex = 2
        Me.LBL_FileSizeText.Text = "File Size:"
        '
        'LBL_RunTimeValue
        '
        Me.LBL_RunTimeValue.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTimeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTimeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTimeValue.Location = New System.Drawing.Point(72, 18)
        Me.LBL_RunTimeValue.Name = "LBL_RunTimeValue"
        Me.LBL_RunTimeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTimeValue.Size = New System.Drawing.Size(121, 14)
        Me.LBL_RunTimeValue.TabIndex = 1
        Me.LBL_RunTimeValue.Text = "Not Determined Yet"
        '
        'LBL_RunTimeText
        '
        Me.LBL_RunTimeText.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTimeText.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTimeText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTimeText.Location = New System.Drawing.Point(14, 18)
        Me.LBL_RunTimeText.Name = "LBL_RunTimeText"
        Me.LBL_RunTimeText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTimeText.Size = New System.Drawing.Size(68, 14)
        Me.LBL_RunTimeText.TabIndex = 0
        Me.LBL_RunTimeText.Text = "Run Time:"
        '
        'PNL_NoPipesJcts
        '
        Me.PNL_NoPipesJcts.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PNL_NoPipesJcts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PNL_NoPipesJcts.Controls.Add(Me.LBL_UCDisabled)
        Me.PNL_NoPipesJcts.Location = New System.Drawing.Point(666, 554)
        Me.PNL_NoPipesJcts.Name = "PNL_NoPipesJcts"
        Me.PNL_NoPipesJcts.Size = New System.Drawing.Size(200, 68)
        Me.PNL_NoPipesJcts.TabIndex = 136
        Me.PNL_NoPipesJcts.Visible = false
        '
        'LBL_UCDisabled
        '
        Me.LBL_UCDisabled.AutoSize = true
        Me.LBL_UCDisabled.ForeColor = System.Drawing.Color.Red
        Me.LBL_UCDisabled.Location = New System.Drawing.Point(33, 29)
        Me.LBL_UCDisabled.Name = "LBL_UCDisabled"
        Me.LBL_UCDisabled.Size = New System.Drawing.Size(348, 13)
        Me.LBL_UCDisabled.TabIndex = 0
        Me.LBL_UCDisabled.Text = "All pipes must be defined and a Fluid must be defined to start Sectioning."
        '
        'PIC_UCDisabled
        '
        Me.PIC_UCDisabled.BackColor = System.Drawing.Color.Transparent
        Me.PIC_UCDisabled.Location = New System.Drawing.Point(666, 494)
        Me.PIC_UCDisabled.Name = "PIC_UCDisabled"
        Me.PIC_UCDisabled.Size = New System.Drawing.Size(100, 50)
        Me.PIC_UCDisabled.TabIndex = 135
        Me.PIC_UCDisabled.TabStop = false
        Me.PIC_UCDisabled.Visible = false
        '
        'FRM_OutputFileSettings
        '
        Me.FRM_OutputFileSettings.BorderBottom = false
        Me.FRM_OutputFileSettings.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.FRM_OutputFileSettings.BorderLeft = false
        Me.FRM_OutputFileSettings.BorderRight = false
        Me.FRM_OutputFileSettings.BorderTop = false
        Me.FRM_OutputFileSettings.BorderUnderHeader = false
        Me.FRM_OutputFileSettings.Caption = "Output File Settings"
        Me.FRM_OutputFileSettings.CausesValidation = false
        Me.FRM_OutputFileSettings.CollapsedImage = Nothing
        Me.FRM_OutputFileSettings.Controls.Add(Me.FRM_Output)
        Me.FRM_OutputFileSettings.ExpandedHeight = 100
        Me.FRM_OutputFileSettings.ExpandedImage = Nothing
        Me.FRM_OutputFileSettings.ExpandToFillContainer = false
        Me.FRM_OutputFileSettings.FillHeaderWithButton = false
        Me.FRM_OutputFileSettings.HasHeader = false
        Me.FRM_OutputFileSettings.HeaderHeight = 25
        Me.FRM_OutputFileSettings.HeightMax = 0
        Me.FRM_OutputFileSettings.HeightMin = 0
        Me.FRM_OutputFileSettings.IsExpanded = true
        Me.FRM_OutputFileSettings.Location = New System.Drawing.Point(476, 143)
        Me.FRM_OutputFileSettings.Name = "FRM_OutputFileSettings"
        Me.FRM_OutputFileSettings.Size = New System.Drawing.Size(282, 100)
        Me.FRM_OutputFileSettings.TabIndex = 4
        Me.FRM_OutputFileSettings.Text = "AFTPanelXPand"
        '
        'FRM_Output
        '
        Me.FRM_Output.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Output.Controls.Add(Me.OPT_OutFileFrequency_Selected)
        Me.FRM_Output.Controls.Add(Me.OPT_OutFileFrequency_Every)
        Me.FRM_Output.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Output.Location = New System.Drawing.Point(8, 29)
        Me.FRM_Output.Name = "FRM_Output"
        Me.FRM_Output.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Output.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Output.Size = New System.Drawing.Size(222, 63)
        Me.FRM_Output.TabIndex = 0
        Me.FRM_Output.TabStop = false
        Me.FRM_Output.Text = "Sa&ve Output To File"
        '
        'OPT_OutFileFrequency_Selected
        '
        Me.OPT_OutFileFrequency_Selected.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Selected.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Selected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Selected.Location = New System.Drawing.Point(12, 35)
        Me.OPT_OutFileFrequency_Selected.Name = "OPT_OutFileFrequency_Selected"
        Me.OPT_OutFileFrequency_Selected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Selected.Size = New System.Drawing.Size(207, 19)
        Me.OPT_OutFileFrequency_Selected.TabIndex = 1
        Me.OPT_OutFileFrequency_Selected.TabStop = true
        Me.OPT_OutFileFrequency_Selected.Tag = "1"
        Me.OPT_OutFileFrequency_Selected.Text = "Only Required () Time Steps"
        Me.OPT_OutFileFrequency_Selected.UseVisualStyleBackColor = false
        '
        'OPT_OutFileFrequency_Every
        '
        Me.OPT_OutFileFrequency_Every.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Every.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Every.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Every.Location = New System.Drawing.Point(12, 17)
        Me.OPT_OutFileFrequency_Every.Name = "OPT_OutFileFrequency_Every"
        Me.OPT_OutFileFrequency_Every.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Every.Size = New System.Drawing.Size(207, 17)
        Me.OPT_OutFileFrequency_Every.TabIndex = 0
        Me.OPT_OutFileFrequency_Every.TabStop = true
        Me.OPT_OutFileFrequency_Every.Tag = "0"
        Me.OPT_OutFileFrequency_Every.Text = "Every Time Step"
        Me.OPT_OutFileFrequency_Every.UseVisualStyleBackColor = false
        '
        'FRM_PFASettings
        '
        Me.FRM_PFASettings.BorderBottom = false
        Me.FRM_PFASettings.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.FRM_PFASettings.BorderLeft = false
        Me.FRM_PFASettings.BorderRight = false
        Me.FRM_PFASettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRM_PFASettings.BorderTop = false
        Me.FRM_PFASettings.BorderUnderHeader = false
        Me.FRM_PFASettings.Caption = "Pulsation Settings"
        Me.FRM_PFASettings.CollapsedImage = My.Resources.Resources.chevrondown
        Me.FRM_PFASettings.Controls.Add(Me.LBL_MinReqStopTimeInfoValue)
        Me.FRM_PFASettings.Controls.Add(Me.LBL_MinStopTimeInfo)
        Me.FRM_PFASettings.Controls.Add(Me.FRM_General)
        Me.FRM_PFASettings.Controls.Add(Me.SimulationDuration_UC1)
        Me.FRM_PFASettings.ExpandedHeight = 237
        Me.FRM_PFASettings.ExpandedImage = My.Resources.Resources.chevronup
        Me.FRM_PFASettings.ExpandToFillContainer = false
        Me.FRM_PFASettings.FillHeaderWithButton = false
        Me.FRM_PFASettings.HasHeader = false
        Me.FRM_PFASettings.HeaderHeight = 25
        Me.FRM_PFASettings.HeightMax = 0
        Me.FRM_PFASettings.HeightMin = 0
        Me.FRM_PFASettings.IsExpanded = true
        Me.FRM_PFASettings.Location = New System.Drawing.Point(476, 167)
        Me.FRM_PFASettings.Name = "FRM_PFASettings"
        Me.FRM_PFASettings.Size = New System.Drawing.Size(282, 237)
        Me.FRM_PFASettings.TabIndex = 5
        Me.FRM_PFASettings.Text = "AFTPanelXPand"
        '
        'LBL_MinReqStopTimeInfoValue
        '
        Me.LBL_MinReqStopTimeInfoValue.BackColor = System.Drawing.Color.Transparent
        Me.LBL_MinReqStopTimeInfoValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MinReqStopTimeInfoValue.ForeColor = System.Drawing.Color.Blue
        Me.LBL_MinReqStopTimeInfoValue.Location = New System.Drawing.Point(155, 219)
        Me.LBL_MinReqStopTimeInfoValue.Name = "LBL_MinReqStopTimeInfoValue"
        Me.LBL_MinReqStopTimeInfoValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MinReqStopTimeInfoValue.Size = New System.Drawing.Size(115, 18)
        Me.LBL_MinReqStopTimeInfoValue.TabIndex = 3
        Me.LBL_MinReqStopTimeInfoValue.Text = "Not Determined Yet"
        Me.LBL_MinReqStopTimeInfoValue.Visible = false
        '
        'LBL_MinStopTimeInfo
        '
        Me.LBL_MinStopTimeInfo.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_MinStopTimeInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MinStopTimeInfo.ForeColor = System.Drawing.Color.Blue
        Me.LBL_MinStopTimeInfo.Location = New System.Drawing.Point(0, 206)
        Me.LBL_MinStopTimeInfo.Name = "LBL_MinStopTimeInfo"
        Me.LBL_MinStopTimeInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MinStopTimeInfo.Size = New System.Drawing.Size(143, 30)
        Me.LBL_MinStopTimeInfo.TabIndex = 2
        Me.LBL_MinStopTimeInfo.Text = "Minimum Required Stop "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Time (based on "& _ 
    "Block Size):"
        Me.LBL_MinStopTimeInfo.Visible = false
        '
        'FRM_General
        '
        Me.FRM_General.Controls.Add(Me.LBL_PFAJunctionValue)
        Me.FRM_General.Controls.Add(Me.LBL_PFAJunction)
        Me.FRM_General.Controls.Add(Me.LBL_BlockSize)
        Me.FRM_General.Controls.Add(Me.LBL_BlockSizeValue)
        Me.FRM_General.Location = New System.Drawing.Point(3, 27)
        Me.FRM_General.Name = "FRM_General"
        Me.FRM_General.Size = New System.Drawing.Size(262, 66)
        Me.FRM_General.TabIndex = 0
        Me.FRM_General.TabStop = false
        Me.FRM_General.Text = "General"
        '
        'LBL_PFAJunctionValue
        '
        Me.LBL_PFAJunctionValue.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PFAJunctionValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PFAJunctionValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PFAJunctionValue.Location = New System.Drawing.Point(72, 22)
        Me.LBL_PFAJunctionValue.Name = "LBL_PFAJunctionValue"
        Me.LBL_PFAJunctionValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PFAJunctionValue.Size = New System.Drawing.Size(105, 19)
        Me.LBL_PFAJunctionValue.TabIndex = 1
        Me.LBL_PFAJunctionValue.Text = "Not Determined Yet"
        '
        'LBL_PFAJunction
        '
        Me.LBL_PFAJunction.AutoSize = true
        Me.LBL_PFAJunction.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PFAJunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PFAJunction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PFAJunction.Location = New System.Drawing.Point(7, 22)
        Me.LBL_PFAJunction.Name = "LBL_PFAJunction"
        Me.LBL_PFAJunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PFAJunction.Size = New System.Drawing.Size(50, 13)
        Me.LBL_PFAJunction.TabIndex = 0
        Me.LBL_PFAJunction.Text = "Junction:"
        '
        'LBL_BlockSize
        '
        Me.LBL_BlockSize.AutoSize = true
        Me.LBL_BlockSize.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_BlockSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BlockSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BlockSize.Location = New System.Drawing.Point(6, 45)
        Me.LBL_BlockSize.Name = "LBL_BlockSize"
        Me.LBL_BlockSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BlockSize.Size = New System.Drawing.Size(60, 13)
        Me.LBL_BlockSize.TabIndex = 2
        Me.LBL_BlockSize.Text = "Block Size:"
        '
        'LBL_BlockSizeValue
        '
        Me.LBL_BlockSizeValue.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_BlockSizeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BlockSizeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BlockSizeValue.Location = New System.Drawing.Point(72, 45)
        Me.LBL_BlockSizeValue.Name = "LBL_BlockSizeValue"
        Me.LBL_BlockSizeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BlockSizeValue.Size = New System.Drawing.Size(105, 19)
        Me.LBL_BlockSizeValue.TabIndex = 3
        Me.LBL_BlockSizeValue.Text = "Not Determined Yet"
        '
        'SimulationDuration_UC1
        '
        Me.SimulationDuration_UC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SimulationDuration_UC1.Location = New System.Drawing.Point(0, 94)
        Me.SimulationDuration_UC1.Name = "SimulationDuration_UC1"
        Me.SimulationDuration_UC1.Size = New System.Drawing.Size(270, 117)
        Me.SimulationDuration_UC1.TabIndex = 1
        '
        'FRM_AdvSettings
        '
        Me.FRM_AdvSettings.BorderBottom = false
        Me.FRM_AdvSettings.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.FRM_AdvSettings.BorderLeft = false
        Me.FRM_AdvSettings.BorderRight = false
        Me.FRM_AdvSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRM_AdvSettings.BorderTop = false
        Me.FRM_AdvSettings.BorderUnderHeader = false
        Me.FRM_AdvSettings.Caption = "Advanced Settings"
        Me.FRM_AdvSettings.CollapsedImage = Nothing
        Me.FRM_AdvSettings.Controls.Add(Me.FRM_AdvancedSettings)
        Me.FRM_AdvSettings.ExpandedHeight = 237
        Me.FRM_AdvSettings.ExpandedImage = Nothing
        Me.FRM_AdvSettings.ExpandToFillContainer = false
        Me.FRM_AdvSettings.FillHeaderWithButton = false
        Me.FRM_AdvSettings.HasHeader = false
        Me.FRM_AdvSettings.HeaderHeight = 25
        Me.FRM_AdvSettings.HeightMax = 0
        Me.FRM_AdvSettings.HeightMin = 0
        Me.FRM_AdvSettings.IsExpanded = true
        Me.FRM_AdvSettings.Location = New System.Drawing.Point(476, 120)
        Me.FRM_AdvSettings.Name = "FRM_AdvSettings"
        Me.FRM_AdvSettings.Size = New System.Drawing.Size(282, 237)
        Me.FRM_AdvSettings.TabIndex = 3
        Me.FRM_AdvSettings.Text = "AFTPanelXPand"
        '
        'FRM_AdvancedSettings
        '
        Me.FRM_AdvancedSettings.Controls.Add(Me.CHK_ShowDetailedSearchOpt)
        Me.FRM_AdvancedSettings.Controls.Add(Me.FRM_SearchOptions)
        Me.FRM_AdvancedSettings.Controls.Add(Me.FRM_AllowableError)
        Me.FRM_AdvancedSettings.Location = New System.Drawing.Point(3, 25)
        Me.FRM_AdvancedSettings.Name = "FRM_AdvancedSettings"
        Me.FRM_AdvancedSettings.Size = New System.Drawing.Size(248, 209)
        Me.FRM_AdvancedSettings.TabIndex = 0
        Me.FRM_AdvancedSettings.TabStop = false
        Me.FRM_AdvancedSettings.Text = "Advanced Search Settings"
        '
        'CHK_ShowDetailedSearchOpt
        '
        Me.CHK_ShowDetailedSearchOpt.AutoSize = true
        Me.CHK_ShowDetailedSearchOpt.Location = New System.Drawing.Point(10, 20)
        Me.CHK_ShowDetailedSearchOpt.Name = "CHK_ShowDetailedSearchOpt"
        Me.CHK_ShowDetailedSearchOpt.Size = New System.Drawing.Size(185, 17)
        Me.CHK_ShowDetailedSearchOpt.TabIndex = 0
        Me.CHK_ShowDetailedSearchOpt.Text = "Show Detailed Searching Options"
        Me.CHK_ShowDetailedSearchOpt.UseVisualStyleBackColor = true
        '
        'FRM_SearchOptions
        '
        Me.FRM_SearchOptions.Controls.Add(Me.LBL_MaxError)
        Me.FRM_SearchOptions.Controls.Add(Me.LBL_PctIncrement)
        Me.FRM_SearchOptions.Controls.Add(Me.TXT_PctIncrement)
        Me.FRM_SearchOptions.Controls.Add(Me.TXT_PctBandwidth)
        Me.FRM_SearchOptions.Location = New System.Drawing.Point(10, 132)
        Me.FRM_SearchOptions.Name = "FRM_SearchOptions"
        Me.FRM_SearchOptions.Size = New System.Drawing.Size(226, 66)
        Me.FRM_SearchOptions.TabIndex = 2
        Me.FRM_SearchOptions.TabStop = false
        Me.FRM_SearchOptions.Text = "Search Options"
        '
        'LBL_MaxError
        '
        Me.LBL_MaxError.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_MaxError.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MaxError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MaxError.Location = New System.Drawing.Point(8, 19)
        Me.LBL_MaxError.Name = "LBL_MaxError"
        Me.LBL_MaxError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MaxError.Size = New System.Drawing.Size(79, 16)
        Me.LBL_MaxError.TabIndex = 0
        Me.LBL_MaxError.Text = "Bandwidth (%):"
        '
        'LBL_PctIncrement
        '
        Me.LBL_PctIncrement.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PctIncrement.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PctIncrement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PctIncrement.Location = New System.Drawing.Point(8, 42)
        Me.LBL_PctIncrement.Name = "LBL_PctIncrement"
        Me.LBL_PctIncrement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PctIncrement.Size = New System.Drawing.Size(77, 16)
        Me.LBL_PctIncrement.TabIndex = 2
        Me.LBL_PctIncrement.Text = "Increment (%):"
        '
        'TXT_PctIncrement
        '
        Me.TXT_PctIncrement.AcceptsReturn = true
        Me.TXT_PctIncrement.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PctIncrement.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PctIncrement.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PctIncrement.Location = New System.Drawing.Point(93, 38)
        Me.TXT_PctIncrement.MaxLength = 0
        Me.TXT_PctIncrement.Name = "TXT_PctIncrement"
        Me.TXT_PctIncrement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PctIncrement.Size = New System.Drawing.Size(58, 20)
        Me.TXT_PctIncrement.TabIndex = 3
        '
        'TXT_PctBandwidth
        '
        Me.TXT_PctBandwidth.AcceptsReturn = true
        Me.TXT_PctBandwidth.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PctBandwidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PctBandwidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PctBandwidth.Location = New System.Drawing.Point(93, 15)
        Me.TXT_PctBandwidth.MaxLength = 0
        Me.TXT_PctBandwidth.Name = "TXT_PctBandwidth"
        Me.TXT_PctBandwidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PctBandwidth.Size = New System.Drawing.Size(58, 20)
        Me.TXT_PctBandwidth.TabIndex = 1
        '
        'FRM_AllowableError
        '
        Me.FRM_AllowableError.Controls.Add(Me.TXT_MaxError_User)
        Me.FRM_AllowableError.Controls.Add(Me.OPT_MaxError_User)
        Me.FRM_AllowableError.Controls.Add(Me.OPT_MaxError_Standard)
        Me.FRM_AllowableError.Controls.Add(Me.OPT_MaxError_High)
        Me.FRM_AllowableError.Controls.Add(Me.OPT_MaxError_Low)
        Me.FRM_AllowableError.Location = New System.Drawing.Point(10, 41)
        Me.FRM_AllowableError.Name = "FRM_AllowableError"
        Me.FRM_AllowableError.Size = New System.Drawing.Size(227, 87)
        Me.FRM_AllowableError.TabIndex = 1
        Me.FRM_AllowableError.TabStop = false
        Me.FRM_AllowableError.Text = "Maximum Allowable Variance"
        '
        'TXT_MaxError_User
        '
        Me.TXT_MaxError_User.AcceptsReturn = true
        Me.TXT_MaxError_User.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxError_User.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxError_User.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxError_User.Location = New System.Drawing.Point(99, 61)
        Me.TXT_MaxError_User.MaxLength = 0
        Me.TXT_MaxError_User.Name = "TXT_MaxError_User"
        Me.TXT_MaxError_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxError_User.Size = New System.Drawing.Size(58, 20)
        Me.TXT_MaxError_User.TabIndex = 4
        '
        'OPT_MaxError_User
        '
        Me.OPT_MaxError_User.AutoSize = true
        Me.OPT_MaxError_User.Location = New System.Drawing.Point(11, 62)
        Me.OPT_MaxError_User.Name = "OPT_MaxError_User"
        Me.OPT_MaxError_User.Size = New System.Drawing.Size(90, 17)
        Me.OPT_MaxError_User.TabIndex = 3
        Me.OPT_MaxError_User.TabStop = true
        Me.OPT_MaxError_User.Tag = "3"
        Me.OPT_MaxError_User.Text = "User Defined:"
        Me.OPT_MaxError_User.UseVisualStyleBackColor = true
        '
        'OPT_MaxError_Standard
        '
        Me.OPT_MaxError_Standard.AutoSize = true
        Me.OPT_MaxError_Standard.Location = New System.Drawing.Point(11, 30)
        Me.OPT_MaxError_Standard.Name = "OPT_MaxError_Standard"
        Me.OPT_MaxError_Standard.Size = New System.Drawing.Size(100, 17)
        Me.OPT_MaxError_Standard.TabIndex = 1
        Me.OPT_MaxError_Standard.TabStop = true
        Me.OPT_MaxError_Standard.Tag = "1"
        Me.OPT_MaxError_Standard.Text = "10%  (Standard)"
        Me.OPT_MaxError_Standard.UseVisualStyleBackColor = true
        '
        'OPT_MaxError_High
        '
        Me.OPT_MaxError_High.AutoSize = true
        Me.OPT_MaxError_High.Location = New System.Drawing.Point(11, 46)
        Me.OPT_MaxError_High.Name = "OPT_MaxError_High"
        Me.OPT_MaxError_High.Size = New System.Drawing.Size(48, 17)
        Me.OPT_MaxError_High.TabIndex = 2
        Me.OPT_MaxError_High.TabStop = true
        Me.OPT_MaxError_High.Tag = "2"
        Me.OPT_MaxError_High.Text = "15% "
        Me.OPT_MaxError_High.UseVisualStyleBackColor = true
        '
        'OPT_MaxError_Low
        '
        Me.OPT_MaxError_Low.AutoSize = true
        Me.OPT_MaxError_Low.Location = New System.Drawing.Point(11, 14)
        Me.OPT_MaxError_Low.Name = "OPT_MaxError_Low"
        Me.OPT_MaxError_Low.Size = New System.Drawing.Size(48, 17)
        Me.OPT_MaxError_Low.TabIndex = 0
        Me.OPT_MaxError_Low.TabStop = true
        Me.OPT_MaxError_Low.Tag = "0"
        Me.OPT_MaxError_Low.Text = "  5% "
        Me.OPT_MaxError_Low.UseVisualStyleBackColor = true
        '
        'AS_SectioningUC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PNL_NoPipesJcts)
        Me.Controls.Add(Me.PIC_UCDisabled)
        Me.Controls.Add(Me.FRM_GridType)
        Me.Controls.Add(Me.BTN_PFAGraphs)
        Me.Controls.Add(Me.FRM_OutputFileSettings)
        Me.Controls.Add(Me.FRM_PFASettings)
        Me.Controls.Add(Me.FRM_Estimates)
        Me.Controls.Add(Me.LBL_InformUserToUpdate)
        Me.Controls.Add(Me.FRM_RunTime)
        Me.Controls.Add(Me.FRM_FileSize)
        Me.Controls.Add(Me.BTN_ShowSectionDetails)
        Me.Controls.Add(Me.BTN_ShowHideSettings)
        Me.Controls.Add(Me.LBL_TimeStep)
        Me.Controls.Add(Me.LBL_NumSections)
        Me.Controls.Add(Me.BTN_Copy)
        Me.Controls.Add(Me.FRM_Lump)
        Me.Controls.Add(Me.FRM_Search)
        Me.Controls.Add(Me.LBL_ControllingPipeHeader)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.LBL_ControllingPipe)
        Me.Controls.Add(Me.GRD_Sectioning)
        Me.Controls.Add(Me.LBL_Units)
        Me.Controls.Add(Me.LBL_NumSectionsHeader)
        Me.Controls.Add(Me.LBL_Sectioning)
        Me.Controls.Add(Me.LBL_TimeStepHeader)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.FRM_AdvSettings)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(67, 142)
        Me.MinimumSize = New System.Drawing.Size(765, 680)
        Me.Name = "AS_SectioningUC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(765, 680)
        Me.FRM_GridType.ResumeLayout(false)
        Me.FRM_Lump.ResumeLayout(false)
        Me.FRM_Search.ResumeLayout(false)
        Me.FRM_Search.PerformLayout
        Me.FRM_NumberOfSections.ResumeLayout(false)
        Me.FRM_NumberOfSections.PerformLayout
        CType(Me.GRD_SearchOptions,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.GRD_Sectioning,System.ComponentModel.ISupportInitialize).EndInit
        Me.FRM_RunTime.ResumeLayout(false)
        Me.FRM_FileSize.ResumeLayout(false)
        Me.FRM_Estimates.ResumeLayout(false)
        Me.PNL_NoPipesJcts.ResumeLayout(false)
        Me.PNL_NoPipesJcts.PerformLayout
        CType(Me.PIC_UCDisabled,System.ComponentModel.ISupportInitialize).EndInit
        Me.FRM_OutputFileSettings.ResumeLayout(false)
        Me.FRM_Output.ResumeLayout(false)
        Me.FRM_PFASettings.ResumeLayout(false)
        Me.FRM_General.ResumeLayout(false)
        Me.FRM_General.PerformLayout
        Me.FRM_AdvSettings.ResumeLayout(false)
        Me.FRM_AdvancedSettings.ResumeLayout(false)
        Me.FRM_AdvancedSettings.PerformLayout
        Me.FRM_SearchOptions.ResumeLayout(false)
        Me.FRM_SearchOptions.PerformLayout
        Me.FRM_AllowableError.ResumeLayout(false)
        Me.FRM_AllowableError.PerformLayout
        Me.ResumeLayout(false)

End Sub

End Class

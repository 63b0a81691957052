Partial Friend Class Weir_Form

    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Weir_Form))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTN_Jump = New System.Windows.Forms.Button
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox
        Me.LBL_ReadOnly = New System.Windows.Forms.Label
        Me.LBL_JctNumber = New System.Windows.Forms.Label
        Me.LBL_SameAs = New System.Windows.Forms.Label
        Me.LBL_Name = New System.Windows.Forms.Label
        Me.LBL_CustomList = New System.Windows.Forms.Label
        Me.TAB_Specs = New AFTTab
        Me.TAB_WeirModel = New AFTTabPage
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel
        Me.CMB_NotchElevation = New AFTUnitComboBox
        Me.TXT_NotchElevation = New System.Windows.Forms.TextBox
        Me.LBL_NotchElevation = New System.Windows.Forms.Label
        Me.FRM_DownstreamDef = New System.Windows.Forms.GroupBox
        Me.FRM_DownstreamArea = New System.Windows.Forms.GroupBox
        Me.BTN_EditDownstreamAreaGrid = New AFTButtonSplit
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem
        Me.OPT_DownstreamArea_Infinite = New System.Windows.Forms.RadioButton
        Me.OPT_DownstreamArea_Constant = New System.Windows.Forms.RadioButton
        Me.OPT_DownstreamArea_Variable = New System.Windows.Forms.RadioButton
        Me.CMB_DownstreamAreaUnits = New AFTUnitComboBox
        Me.TXT_DownstreamArea = New System.Windows.Forms.TextBox
        Me.GRD_DownstreamArea = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.TXT_DownstreamBottomElevation = New System.Windows.Forms.TextBox
        Me.CMB_DownstreamBottomElevation = New AFTUnitComboBox
        Me.LBL_DownstreamBottomElevation = New System.Windows.Forms.Label
        Me.FRM_UpstreamDef = New System.Windows.Forms.GroupBox
        Me.CMB_UpstreamBottomElevation = New AFTUnitComboBox
        Me.LBL_UpstreamBottomElevation = New System.Windows.Forms.Label
        Me.TXT_UpstreamBottomElevation = New System.Windows.Forms.TextBox
        Me.CMB_UpstreamWeirHeightUnits = New AFTUnitComboBox
        Me.LBL_UpstreamWeirHeight = New System.Windows.Forms.Label
        Me.TXT_UpstreamWeirHeight = New System.Windows.Forms.TextBox
        Me.FRM_UpstreamArea = New System.Windows.Forms.GroupBox
        Me.BTN_EditUpstreamAreaGrid = New AFTButtonSplit
        Me.OPT_UpstreamArea_Constant = New System.Windows.Forms.RadioButton
        Me.OPT_UpstreamArea_Variable = New System.Windows.Forms.RadioButton
        Me.CMB_UpstreamAreaUnits = New AFTUnitComboBox
        Me.TXT_UpstreamArea = New System.Windows.Forms.TextBox
        Me.GRD_UpstreamArea = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.LBL_TankHeightExplanation = New System.Windows.Forms.Label
        Me.LBL_NumContractEx = New System.Windows.Forms.Label
        Me.CMB_NumContractions = New AFTComboBox
        Me.LBL_NumContractions = New System.Windows.Forms.Label
        Me.CMB_ChannelWidthUnits = New AFTUnitComboBox
        Me.TXT_ChannelWidth = New System.Windows.Forms.TextBox
        Me.LBL_ChannelWidth = New System.Windows.Forms.Label
        Me.CMB_NotchWidthUnits = New AFTUnitComboBox
        Me.TXT_NotchWidth = New System.Windows.Forms.TextBox
        Me.LBL_NotchWidth = New System.Windows.Forms.Label
        Me.LBL_WeirType = New System.Windows.Forms.Label
        Me.CMB_WeirType = New AFTComboBox
        Me.CMB_SurfacePressureUnits = New AFTUnitComboBox
        Me.TXT_SurfacePressure = New System.Windows.Forms.TextBox
        Me.IMG_WeirSchematic = New System.Windows.Forms.PictureBox
        Me.LBL_SurfacePressure = New System.Windows.Forms.Label
        Me.TAB_Transient = New AFTTabPage
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox
        Me.TAB_TransientData = New AFTTab
        Me.TAB_TransientData_FirstTransient = New AFTTabPage
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel
        Me.BTN_EditTransGrid_FirstTransient = New AFTButtonSplit
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.TAB_TransientData_SecondTransient = New AFTTabPage
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel
        Me.BTN_EditTransGrid_SecondTransient = New AFTButtonSplit
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton
        Me.FRM_Event = New System.Windows.Forms.GroupBox
        Me.TAB_Event = New AFTTab
        Me.TAB_Event_FirstEvent = New AFTTabPage
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox
        Me.CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox
        Me.TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label
        Me.TAB_Event_SecondEvent = New AFTTabPage
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox
        Me.TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox
        Me.CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label
        Me.OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_Single = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton
        Me.FRM_ApplyTransient = New System.Windows.Forms.GroupBox
        Me.OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton
        Me.TAB_Optional = New AFTTabPage
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel
        Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox
        Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton
        Me.OPT_SpecialCondition_IgnoreWeir = New System.Windows.Forms.RadioButton
        Me.FRM_Display = New System.Windows.Forms.GroupBox
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox
        Me.FRM_Icon = New System.Windows.Forms.GroupBox
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox
        Me.CMB_IconSize = New AFTComboBox
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button
        Me.LBL_IconSize = New System.Windows.Forms.Label
        Me.IMG_Icon = New System.Windows.Forms.PictureBox
        Me.CHK_ReferencePressure = New System.Windows.Forms.CheckBox
        Me.FRM_InitialHead = New System.Windows.Forms.GroupBox
        Me.CMB_InitialTemperatureUnits = New AFTUnitComboBox
        Me.TXT_InitialTemperature = New System.Windows.Forms.TextBox
        Me.LBL_InitialTemperature = New System.Windows.Forms.Label
        Me.TXT_InitialPressure = New System.Windows.Forms.TextBox
        Me.CMB_InitialPressureUnits = New AFTUnitComboBox
        Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton
        Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton
        Me.FRM_ReferencePressure = New System.Windows.Forms.GroupBox
        Me.TXT_ReferencePressure = New System.Windows.Forms.TextBox
        Me.CMB_ReferencePressureUnits = New AFTUnitComboBox
        Me.TAB_Notes = New AFTTabPage
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel
        Me.TXT_Notes = New System.Windows.Forms.TextBox
        Me.BTN_ClearText = New System.Windows.Forms.Button
        Me.TAB_Status = New AFTTabPage
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel
        Me.LST_Undefined = New AFTListBox
        Me.LBL_Undefined = New System.Windows.Forms.Label
        Me.FRM_Pipes = New System.Windows.Forms.GroupBox
        Me.LBL_UpstreamPipe = New System.Windows.Forms.Label
        Me.LBL_DownstreamPipe = New System.Windows.Forms.Label
        Me.LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label
        Me.LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox
        Me.CHK_ElevationSame = New System.Windows.Forms.CheckBox
        Me.TXT_ElevationOut = New System.Windows.Forms.TextBox
        Me.CMB_ElevationUnits = New AFTUnitComboBox
        Me.TXT_Elevation = New System.Windows.Forms.TextBox
        Me.LBL_ElevationOut = New System.Windows.Forms.Label
        Me.LBL_ElevationIn = New System.Windows.Forms.Label
        Me.IML_WeirTypes = New System.Windows.Forms.ImageList(Me.components)
        Me.BTN_Help = New System.Windows.Forms.Button
        Me.CMB_SameAs = New AFTComboBox
        Me.CMB_Name = New AFTComboBox
        Me.CMB_CustomList = New AFTComboBox
        CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Specs.SuspendLayout()
        Me.TAB_WeirModel.SuspendLayout()
        Me._FRM_TabFolder_0.SuspendLayout()
        Me.FRM_DownstreamDef.SuspendLayout()
        Me.FRM_DownstreamArea.SuspendLayout()
        Me.mEditGrid.SuspendLayout()
        CType(Me.GRD_DownstreamArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_UpstreamDef.SuspendLayout()
        Me.FRM_UpstreamArea.SuspendLayout()
        CType(Me.GRD_UpstreamArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMG_WeirSchematic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Transient.SuspendLayout()
        Me._FRM_TabFolder_2.SuspendLayout()
        Me.FRM_TransientData.SuspendLayout()
        CType(Me.TAB_TransientData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_TransientData.SuspendLayout()
        Me.TAB_TransientData_FirstTransient.SuspendLayout()
        Me.FRM_TransientTab_FirstTransient.SuspendLayout()
        CType(Me.GRD_TransientData_FirstTransient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_TransientData_SecondTransient.SuspendLayout()
        Me.FRM_TransientTab_SecondTransient.SuspendLayout()
        CType(Me.GRD_TransientData_SecondTransient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_Event.SuspendLayout()
        CType(Me.TAB_Event, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Event.SuspendLayout()
        Me.TAB_Event_FirstEvent.SuspendLayout()
        Me.FRM_EventTab_FirstEvent.SuspendLayout()
        Me.TAB_Event_SecondEvent.SuspendLayout()
        Me.FRM_EventTab_SecondEvent.SuspendLayout()
        Me.FRM_ApplyTransient.SuspendLayout()
        Me.TAB_Optional.SuspendLayout()
        Me._FRM_TabFolder_3.SuspendLayout()
        Me.FRM_SpecialCondition.SuspendLayout()
        Me.FRM_Display.SuspendLayout()
        Me.FRM_Icon.SuspendLayout()
        CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_InitialHead.SuspendLayout()
        Me.FRM_ReferencePressure.SuspendLayout()
        Me.TAB_Notes.SuspendLayout()
        Me._FRM_TabFolder_4.SuspendLayout()
        Me.TAB_Status.SuspendLayout()
        Me._FRM_TabFolder_5.SuspendLayout()
        Me.FRM_Pipes.SuspendLayout()
        Me.FRM_Elevation.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Jump
        '
        Me.BTN_Jump.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Jump.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Jump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Jump.Image = My.Resources.Resources.renvevia16_object_rotate_right
        Me.BTN_Jump.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Jump.Location = New System.Drawing.Point(691, 62)
        Me.BTN_Jump.Name = "BTN_Jump"
        Me.BTN_Jump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Jump.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Jump.TabIndex = 2
        Me.BTN_Jump.Text = "     &Jump..."
        Me.BTN_Jump.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(691, 6)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(85, 27)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(691, 34)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'TXT_JctNumber
        '
        Me.TXT_JctNumber.AcceptsReturn = True
        Me.TXT_JctNumber.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_JctNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_JctNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_JctNumber.Location = New System.Drawing.Point(128, 12)
        Me.TXT_JctNumber.MaxLength = 0
        Me.TXT_JctNumber.Name = "TXT_JctNumber"
        Me.TXT_JctNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_JctNumber.Size = New System.Drawing.Size(65, 20)
        Me.TXT_JctNumber.TabIndex = 5
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(252, 6)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
        Me.LBL_ReadOnly.TabIndex = 6
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.Visible = False
        '
        'LBL_JctNumber
        '
        Me.LBL_JctNumber.AutoSize = True
        Me.LBL_JctNumber.BackColor = System.Drawing.Color.Transparent
        Me.LBL_JctNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_JctNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_JctNumber.Location = New System.Drawing.Point(19, 16)
        Me.LBL_JctNumber.Name = "LBL_JctNumber"
        Me.LBL_JctNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_JctNumber.Size = New System.Drawing.Size(47, 13)
        Me.LBL_JctNumber.TabIndex = 4
        Me.LBL_JctNumber.Text = "Num&ber:"
        Me.LBL_JctNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_SameAs
        '
        Me.LBL_SameAs.AutoSize = True
        Me.LBL_SameAs.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SameAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SameAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SameAs.Location = New System.Drawing.Point(19, 85)
        Me.LBL_SameAs.Name = "LBL_SameAs"
        Me.LBL_SameAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SameAs.Size = New System.Drawing.Size(109, 13)
        Me.LBL_SameAs.TabIndex = 11
        Me.LBL_SameAs.Text = "Copy Data From J&ct..."
        '
        'LBL_Name
        '
        Me.LBL_Name.AutoSize = True
        Me.LBL_Name.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Name.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Name.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Name.Location = New System.Drawing.Point(19, 39)
        Me.LBL_Name.Name = "LBL_Name"
        Me.LBL_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Name.Size = New System.Drawing.Size(38, 13)
        Me.LBL_Name.TabIndex = 7
        Me.LBL_Name.Text = "Na&me:"
        '
        'LBL_CustomList
        '
        Me.LBL_CustomList.AutoSize = True
        Me.LBL_CustomList.BackColor = System.Drawing.Color.Transparent
        Me.LBL_CustomList.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_CustomList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_CustomList.Location = New System.Drawing.Point(19, 62)
        Me.LBL_CustomList.Name = "LBL_CustomList"
        Me.LBL_CustomList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_CustomList.Size = New System.Drawing.Size(58, 13)
        Me.LBL_CustomList.TabIndex = 9
        Me.LBL_CustomList.Text = "&Library Jct:"
        '
        'TAB_Specs
        '
        Me.TAB_Specs.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.TAB_Specs.Controls.Add(Me.TAB_WeirModel)
        Me.TAB_Specs.Controls.Add(Me.TAB_Transient)
        Me.TAB_Specs.Controls.Add(Me.TAB_Optional)
        Me.TAB_Specs.Controls.Add(Me.TAB_Notes)
        Me.TAB_Specs.Controls.Add(Me.TAB_Status)
        Me.TAB_Specs.ImageList = Nothing
        Me.TAB_Specs.Location = New System.Drawing.Point(10, 124)
        Me.TAB_Specs.Name = "TAB_Specs"
        Me.TAB_Specs.SelectedIndex = 2
        Me.TAB_Specs.SelectedTab = Me.TAB_Optional
        Me.TAB_Specs.SelectedTabPage = Me.TAB_WeirModel
        Me.TAB_Specs.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.TAB_Specs.ShowTabs = True
        Me.TAB_Specs.Size = New System.Drawing.Size(769, 490)
        Me.TAB_Specs.TabIndex = 15
        Me.TAB_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_WeirModel, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Notes, Me.TAB_Status})
        Me.TAB_Specs.TabsSpacing = 0
        '
        'TAB_WeirModel
        '
        Me.TAB_WeirModel.Controls.Add(Me._FRM_TabFolder_0)
        Me.TAB_WeirModel.Name = "TAB_WeirModel"
        Me.TAB_WeirModel.Size = New System.Drawing.Size(767, 465)
        Me.TAB_WeirModel.TabVisible = True
        Me.TAB_WeirModel.Text = "Weir Mode&l"
        '
        '_FRM_TabFolder_0
        '
        Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_NotchElevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_NotchElevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_NotchElevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_DownstreamDef)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_UpstreamDef)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_TankHeightExplanation)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_NumContractEx)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_NumContractions)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_NumContractions)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_ChannelWidthUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_ChannelWidth)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_ChannelWidth)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_NotchWidthUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_NotchWidth)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_NotchWidth)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_WeirType)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_WeirType)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_SurfacePressureUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_SurfacePressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_WeirSchematic)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_SurfacePressure)
        Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_0.Size = New System.Drawing.Size(767, 465)
        Me._FRM_TabFolder_0.TabIndex = 0
        Me._FRM_TabFolder_0.Text = "Frame1"
        '
        'CMB_NotchElevation
        '
        Me.CMB_NotchElevation.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_NotchElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_NotchElevation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_NotchElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_NotchElevation.Location = New System.Drawing.Point(212, 69)
        Me.CMB_NotchElevation.Name = "CMB_NotchElevation"
        Me.CMB_NotchElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_NotchElevation.Size = New System.Drawing.Size(107, 21)
        Me.CMB_NotchElevation.TabIndex = 7
        '
        'TXT_NotchElevation
        '
        Me.TXT_NotchElevation.AcceptsReturn = True
        Me.TXT_NotchElevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_NotchElevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_NotchElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_NotchElevation.Location = New System.Drawing.Point(146, 69)
        Me.TXT_NotchElevation.MaxLength = 0
        Me.TXT_NotchElevation.Name = "TXT_NotchElevation"
        Me.TXT_NotchElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_NotchElevation.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NotchElevation.TabIndex = 6
        '
        'LBL_NotchElevation
        '
        Me.LBL_NotchElevation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NotchElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NotchElevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NotchElevation.Location = New System.Drawing.Point(38, 72)
        Me.LBL_NotchElevation.Name = "LBL_NotchElevation"
        Me.LBL_NotchElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NotchElevation.Size = New System.Drawing.Size(114, 19)
        Me.LBL_NotchElevation.TabIndex = 5
        Me.LBL_NotchElevation.Text = "Notch Elevation (Zn):"
        '
        'FRM_DownstreamDef
        '
        Me.FRM_DownstreamDef.Controls.Add(Me.FRM_DownstreamArea)
        Me.FRM_DownstreamDef.Controls.Add(Me.TXT_DownstreamBottomElevation)
        Me.FRM_DownstreamDef.Controls.Add(Me.CMB_DownstreamBottomElevation)
        Me.FRM_DownstreamDef.Controls.Add(Me.LBL_DownstreamBottomElevation)
        Me.FRM_DownstreamDef.Location = New System.Drawing.Point(342, 181)
        Me.FRM_DownstreamDef.Name = "FRM_DownstreamDef"
        Me.FRM_DownstreamDef.Size = New System.Drawing.Size(317, 277)
        Me.FRM_DownstreamDef.TabIndex = 18
        Me.FRM_DownstreamDef.TabStop = False
        Me.FRM_DownstreamDef.Text = "Downstream Area"
        '
        'FRM_DownstreamArea
        '
        Me.FRM_DownstreamArea.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_DownstreamArea.Controls.Add(Me.BTN_EditDownstreamAreaGrid)
        Me.FRM_DownstreamArea.Controls.Add(Me.OPT_DownstreamArea_Infinite)
        Me.FRM_DownstreamArea.Controls.Add(Me.OPT_DownstreamArea_Constant)
        Me.FRM_DownstreamArea.Controls.Add(Me.OPT_DownstreamArea_Variable)
        Me.FRM_DownstreamArea.Controls.Add(Me.CMB_DownstreamAreaUnits)
        Me.FRM_DownstreamArea.Controls.Add(Me.TXT_DownstreamArea)
        Me.FRM_DownstreamArea.Controls.Add(Me.GRD_DownstreamArea)
        Me.FRM_DownstreamArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_DownstreamArea.Location = New System.Drawing.Point(20, 56)
        Me.FRM_DownstreamArea.Name = "FRM_DownstreamArea"
        Me.FRM_DownstreamArea.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_DownstreamArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_DownstreamArea.Size = New System.Drawing.Size(240, 213)
        Me.FRM_DownstreamArea.TabIndex = 3
        Me.FRM_DownstreamArea.TabStop = False
        Me.FRM_DownstreamArea.Text = "Cross-Sectional Area"
        '
        'BTN_EditDownstreamAreaGrid
        '
        Me.BTN_EditDownstreamAreaGrid.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditDownstreamAreaGrid.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_EditDownstreamAreaGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditDownstreamAreaGrid.Location = New System.Drawing.Point(16, 180)
        Me.BTN_EditDownstreamAreaGrid.Name = "BTN_EditDownstreamAreaGrid"
        Me.BTN_EditDownstreamAreaGrid.Size = New System.Drawing.Size(103, 23)
        Me.BTN_EditDownstreamAreaGrid.SplitMenu = Nothing
        Me.BTN_EditDownstreamAreaGrid.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditDownstreamAreaGrid.TabIndex = 209
        Me.BTN_EditDownstreamAreaGrid.Text = "          Edit Table"
        Me.BTN_EditDownstreamAreaGrid.UseVisualStyleBackColor = True
        '
        'mEditGrid
        '
        Me.mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.ToolStripSeparator2, Me.mAddTime, Me.ToolStripSeparator1, Me.mChangeMaxDataPoints})
        Me.mEditGrid.Name = "ContextMenuStrip1"
        Me.mEditGrid.Size = New System.Drawing.Size(292, 148)
        '
        'mPaste
        '
        Me.mPaste.Name = "mPaste"
        Me.mPaste.Size = New System.Drawing.Size(291, 22)
        Me.mPaste.Text = "&Paste"
        '
        'mClear
        '
        Me.mClear.Name = "mClear"
        Me.mClear.Size = New System.Drawing.Size(291, 22)
        Me.mClear.Text = "Clear All Data"
        '
        'mImport
        '
        Me.mImport.Name = "mImport"
        Me.mImport.Size = New System.Drawing.Size(291, 22)
        Me.mImport.Text = "Import From File..."
        '
        'mCopy
        '
        Me.mCopy.Name = "mCopy"
        Me.mCopy.Size = New System.Drawing.Size(291, 22)
        Me.mCopy.Text = "C&opy to Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(288, 6)
        '
        'mAddTime
        '
        Me.mAddTime.Name = "mAddTime"
        Me.mAddTime.Size = New System.Drawing.Size(291, 22)
        Me.mAddTime.Text = "Add Time Offset..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(288, 6)
        '
        'mChangeMaxDataPoints
        '
        Me.mChangeMaxDataPoints.Name = "mChangeMaxDataPoints"
        Me.mChangeMaxDataPoints.Size = New System.Drawing.Size(291, 22)
        Me.mChangeMaxDataPoints.Text = "Change Maximum Allowed Data Points..."
        '
        'OPT_DownstreamArea_Infinite
        '
        Me.OPT_DownstreamArea_Infinite.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DownstreamArea_Infinite.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DownstreamArea_Infinite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DownstreamArea_Infinite.Location = New System.Drawing.Point(15, 16)
        Me.OPT_DownstreamArea_Infinite.Name = "OPT_DownstreamArea_Infinite"
        Me.OPT_DownstreamArea_Infinite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DownstreamArea_Infinite.Size = New System.Drawing.Size(178, 18)
        Me.OPT_DownstreamArea_Infinite.TabIndex = 0
        Me.OPT_DownstreamArea_Infinite.TabStop = True
        Me.OPT_DownstreamArea_Infinite.Tag = "-1"
        Me.OPT_DownstreamArea_Infinite.Text = "&Infinite (no downstream pipe)"
        Me.OPT_DownstreamArea_Infinite.UseVisualStyleBackColor = False
        '
        'OPT_DownstreamArea_Constant
        '
        Me.OPT_DownstreamArea_Constant.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DownstreamArea_Constant.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DownstreamArea_Constant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DownstreamArea_Constant.Location = New System.Drawing.Point(15, 33)
        Me.OPT_DownstreamArea_Constant.Name = "OPT_DownstreamArea_Constant"
        Me.OPT_DownstreamArea_Constant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DownstreamArea_Constant.Size = New System.Drawing.Size(70, 19)
        Me.OPT_DownstreamArea_Constant.TabIndex = 1
        Me.OPT_DownstreamArea_Constant.TabStop = True
        Me.OPT_DownstreamArea_Constant.Tag = "0"
        Me.OPT_DownstreamArea_Constant.Text = "Co&nstant"
        Me.OPT_DownstreamArea_Constant.UseVisualStyleBackColor = False
        '
        'OPT_DownstreamArea_Variable
        '
        Me.OPT_DownstreamArea_Variable.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DownstreamArea_Variable.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DownstreamArea_Variable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DownstreamArea_Variable.Location = New System.Drawing.Point(15, 52)
        Me.OPT_DownstreamArea_Variable.Name = "OPT_DownstreamArea_Variable"
        Me.OPT_DownstreamArea_Variable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DownstreamArea_Variable.Size = New System.Drawing.Size(68, 18)
        Me.OPT_DownstreamArea_Variable.TabIndex = 4
        Me.OPT_DownstreamArea_Variable.TabStop = True
        Me.OPT_DownstreamArea_Variable.Tag = "1"
        Me.OPT_DownstreamArea_Variable.Text = "Va&riable"
        Me.OPT_DownstreamArea_Variable.UseVisualStyleBackColor = False
        '
        'CMB_DownstreamAreaUnits
        '
        Me.CMB_DownstreamAreaUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DownstreamAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DownstreamAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DownstreamAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DownstreamAreaUnits.Location = New System.Drawing.Point(152, 35)
        Me.CMB_DownstreamAreaUnits.Name = "CMB_DownstreamAreaUnits"
        Me.CMB_DownstreamAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DownstreamAreaUnits.Size = New System.Drawing.Size(75, 21)
        Me.CMB_DownstreamAreaUnits.TabIndex = 3
        '
        'TXT_DownstreamArea
        '
        Me.TXT_DownstreamArea.AcceptsReturn = True
        Me.TXT_DownstreamArea.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DownstreamArea.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DownstreamArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DownstreamArea.Location = New System.Drawing.Point(86, 35)
        Me.TXT_DownstreamArea.MaxLength = 0
        Me.TXT_DownstreamArea.Name = "TXT_DownstreamArea"
        Me.TXT_DownstreamArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DownstreamArea.Size = New System.Drawing.Size(61, 20)
        Me.TXT_DownstreamArea.TabIndex = 2
        '
        'GRD_DownstreamArea
        '
        Me.GRD_DownstreamArea.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_DownstreamArea.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_DownstreamArea.ExtendLastCol = True
        Me.GRD_DownstreamArea.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GRD_DownstreamArea.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_DownstreamArea.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_DownstreamArea.Location = New System.Drawing.Point(16, 77)
        Me.GRD_DownstreamArea.Name = "GRD_DownstreamArea"
        Me.GRD_DownstreamArea.NodeClosedPicture = Nothing
        Me.GRD_DownstreamArea.NodeOpenPicture = Nothing
        Me.GRD_DownstreamArea.OutlineCol = -1
        Me.GRD_DownstreamArea.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_DownstreamArea.Size = New System.Drawing.Size(192, 98)
        Me.GRD_DownstreamArea.StyleInfo = resources.GetString("GRD_DownstreamArea.StyleInfo")
        Me.GRD_DownstreamArea.TabIndex = 6
        Me.GRD_DownstreamArea.TreeColor = System.Drawing.Color.DarkGray
        '
        'TXT_DownstreamBottomElevation
        '
        Me.TXT_DownstreamBottomElevation.AcceptsReturn = True
        Me.TXT_DownstreamBottomElevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DownstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_DownstreamBottomElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_DownstreamBottomElevation.Location = New System.Drawing.Point(135, 19)
        Me.TXT_DownstreamBottomElevation.MaxLength = 0
        Me.TXT_DownstreamBottomElevation.Name = "TXT_DownstreamBottomElevation"
        Me.TXT_DownstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_DownstreamBottomElevation.Size = New System.Drawing.Size(61, 20)
        Me.TXT_DownstreamBottomElevation.TabIndex = 1
        '
        'CMB_DownstreamBottomElevation
        '
        Me.CMB_DownstreamBottomElevation.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DownstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DownstreamBottomElevation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DownstreamBottomElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DownstreamBottomElevation.Location = New System.Drawing.Point(201, 19)
        Me.CMB_DownstreamBottomElevation.Name = "CMB_DownstreamBottomElevation"
        Me.CMB_DownstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DownstreamBottomElevation.Size = New System.Drawing.Size(87, 21)
        Me.CMB_DownstreamBottomElevation.TabIndex = 2
        '
        'LBL_DownstreamBottomElevation
        '
        Me.LBL_DownstreamBottomElevation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_DownstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DownstreamBottomElevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DownstreamBottomElevation.Location = New System.Drawing.Point(17, 23)
        Me.LBL_DownstreamBottomElevation.Name = "LBL_DownstreamBottomElevation"
        Me.LBL_DownstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DownstreamBottomElevation.Size = New System.Drawing.Size(112, 17)
        Me.LBL_DownstreamBottomElevation.TabIndex = 0
        Me.LBL_DownstreamBottomElevation.Text = "Bottom Elevation (Zd):"
        '
        'FRM_UpstreamDef
        '
        Me.FRM_UpstreamDef.Controls.Add(Me.CMB_UpstreamBottomElevation)
        Me.FRM_UpstreamDef.Controls.Add(Me.LBL_UpstreamBottomElevation)
        Me.FRM_UpstreamDef.Controls.Add(Me.TXT_UpstreamBottomElevation)
        Me.FRM_UpstreamDef.Controls.Add(Me.CMB_UpstreamWeirHeightUnits)
        Me.FRM_UpstreamDef.Controls.Add(Me.LBL_UpstreamWeirHeight)
        Me.FRM_UpstreamDef.Controls.Add(Me.TXT_UpstreamWeirHeight)
        Me.FRM_UpstreamDef.Controls.Add(Me.FRM_UpstreamArea)
        Me.FRM_UpstreamDef.Location = New System.Drawing.Point(14, 181)
        Me.FRM_UpstreamDef.Name = "FRM_UpstreamDef"
        Me.FRM_UpstreamDef.Size = New System.Drawing.Size(317, 277)
        Me.FRM_UpstreamDef.TabIndex = 17
        Me.FRM_UpstreamDef.TabStop = False
        Me.FRM_UpstreamDef.Text = "Upstream Area"
        '
        'CMB_UpstreamBottomElevation
        '
        Me.CMB_UpstreamBottomElevation.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_UpstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_UpstreamBottomElevation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_UpstreamBottomElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_UpstreamBottomElevation.Location = New System.Drawing.Point(198, 19)
        Me.CMB_UpstreamBottomElevation.Name = "CMB_UpstreamBottomElevation"
        Me.CMB_UpstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_UpstreamBottomElevation.Size = New System.Drawing.Size(87, 21)
        Me.CMB_UpstreamBottomElevation.TabIndex = 2
        '
        'LBL_UpstreamBottomElevation
        '
        Me.LBL_UpstreamBottomElevation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_UpstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_UpstreamBottomElevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_UpstreamBottomElevation.Location = New System.Drawing.Point(14, 23)
        Me.LBL_UpstreamBottomElevation.Name = "LBL_UpstreamBottomElevation"
        Me.LBL_UpstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_UpstreamBottomElevation.Size = New System.Drawing.Size(112, 16)
        Me.LBL_UpstreamBottomElevation.TabIndex = 0
        Me.LBL_UpstreamBottomElevation.Text = "Bottom Elevation (Zu):"
        '
        'TXT_UpstreamBottomElevation
        '
        Me.TXT_UpstreamBottomElevation.AcceptsReturn = True
        Me.TXT_UpstreamBottomElevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UpstreamBottomElevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_UpstreamBottomElevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_UpstreamBottomElevation.Location = New System.Drawing.Point(132, 19)
        Me.TXT_UpstreamBottomElevation.MaxLength = 0
        Me.TXT_UpstreamBottomElevation.Name = "TXT_UpstreamBottomElevation"
        Me.TXT_UpstreamBottomElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_UpstreamBottomElevation.Size = New System.Drawing.Size(61, 20)
        Me.TXT_UpstreamBottomElevation.TabIndex = 1
        '
        'CMB_UpstreamWeirHeightUnits
        '
        Me.CMB_UpstreamWeirHeightUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_UpstreamWeirHeightUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_UpstreamWeirHeightUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_UpstreamWeirHeightUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_UpstreamWeirHeightUnits.Location = New System.Drawing.Point(198, 45)
        Me.CMB_UpstreamWeirHeightUnits.Name = "CMB_UpstreamWeirHeightUnits"
        Me.CMB_UpstreamWeirHeightUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_UpstreamWeirHeightUnits.Size = New System.Drawing.Size(87, 21)
        Me.CMB_UpstreamWeirHeightUnits.TabIndex = 5
        '
        'LBL_UpstreamWeirHeight
        '
        Me.LBL_UpstreamWeirHeight.BackColor = System.Drawing.Color.Transparent
        Me.LBL_UpstreamWeirHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_UpstreamWeirHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_UpstreamWeirHeight.Location = New System.Drawing.Point(14, 48)
        Me.LBL_UpstreamWeirHeight.Name = "LBL_UpstreamWeirHeight"
        Me.LBL_UpstreamWeirHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_UpstreamWeirHeight.Size = New System.Drawing.Size(114, 17)
        Me.LBL_UpstreamWeirHeight.TabIndex = 3
        Me.LBL_UpstreamWeirHeight.Text = "Height of Weir (A):"
        '
        'TXT_UpstreamWeirHeight
        '
        Me.TXT_UpstreamWeirHeight.AcceptsReturn = True
        Me.TXT_UpstreamWeirHeight.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UpstreamWeirHeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_UpstreamWeirHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_UpstreamWeirHeight.Location = New System.Drawing.Point(132, 45)
        Me.TXT_UpstreamWeirHeight.MaxLength = 0
        Me.TXT_UpstreamWeirHeight.Name = "TXT_UpstreamWeirHeight"
        Me.TXT_UpstreamWeirHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_UpstreamWeirHeight.Size = New System.Drawing.Size(61, 20)
        Me.TXT_UpstreamWeirHeight.TabIndex = 4
        '
        'FRM_UpstreamArea
        '
        Me.FRM_UpstreamArea.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_UpstreamArea.Controls.Add(Me.BTN_EditUpstreamAreaGrid)
        Me.FRM_UpstreamArea.Controls.Add(Me.OPT_UpstreamArea_Constant)
        Me.FRM_UpstreamArea.Controls.Add(Me.OPT_UpstreamArea_Variable)
        Me.FRM_UpstreamArea.Controls.Add(Me.CMB_UpstreamAreaUnits)
        Me.FRM_UpstreamArea.Controls.Add(Me.TXT_UpstreamArea)
        Me.FRM_UpstreamArea.Controls.Add(Me.GRD_UpstreamArea)
        Me.FRM_UpstreamArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_UpstreamArea.Location = New System.Drawing.Point(17, 72)
        Me.FRM_UpstreamArea.Name = "FRM_UpstreamArea"
        Me.FRM_UpstreamArea.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_UpstreamArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_UpstreamArea.Size = New System.Drawing.Size(240, 197)
        Me.FRM_UpstreamArea.TabIndex = 6
        Me.FRM_UpstreamArea.TabStop = False
        Me.FRM_UpstreamArea.Text = "Cross-Sectional Area"
        '
        'BTN_EditUpstreamAreaGrid
        '
        Me.BTN_EditUpstreamAreaGrid.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditUpstreamAreaGrid.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_EditUpstreamAreaGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditUpstreamAreaGrid.Location = New System.Drawing.Point(16, 163)
        Me.BTN_EditUpstreamAreaGrid.Name = "BTN_EditUpstreamAreaGrid"
        Me.BTN_EditUpstreamAreaGrid.Size = New System.Drawing.Size(103, 23)
        Me.BTN_EditUpstreamAreaGrid.SplitMenu = Nothing
        Me.BTN_EditUpstreamAreaGrid.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditUpstreamAreaGrid.TabIndex = 210
        Me.BTN_EditUpstreamAreaGrid.Text = "          Edit Table"
        Me.BTN_EditUpstreamAreaGrid.UseVisualStyleBackColor = True
        '
        'OPT_UpstreamArea_Constant
        '
        Me.OPT_UpstreamArea_Constant.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UpstreamArea_Constant.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UpstreamArea_Constant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UpstreamArea_Constant.Location = New System.Drawing.Point(15, 18)
        Me.OPT_UpstreamArea_Constant.Name = "OPT_UpstreamArea_Constant"
        Me.OPT_UpstreamArea_Constant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UpstreamArea_Constant.Size = New System.Drawing.Size(70, 18)
        Me.OPT_UpstreamArea_Constant.TabIndex = 0
        Me.OPT_UpstreamArea_Constant.TabStop = True
        Me.OPT_UpstreamArea_Constant.Tag = "0"
        Me.OPT_UpstreamArea_Constant.Text = "Co&nstant"
        Me.OPT_UpstreamArea_Constant.UseVisualStyleBackColor = False
        '
        'OPT_UpstreamArea_Variable
        '
        Me.OPT_UpstreamArea_Variable.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UpstreamArea_Variable.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_UpstreamArea_Variable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_UpstreamArea_Variable.Location = New System.Drawing.Point(15, 37)
        Me.OPT_UpstreamArea_Variable.Name = "OPT_UpstreamArea_Variable"
        Me.OPT_UpstreamArea_Variable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UpstreamArea_Variable.Size = New System.Drawing.Size(69, 18)
        Me.OPT_UpstreamArea_Variable.TabIndex = 3
        Me.OPT_UpstreamArea_Variable.TabStop = True
        Me.OPT_UpstreamArea_Variable.Tag = "1"
        Me.OPT_UpstreamArea_Variable.Text = "Va&riable"
        Me.OPT_UpstreamArea_Variable.UseVisualStyleBackColor = False
        '
        'CMB_UpstreamAreaUnits
        '
        Me.CMB_UpstreamAreaUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_UpstreamAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_UpstreamAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_UpstreamAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_UpstreamAreaUnits.Location = New System.Drawing.Point(152, 19)
        Me.CMB_UpstreamAreaUnits.Name = "CMB_UpstreamAreaUnits"
        Me.CMB_UpstreamAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_UpstreamAreaUnits.Size = New System.Drawing.Size(75, 21)
        Me.CMB_UpstreamAreaUnits.TabIndex = 2
        '
        'TXT_UpstreamArea
        '
        Me.TXT_UpstreamArea.AcceptsReturn = True
        Me.TXT_UpstreamArea.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UpstreamArea.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_UpstreamArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_UpstreamArea.Location = New System.Drawing.Point(86, 19)
        Me.TXT_UpstreamArea.MaxLength = 0
        Me.TXT_UpstreamArea.Name = "TXT_UpstreamArea"
        Me.TXT_UpstreamArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_UpstreamArea.Size = New System.Drawing.Size(61, 20)
        Me.TXT_UpstreamArea.TabIndex = 1
        '
        'GRD_UpstreamArea
        '
        Me.GRD_UpstreamArea.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_UpstreamArea.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_UpstreamArea.ExtendLastCol = True
        Me.GRD_UpstreamArea.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GRD_UpstreamArea.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_UpstreamArea.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_UpstreamArea.Location = New System.Drawing.Point(16, 61)
        Me.GRD_UpstreamArea.Name = "GRD_UpstreamArea"
        Me.GRD_UpstreamArea.NodeClosedPicture = Nothing
        Me.GRD_UpstreamArea.NodeOpenPicture = Nothing
        Me.GRD_UpstreamArea.OutlineCol = -1
        Me.GRD_UpstreamArea.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_UpstreamArea.Size = New System.Drawing.Size(192, 98)
        Me.GRD_UpstreamArea.StyleInfo = resources.GetString("GRD_UpstreamArea.StyleInfo")
        Me.GRD_UpstreamArea.TabIndex = 5
        Me.GRD_UpstreamArea.TreeColor = System.Drawing.Color.DarkGray
        '
        'LBL_TankHeightExplanation
        '
        Me.LBL_TankHeightExplanation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TankHeightExplanation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TankHeightExplanation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_TankHeightExplanation.Location = New System.Drawing.Point(677, 381)
        Me.LBL_TankHeightExplanation.Name = "LBL_TankHeightExplanation"
        Me.LBL_TankHeightExplanation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TankHeightExplanation.Size = New System.Drawing.Size(285, 31)
        Me.LBL_TankHeightExplanation.TabIndex = 19
        Me.LBL_TankHeightExplanation.Text = "Note: If you enter a Tank Height, then liquid will spill over the top if it rises" & _
            " to that height. No entry means no spilling."
        Me.LBL_TankHeightExplanation.Visible = False
        '
        'LBL_NumContractEx
        '
        Me.LBL_NumContractEx.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NumContractEx.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumContractEx.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumContractEx.Location = New System.Drawing.Point(184, 147)
        Me.LBL_NumContractEx.Name = "LBL_NumContractEx"
        Me.LBL_NumContractEx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumContractEx.Size = New System.Drawing.Size(135, 30)
        Me.LBL_NumContractEx.TabIndex = 16
        Me.LBL_NumContractEx.Text = "(0=full channel, 2=contracted both sides)"
        '
        'CMB_NumContractions
        '
        Me.CMB_NumContractions.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_NumContractions.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_NumContractions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_NumContractions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_NumContractions.Location = New System.Drawing.Point(146, 149)
        Me.CMB_NumContractions.Name = "CMB_NumContractions"
        Me.CMB_NumContractions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_NumContractions.Size = New System.Drawing.Size(32, 21)
        Me.CMB_NumContractions.TabIndex = 15
        '
        'LBL_NumContractions
        '
        Me.LBL_NumContractions.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NumContractions.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumContractions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NumContractions.Location = New System.Drawing.Point(38, 153)
        Me.LBL_NumContractions.Name = "LBL_NumContractions"
        Me.LBL_NumContractions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumContractions.Size = New System.Drawing.Size(99, 19)
        Me.LBL_NumContractions.TabIndex = 14
        Me.LBL_NumContractions.Text = "Contractions:"
        '
        'CMB_ChannelWidthUnits
        '
        Me.CMB_ChannelWidthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ChannelWidthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ChannelWidthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ChannelWidthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ChannelWidthUnits.Location = New System.Drawing.Point(212, 123)
        Me.CMB_ChannelWidthUnits.Name = "CMB_ChannelWidthUnits"
        Me.CMB_ChannelWidthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ChannelWidthUnits.Size = New System.Drawing.Size(107, 21)
        Me.CMB_ChannelWidthUnits.TabIndex = 13
        '
        'TXT_ChannelWidth
        '
        Me.TXT_ChannelWidth.AcceptsReturn = True
        Me.TXT_ChannelWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ChannelWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ChannelWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ChannelWidth.Location = New System.Drawing.Point(146, 123)
        Me.TXT_ChannelWidth.MaxLength = 0
        Me.TXT_ChannelWidth.Name = "TXT_ChannelWidth"
        Me.TXT_ChannelWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ChannelWidth.Size = New System.Drawing.Size(61, 20)
        Me.TXT_ChannelWidth.TabIndex = 12
        '
        'LBL_ChannelWidth
        '
        Me.LBL_ChannelWidth.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ChannelWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ChannelWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ChannelWidth.Location = New System.Drawing.Point(38, 127)
        Me.LBL_ChannelWidth.Name = "LBL_ChannelWidth"
        Me.LBL_ChannelWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ChannelWidth.Size = New System.Drawing.Size(99, 19)
        Me.LBL_ChannelWidth.TabIndex = 11
        Me.LBL_ChannelWidth.Text = "Channel Width (B):"
        '
        'CMB_NotchWidthUnits
        '
        Me.CMB_NotchWidthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_NotchWidthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_NotchWidthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_NotchWidthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_NotchWidthUnits.Location = New System.Drawing.Point(212, 96)
        Me.CMB_NotchWidthUnits.Name = "CMB_NotchWidthUnits"
        Me.CMB_NotchWidthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_NotchWidthUnits.Size = New System.Drawing.Size(107, 21)
        Me.CMB_NotchWidthUnits.TabIndex = 10
        '
        'TXT_NotchWidth
        '
        Me.TXT_NotchWidth.AcceptsReturn = True
        Me.TXT_NotchWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_NotchWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_NotchWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_NotchWidth.Location = New System.Drawing.Point(146, 96)
        Me.TXT_NotchWidth.MaxLength = 0
        Me.TXT_NotchWidth.Name = "TXT_NotchWidth"
        Me.TXT_NotchWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_NotchWidth.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NotchWidth.TabIndex = 9
        '
        'LBL_NotchWidth
        '
        Me.LBL_NotchWidth.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NotchWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NotchWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NotchWidth.Location = New System.Drawing.Point(38, 100)
        Me.LBL_NotchWidth.Name = "LBL_NotchWidth"
        Me.LBL_NotchWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NotchWidth.Size = New System.Drawing.Size(99, 19)
        Me.LBL_NotchWidth.TabIndex = 8
        Me.LBL_NotchWidth.Text = "Notch Width (L):"
        '
        'LBL_WeirType
        '
        Me.LBL_WeirType.BackColor = System.Drawing.Color.Transparent
        Me.LBL_WeirType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_WeirType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_WeirType.Location = New System.Drawing.Point(21, 17)
        Me.LBL_WeirType.Name = "LBL_WeirType"
        Me.LBL_WeirType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_WeirType.Size = New System.Drawing.Size(64, 19)
        Me.LBL_WeirType.TabIndex = 0
        Me.LBL_WeirType.Text = "Weir Type:"
        '
        'CMB_WeirType
        '
        Me.CMB_WeirType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WeirType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WeirType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WeirType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WeirType.Location = New System.Drawing.Point(91, 15)
        Me.CMB_WeirType.Name = "CMB_WeirType"
        Me.CMB_WeirType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WeirType.Size = New System.Drawing.Size(248, 21)
        Me.CMB_WeirType.TabIndex = 1
        '
        'CMB_SurfacePressureUnits
        '
        Me.CMB_SurfacePressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SurfacePressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SurfacePressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SurfacePressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SurfacePressureUnits.Location = New System.Drawing.Point(212, 42)
        Me.CMB_SurfacePressureUnits.Name = "CMB_SurfacePressureUnits"
        Me.CMB_SurfacePressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SurfacePressureUnits.Size = New System.Drawing.Size(107, 21)
        Me.CMB_SurfacePressureUnits.TabIndex = 4
        '
        'TXT_SurfacePressure
        '
        Me.TXT_SurfacePressure.AcceptsReturn = True
        Me.TXT_SurfacePressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SurfacePressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SurfacePressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SurfacePressure.Location = New System.Drawing.Point(146, 42)
        Me.TXT_SurfacePressure.MaxLength = 0
        Me.TXT_SurfacePressure.Name = "TXT_SurfacePressure"
        Me.TXT_SurfacePressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SurfacePressure.Size = New System.Drawing.Size(61, 20)
        Me.TXT_SurfacePressure.TabIndex = 3
        '
        'IMG_WeirSchematic
        '
        Me.IMG_WeirSchematic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.IMG_WeirSchematic.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_WeirSchematic.Image = CType(resources.GetObject("IMG_WeirSchematic.Image"), System.Drawing.Image)
        Me.IMG_WeirSchematic.Location = New System.Drawing.Point(350, 13)
        Me.IMG_WeirSchematic.Name = "IMG_WeirSchematic"
        Me.IMG_WeirSchematic.Size = New System.Drawing.Size(220, 157)
        Me.IMG_WeirSchematic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_WeirSchematic.TabIndex = 158
        Me.IMG_WeirSchematic.TabStop = False
        '
        'LBL_SurfacePressure
        '
        Me.LBL_SurfacePressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SurfacePressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SurfacePressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SurfacePressure.Location = New System.Drawing.Point(38, 45)
        Me.LBL_SurfacePressure.Name = "LBL_SurfacePressure"
        Me.LBL_SurfacePressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SurfacePressure.Size = New System.Drawing.Size(99, 19)
        Me.LBL_SurfacePressure.TabIndex = 2
        Me.LBL_SurfacePressure.Text = "S&urface Pressure:"
        '
        'TAB_Transient
        '
        Me.TAB_Transient.Controls.Add(Me._FRM_TabFolder_2)
        Me.TAB_Transient.Name = "TAB_Transient"
        Me.TAB_Transient.Size = New System.Drawing.Size(767, 465)
        Me.TAB_Transient.TabVisible = True
        Me.TAB_Transient.Text = "&Transient"
        '
        '_FRM_TabFolder_2
        '
        Me._FRM_TabFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_TransientData)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_Event)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_ApplyTransient)
        Me._FRM_TabFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_2.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
        Me._FRM_TabFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_2.Size = New System.Drawing.Size(767, 465)
        Me._FRM_TabFolder_2.TabIndex = 0
        Me._FRM_TabFolder_2.Text = "Frame1"
        '
        'FRM_TransientData
        '
        Me.FRM_TransientData.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TransientData.Controls.Add(Me.TAB_TransientData)
        Me.FRM_TransientData.Controls.Add(Me.OPT_AbsoluteTransient_Absolute)
        Me.FRM_TransientData.Controls.Add(Me.OPT_AbsoluteTransient_Relative)
        Me.FRM_TransientData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TransientData.Location = New System.Drawing.Point(353, 13)
        Me.FRM_TransientData.Name = "FRM_TransientData"
        Me.FRM_TransientData.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_TransientData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TransientData.Size = New System.Drawing.Size(288, 302)
        Me.FRM_TransientData.TabIndex = 2
        Me.FRM_TransientData.TabStop = False
        Me.FRM_TransientData.Text = "Transient Data"
        '
        'TAB_TransientData
        '
        Me.TAB_TransientData.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TAB_TransientData.Controls.Add(Me.TAB_TransientData_FirstTransient)
        Me.TAB_TransientData.Controls.Add(Me.TAB_TransientData_SecondTransient)
        Me.TAB_TransientData.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Bottom
        Me.TAB_TransientData.ImageList = Nothing
        Me.TAB_TransientData.Location = New System.Drawing.Point(16, 59)
        Me.TAB_TransientData.Name = "TAB_TransientData"
        Me.TAB_TransientData.SelectedIndex = 0
        Me.TAB_TransientData.SelectedTab = Me.TAB_TransientData_FirstTransient
        Me.TAB_TransientData.SelectedTabPage = Me.TAB_TransientData_FirstTransient
        Me.TAB_TransientData.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.TAB_TransientData.ShowTabs = True
        Me.TAB_TransientData.Size = New System.Drawing.Size(257, 233)
        Me.TAB_TransientData.TabIndex = 2
        Me.TAB_TransientData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient})
        Me.TAB_TransientData.TabsSpacing = 0
        '
        'TAB_TransientData_FirstTransient
        '
        Me.TAB_TransientData_FirstTransient.Controls.Add(Me.FRM_TransientTab_FirstTransient)
        Me.TAB_TransientData_FirstTransient.Name = "TAB_TransientData_FirstTransient"
        Me.TAB_TransientData_FirstTransient.Size = New System.Drawing.Size(255, 208)
        Me.TAB_TransientData_FirstTransient.TabVisible = True
        Me.TAB_TransientData_FirstTransient.Text = "First Transient"
        '
        'FRM_TransientTab_FirstTransient
        '
        Me.FRM_TransientTab_FirstTransient.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.BTN_EditTransGrid_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.BTN_ShowGraph_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.CHK_RepeatTransient_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.GRD_TransientData_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_TransientTab_FirstTransient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_TransientTab_FirstTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TransientTab_FirstTransient.Location = New System.Drawing.Point(0, 0)
        Me.FRM_TransientTab_FirstTransient.Name = "FRM_TransientTab_FirstTransient"
        Me.FRM_TransientTab_FirstTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TransientTab_FirstTransient.Size = New System.Drawing.Size(255, 208)
        Me.FRM_TransientTab_FirstTransient.TabIndex = 0
        Me.FRM_TransientTab_FirstTransient.Text = "Frame1"
        '
        'BTN_EditTransGrid_FirstTransient
        '
        Me.BTN_EditTransGrid_FirstTransient.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditTransGrid_FirstTransient.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_EditTransGrid_FirstTransient.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditTransGrid_FirstTransient.Location = New System.Drawing.Point(4, 160)
        Me.BTN_EditTransGrid_FirstTransient.Name = "BTN_EditTransGrid_FirstTransient"
        Me.BTN_EditTransGrid_FirstTransient.Size = New System.Drawing.Size(90, 23)
        Me.BTN_EditTransGrid_FirstTransient.SplitMenu = Nothing
        Me.BTN_EditTransGrid_FirstTransient.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditTransGrid_FirstTransient.TabIndex = 211
        Me.BTN_EditTransGrid_FirstTransient.Text = "          Edit Table"
        Me.BTN_EditTransGrid_FirstTransient.UseVisualStyleBackColor = True
        '
        'BTN_ShowGraph_FirstTransient
        '
        Me.BTN_ShowGraph_FirstTransient.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ShowGraph_FirstTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ShowGraph_FirstTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ShowGraph_FirstTransient.Location = New System.Drawing.Point(103, 160)
        Me.BTN_ShowGraph_FirstTransient.Name = "BTN_ShowGraph_FirstTransient"
        Me.BTN_ShowGraph_FirstTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ShowGraph_FirstTransient.Size = New System.Drawing.Size(93, 23)
        Me.BTN_ShowGraph_FirstTransient.TabIndex = 1
        Me.BTN_ShowGraph_FirstTransient.Text = "Sho&w Graph..."
        Me.BTN_ShowGraph_FirstTransient.UseVisualStyleBackColor = False
        '
        'CHK_RepeatTransient_FirstTransient
        '
        Me.CHK_RepeatTransient_FirstTransient.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_RepeatTransient_FirstTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_RepeatTransient_FirstTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_RepeatTransient_FirstTransient.Location = New System.Drawing.Point(5, 183)
        Me.CHK_RepeatTransient_FirstTransient.Name = "CHK_RepeatTransient_FirstTransient"
        Me.CHK_RepeatTransient_FirstTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_RepeatTransient_FirstTransient.Size = New System.Drawing.Size(133, 23)
        Me.CHK_RepeatTransient_FirstTransient.TabIndex = 2
        Me.CHK_RepeatTransient_FirstTransient.Text = "&Repeat Transient"
        Me.CHK_RepeatTransient_FirstTransient.UseVisualStyleBackColor = False
        '
        'GRD_TransientData_FirstTransient
        '
        Me.GRD_TransientData_FirstTransient.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_TransientData_FirstTransient.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_TransientData_FirstTransient.ExtendLastCol = True
        Me.GRD_TransientData_FirstTransient.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GRD_TransientData_FirstTransient.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_TransientData_FirstTransient.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_TransientData_FirstTransient.Location = New System.Drawing.Point(5, 5)
        Me.GRD_TransientData_FirstTransient.Name = "GRD_TransientData_FirstTransient"
        Me.GRD_TransientData_FirstTransient.NodeClosedPicture = Nothing
        Me.GRD_TransientData_FirstTransient.NodeOpenPicture = Nothing
        Me.GRD_TransientData_FirstTransient.OutlineCol = -1
        Me.GRD_TransientData_FirstTransient.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_TransientData_FirstTransient.Size = New System.Drawing.Size(242, 152)
        Me.GRD_TransientData_FirstTransient.StyleInfo = resources.GetString("GRD_TransientData_FirstTransient.StyleInfo")
        Me.GRD_TransientData_FirstTransient.TabIndex = 3
        Me.GRD_TransientData_FirstTransient.TreeColor = System.Drawing.Color.DarkGray
        '
        'TAB_TransientData_SecondTransient
        '
        Me.TAB_TransientData_SecondTransient.Controls.Add(Me.FRM_TransientTab_SecondTransient)
        Me.TAB_TransientData_SecondTransient.Name = "TAB_TransientData_SecondTransient"
        Me.TAB_TransientData_SecondTransient.Size = New System.Drawing.Size(255, 208)
        Me.TAB_TransientData_SecondTransient.TabVisible = True
        Me.TAB_TransientData_SecondTransient.Text = "Second Transient"
        '
        'FRM_TransientTab_SecondTransient
        '
        Me.FRM_TransientTab_SecondTransient.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.BTN_EditTransGrid_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.CHK_RepeatTransient_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.BTN_ShowGraph_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.GRD_TransientData_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_TransientTab_SecondTransient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_TransientTab_SecondTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TransientTab_SecondTransient.Location = New System.Drawing.Point(0, 0)
        Me.FRM_TransientTab_SecondTransient.Name = "FRM_TransientTab_SecondTransient"
        Me.FRM_TransientTab_SecondTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TransientTab_SecondTransient.Size = New System.Drawing.Size(255, 208)
        Me.FRM_TransientTab_SecondTransient.TabIndex = 0
        Me.FRM_TransientTab_SecondTransient.Text = "Frame1"
        '
        'BTN_EditTransGrid_SecondTransient
        '
        Me.BTN_EditTransGrid_SecondTransient.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditTransGrid_SecondTransient.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_EditTransGrid_SecondTransient.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditTransGrid_SecondTransient.Location = New System.Drawing.Point(4, 160)
        Me.BTN_EditTransGrid_SecondTransient.Name = "BTN_EditTransGrid_SecondTransient"
        Me.BTN_EditTransGrid_SecondTransient.Size = New System.Drawing.Size(90, 23)
        Me.BTN_EditTransGrid_SecondTransient.SplitMenu = Nothing
        Me.BTN_EditTransGrid_SecondTransient.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditTransGrid_SecondTransient.TabIndex = 212
        Me.BTN_EditTransGrid_SecondTransient.Text = "          Edit Table"
        Me.BTN_EditTransGrid_SecondTransient.UseVisualStyleBackColor = True
        '
        'CHK_RepeatTransient_SecondTransient
        '
        Me.CHK_RepeatTransient_SecondTransient.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_RepeatTransient_SecondTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_RepeatTransient_SecondTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_RepeatTransient_SecondTransient.Location = New System.Drawing.Point(5, 183)
        Me.CHK_RepeatTransient_SecondTransient.Name = "CHK_RepeatTransient_SecondTransient"
        Me.CHK_RepeatTransient_SecondTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_RepeatTransient_SecondTransient.Size = New System.Drawing.Size(119, 23)
        Me.CHK_RepeatTransient_SecondTransient.TabIndex = 2
        Me.CHK_RepeatTransient_SecondTransient.Text = "&Repeat Transient"
        Me.CHK_RepeatTransient_SecondTransient.UseVisualStyleBackColor = False
        '
        'BTN_ShowGraph_SecondTransient
        '
        Me.BTN_ShowGraph_SecondTransient.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ShowGraph_SecondTransient.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ShowGraph_SecondTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ShowGraph_SecondTransient.Location = New System.Drawing.Point(103, 160)
        Me.BTN_ShowGraph_SecondTransient.Name = "BTN_ShowGraph_SecondTransient"
        Me.BTN_ShowGraph_SecondTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ShowGraph_SecondTransient.Size = New System.Drawing.Size(93, 23)
        Me.BTN_ShowGraph_SecondTransient.TabIndex = 1
        Me.BTN_ShowGraph_SecondTransient.Text = "Sho&w Graph..."
        Me.BTN_ShowGraph_SecondTransient.UseVisualStyleBackColor = False
        '
        'GRD_TransientData_SecondTransient
        '
        Me.GRD_TransientData_SecondTransient.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_TransientData_SecondTransient.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_TransientData_SecondTransient.ExtendLastCol = True
        Me.GRD_TransientData_SecondTransient.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GRD_TransientData_SecondTransient.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_TransientData_SecondTransient.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_TransientData_SecondTransient.Location = New System.Drawing.Point(5, 5)
        Me.GRD_TransientData_SecondTransient.Name = "GRD_TransientData_SecondTransient"
        Me.GRD_TransientData_SecondTransient.NodeClosedPicture = Nothing
        Me.GRD_TransientData_SecondTransient.NodeOpenPicture = Nothing
        Me.GRD_TransientData_SecondTransient.OutlineCol = -1
        Me.GRD_TransientData_SecondTransient.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_TransientData_SecondTransient.Size = New System.Drawing.Size(242, 152)
        Me.GRD_TransientData_SecondTransient.StyleInfo = resources.GetString("GRD_TransientData_SecondTransient.StyleInfo")
        Me.GRD_TransientData_SecondTransient.TabIndex = 3
        Me.GRD_TransientData_SecondTransient.TreeColor = System.Drawing.Color.DarkGray
        '
        'OPT_AbsoluteTransient_Absolute
        '
        Me.OPT_AbsoluteTransient_Absolute.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_AbsoluteTransient_Absolute.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_AbsoluteTransient_Absolute.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_AbsoluteTransient_Absolute.Location = New System.Drawing.Point(16, 17)
        Me.OPT_AbsoluteTransient_Absolute.Name = "OPT_AbsoluteTransient_Absolute"
        Me.OPT_AbsoluteTransient_Absolute.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_AbsoluteTransient_Absolute.Size = New System.Drawing.Size(145, 19)
        Me.OPT_AbsoluteTransient_Absolute.TabIndex = 0
        Me.OPT_AbsoluteTransient_Absolute.TabStop = True
        Me.OPT_AbsoluteTransient_Absolute.Tag = "0"
        Me.OPT_AbsoluteTransient_Absolute.Text = "Absolute Val&ues"
        Me.OPT_AbsoluteTransient_Absolute.UseVisualStyleBackColor = False
        '
        'OPT_AbsoluteTransient_Relative
        '
        Me.OPT_AbsoluteTransient_Relative.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_AbsoluteTransient_Relative.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_AbsoluteTransient_Relative.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_AbsoluteTransient_Relative.Location = New System.Drawing.Point(16, 36)
        Me.OPT_AbsoluteTransient_Relative.Name = "OPT_AbsoluteTransient_Relative"
        Me.OPT_AbsoluteTransient_Relative.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_AbsoluteTransient_Relative.Size = New System.Drawing.Size(202, 19)
        Me.OPT_AbsoluteTransient_Relative.TabIndex = 1
        Me.OPT_AbsoluteTransient_Relative.TabStop = True
        Me.OPT_AbsoluteTransient_Relative.Tag = "1"
        Me.OPT_AbsoluteTransient_Relative.Text = "Relative To Steady-State Val&ue"
        Me.OPT_AbsoluteTransient_Relative.UseVisualStyleBackColor = False
        '
        'FRM_Event
        '
        Me.FRM_Event.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Event.Controls.Add(Me.TAB_Event)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_DualCyclic)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_Time)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_Single)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_DualSequential)
        Me.FRM_Event.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Event.Location = New System.Drawing.Point(13, 80)
        Me.FRM_Event.Name = "FRM_Event"
        Me.FRM_Event.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Event.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Event.Size = New System.Drawing.Size(330, 235)
        Me.FRM_Event.TabIndex = 1
        Me.FRM_Event.TabStop = False
        Me.FRM_Event.Text = "Initiation of Transient"
        '
        'TAB_Event
        '
        Me.TAB_Event.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TAB_Event.Controls.Add(Me.TAB_Event_FirstEvent)
        Me.TAB_Event.Controls.Add(Me.TAB_Event_SecondEvent)
        Me.TAB_Event.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Bottom
        Me.TAB_Event.ImageList = Nothing
        Me.TAB_Event.Location = New System.Drawing.Point(16, 60)
        Me.TAB_Event.Name = "TAB_Event"
        Me.TAB_Event.SelectedIndex = 0
        Me.TAB_Event.SelectedTab = Me.TAB_Event_FirstEvent
        Me.TAB_Event.SelectedTabPage = Me.TAB_Event_FirstEvent
        Me.TAB_Event.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.TAB_Event.ShowTabs = True
        Me.TAB_Event.Size = New System.Drawing.Size(298, 162)
        Me.TAB_Event.TabIndex = 4
        Me.TAB_Event.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent})
        Me.TAB_Event.TabsSpacing = 0
        '
        'TAB_Event_FirstEvent
        '
        Me.TAB_Event_FirstEvent.Controls.Add(Me.FRM_EventTab_FirstEvent)
        Me.TAB_Event_FirstEvent.Name = "TAB_Event_FirstEvent"
        Me.TAB_Event_FirstEvent.Size = New System.Drawing.Size(296, 137)
        Me.TAB_Event_FirstEvent.TabVisible = True
        Me.TAB_Event_FirstEvent.Text = "First Event"
        '
        'FRM_EventTab_FirstEvent
        '
        Me.FRM_EventTab_FirstEvent.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventParameter_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventValueUnits_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.TXT_EventValue_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventFirstLocation_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventFirstObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventSecondLocation_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventSecondObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventOperator_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventParameter_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventValue_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventFirstObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventSecondObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_Operator_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_EventTab_FirstEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_EventTab_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_EventTab_FirstEvent.Location = New System.Drawing.Point(0, 0)
        Me.FRM_EventTab_FirstEvent.Name = "FRM_EventTab_FirstEvent"
        Me.FRM_EventTab_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_EventTab_FirstEvent.Size = New System.Drawing.Size(296, 137)
        Me.FRM_EventTab_FirstEvent.TabIndex = 0
        '
        'CMB_EventParameter_FirstEvent
        '
        Me.CMB_EventParameter_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventParameter_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventParameter_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventParameter_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventParameter_FirstEvent.Location = New System.Drawing.Point(86, 13)
        Me.CMB_EventParameter_FirstEvent.Name = "CMB_EventParameter_FirstEvent"
        Me.CMB_EventParameter_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventParameter_FirstEvent.Size = New System.Drawing.Size(201, 21)
        Me.CMB_EventParameter_FirstEvent.Sorted = True
        Me.CMB_EventParameter_FirstEvent.TabIndex = 1
        '
        'CMB_EventValueUnits_FirstEvent
        '
        Me.CMB_EventValueUnits_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventValueUnits_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventValueUnits_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventValueUnits_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventValueUnits_FirstEvent.Location = New System.Drawing.Point(140, 61)
        Me.CMB_EventValueUnits_FirstEvent.Name = "CMB_EventValueUnits_FirstEvent"
        Me.CMB_EventValueUnits_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventValueUnits_FirstEvent.Size = New System.Drawing.Size(112, 21)
        Me.CMB_EventValueUnits_FirstEvent.TabIndex = 6
        '
        'TXT_EventValue_FirstEvent
        '
        Me.TXT_EventValue_FirstEvent.AcceptsReturn = True
        Me.TXT_EventValue_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EventValue_FirstEvent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_EventValue_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_EventValue_FirstEvent.Location = New System.Drawing.Point(86, 61)
        Me.TXT_EventValue_FirstEvent.MaxLength = 0
        Me.TXT_EventValue_FirstEvent.Name = "TXT_EventValue_FirstEvent"
        Me.TXT_EventValue_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_EventValue_FirstEvent.Size = New System.Drawing.Size(51, 20)
        Me.TXT_EventValue_FirstEvent.TabIndex = 5
        '
        'CMB_EventFirstLocation_FirstEvent
        '
        Me.CMB_EventFirstLocation_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventFirstLocation_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventFirstLocation_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventFirstLocation_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventFirstLocation_FirstEvent.Location = New System.Drawing.Point(204, 86)
        Me.CMB_EventFirstLocation_FirstEvent.Name = "CMB_EventFirstLocation_FirstEvent"
        Me.CMB_EventFirstLocation_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventFirstLocation_FirstEvent.Size = New System.Drawing.Size(83, 21)
        Me.CMB_EventFirstLocation_FirstEvent.TabIndex = 9
        '
        'CMB_EventFirstObject_FirstEvent
        '
        Me.CMB_EventFirstObject_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventFirstObject_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventFirstObject_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventFirstObject_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventFirstObject_FirstEvent.Location = New System.Drawing.Point(86, 86)
        Me.CMB_EventFirstObject_FirstEvent.Name = "CMB_EventFirstObject_FirstEvent"
        Me.CMB_EventFirstObject_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventFirstObject_FirstEvent.Size = New System.Drawing.Size(115, 21)
        Me.CMB_EventFirstObject_FirstEvent.TabIndex = 8
        '
        'CMB_EventSecondLocation_FirstEvent
        '
        Me.CMB_EventSecondLocation_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventSecondLocation_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventSecondLocation_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventSecondLocation_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventSecondLocation_FirstEvent.Location = New System.Drawing.Point(204, 111)
        Me.CMB_EventSecondLocation_FirstEvent.Name = "CMB_EventSecondLocation_FirstEvent"
        Me.CMB_EventSecondLocation_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventSecondLocation_FirstEvent.Size = New System.Drawing.Size(83, 21)
        Me.CMB_EventSecondLocation_FirstEvent.TabIndex = 12
        '
        'CMB_EventSecondObject_FirstEvent
        '
        Me.CMB_EventSecondObject_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventSecondObject_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventSecondObject_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventSecondObject_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventSecondObject_FirstEvent.Location = New System.Drawing.Point(86, 111)
        Me.CMB_EventSecondObject_FirstEvent.Name = "CMB_EventSecondObject_FirstEvent"
        Me.CMB_EventSecondObject_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventSecondObject_FirstEvent.Size = New System.Drawing.Size(115, 21)
        Me.CMB_EventSecondObject_FirstEvent.TabIndex = 11
        '
        'CMB_EventOperator_FirstEvent
        '
        Me.CMB_EventOperator_FirstEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventOperator_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventOperator_FirstEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventOperator_FirstEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventOperator_FirstEvent.Location = New System.Drawing.Point(86, 37)
        Me.CMB_EventOperator_FirstEvent.Name = "CMB_EventOperator_FirstEvent"
        Me.CMB_EventOperator_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventOperator_FirstEvent.Size = New System.Drawing.Size(166, 21)
        Me.CMB_EventOperator_FirstEvent.TabIndex = 3
        '
        'LBL_EventParameter_FirstEvent
        '
        Me.LBL_EventParameter_FirstEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventParameter_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventParameter_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventParameter_FirstEvent.Location = New System.Drawing.Point(9, 17)
        Me.LBL_EventParameter_FirstEvent.Name = "LBL_EventParameter_FirstEvent"
        Me.LBL_EventParameter_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventParameter_FirstEvent.Size = New System.Drawing.Size(89, 16)
        Me.LBL_EventParameter_FirstEvent.TabIndex = 0
        Me.LBL_EventParameter_FirstEvent.Text = "Event Type:"
        '
        'LBL_EventValue_FirstEvent
        '
        Me.LBL_EventValue_FirstEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventValue_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventValue_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventValue_FirstEvent.Location = New System.Drawing.Point(9, 65)
        Me.LBL_EventValue_FirstEvent.Name = "LBL_EventValue_FirstEvent"
        Me.LBL_EventValue_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventValue_FirstEvent.Size = New System.Drawing.Size(65, 16)
        Me.LBL_EventValue_FirstEvent.TabIndex = 4
        Me.LBL_EventValue_FirstEvent.Text = "Value:"
        '
        'LBL_EventFirstObject_FirstEvent
        '
        Me.LBL_EventFirstObject_FirstEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventFirstObject_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventFirstObject_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventFirstObject_FirstEvent.Location = New System.Drawing.Point(9, 90)
        Me.LBL_EventFirstObject_FirstEvent.Name = "LBL_EventFirstObject_FirstEvent"
        Me.LBL_EventFirstObject_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventFirstObject_FirstEvent.Size = New System.Drawing.Size(79, 16)
        Me.LBL_EventFirstObject_FirstEvent.TabIndex = 7
        Me.LBL_EventFirstObject_FirstEvent.Text = "Junction:"
        '
        'LBL_EventSecondObject_FirstEvent
        '
        Me.LBL_EventSecondObject_FirstEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventSecondObject_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventSecondObject_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventSecondObject_FirstEvent.Location = New System.Drawing.Point(9, 115)
        Me.LBL_EventSecondObject_FirstEvent.Name = "LBL_EventSecondObject_FirstEvent"
        Me.LBL_EventSecondObject_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventSecondObject_FirstEvent.Size = New System.Drawing.Size(77, 16)
        Me.LBL_EventSecondObject_FirstEvent.TabIndex = 10
        Me.LBL_EventSecondObject_FirstEvent.Text = "Second Pipe:"
        '
        'LBL_Operator_FirstEvent
        '
        Me.LBL_Operator_FirstEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Operator_FirstEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Operator_FirstEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Operator_FirstEvent.Location = New System.Drawing.Point(9, 41)
        Me.LBL_Operator_FirstEvent.Name = "LBL_Operator_FirstEvent"
        Me.LBL_Operator_FirstEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Operator_FirstEvent.Size = New System.Drawing.Size(59, 16)
        Me.LBL_Operator_FirstEvent.TabIndex = 2
        Me.LBL_Operator_FirstEvent.Text = "Condition:"
        '
        'TAB_Event_SecondEvent
        '
        Me.TAB_Event_SecondEvent.Controls.Add(Me.FRM_EventTab_SecondEvent)
        Me.TAB_Event_SecondEvent.Name = "TAB_Event_SecondEvent"
        Me.TAB_Event_SecondEvent.Size = New System.Drawing.Size(296, 137)
        Me.TAB_Event_SecondEvent.TabVisible = True
        Me.TAB_Event_SecondEvent.Text = "Second Event"
        '
        'FRM_EventTab_SecondEvent
        '
        Me.FRM_EventTab_SecondEvent.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventOperator_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventSecondObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventSecondLocation_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventFirstObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventFirstLocation_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.TXT_EventValue_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventValueUnits_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventParameter_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_Operator_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventSecondObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventFirstObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventValue_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventParameter_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_EventTab_SecondEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_EventTab_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_EventTab_SecondEvent.Location = New System.Drawing.Point(0, 0)
        Me.FRM_EventTab_SecondEvent.Name = "FRM_EventTab_SecondEvent"
        Me.FRM_EventTab_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_EventTab_SecondEvent.Size = New System.Drawing.Size(296, 137)
        Me.FRM_EventTab_SecondEvent.TabIndex = 0
        '
        'CMB_EventOperator_SecondEvent
        '
        Me.CMB_EventOperator_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventOperator_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventOperator_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventOperator_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventOperator_SecondEvent.Location = New System.Drawing.Point(86, 37)
        Me.CMB_EventOperator_SecondEvent.Name = "CMB_EventOperator_SecondEvent"
        Me.CMB_EventOperator_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventOperator_SecondEvent.Size = New System.Drawing.Size(166, 21)
        Me.CMB_EventOperator_SecondEvent.TabIndex = 3
        '
        'CMB_EventSecondObject_SecondEvent
        '
        Me.CMB_EventSecondObject_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventSecondObject_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventSecondObject_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventSecondObject_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventSecondObject_SecondEvent.Location = New System.Drawing.Point(86, 111)
        Me.CMB_EventSecondObject_SecondEvent.Name = "CMB_EventSecondObject_SecondEvent"
        Me.CMB_EventSecondObject_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventSecondObject_SecondEvent.Size = New System.Drawing.Size(115, 21)
        Me.CMB_EventSecondObject_SecondEvent.TabIndex = 11
        '
        'CMB_EventSecondLocation_SecondEvent
        '
        Me.CMB_EventSecondLocation_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventSecondLocation_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventSecondLocation_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventSecondLocation_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventSecondLocation_SecondEvent.Location = New System.Drawing.Point(204, 111)
        Me.CMB_EventSecondLocation_SecondEvent.Name = "CMB_EventSecondLocation_SecondEvent"
        Me.CMB_EventSecondLocation_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventSecondLocation_SecondEvent.Size = New System.Drawing.Size(83, 21)
        Me.CMB_EventSecondLocation_SecondEvent.TabIndex = 12
        '
        'CMB_EventFirstObject_SecondEvent
        '
        Me.CMB_EventFirstObject_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventFirstObject_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventFirstObject_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventFirstObject_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventFirstObject_SecondEvent.Location = New System.Drawing.Point(86, 86)
        Me.CMB_EventFirstObject_SecondEvent.Name = "CMB_EventFirstObject_SecondEvent"
        Me.CMB_EventFirstObject_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventFirstObject_SecondEvent.Size = New System.Drawing.Size(115, 21)
        Me.CMB_EventFirstObject_SecondEvent.TabIndex = 8
        '
        'CMB_EventFirstLocation_SecondEvent
        '
        Me.CMB_EventFirstLocation_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventFirstLocation_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventFirstLocation_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventFirstLocation_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventFirstLocation_SecondEvent.Location = New System.Drawing.Point(204, 86)
        Me.CMB_EventFirstLocation_SecondEvent.Name = "CMB_EventFirstLocation_SecondEvent"
        Me.CMB_EventFirstLocation_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventFirstLocation_SecondEvent.Size = New System.Drawing.Size(83, 21)
        Me.CMB_EventFirstLocation_SecondEvent.TabIndex = 9
        '
        'TXT_EventValue_SecondEvent
        '
        Me.TXT_EventValue_SecondEvent.AcceptsReturn = True
        Me.TXT_EventValue_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_EventValue_SecondEvent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_EventValue_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_EventValue_SecondEvent.Location = New System.Drawing.Point(86, 61)
        Me.TXT_EventValue_SecondEvent.MaxLength = 0
        Me.TXT_EventValue_SecondEvent.Name = "TXT_EventValue_SecondEvent"
        Me.TXT_EventValue_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_EventValue_SecondEvent.Size = New System.Drawing.Size(51, 20)
        Me.TXT_EventValue_SecondEvent.TabIndex = 5
        '
        'CMB_EventValueUnits_SecondEvent
        '
        Me.CMB_EventValueUnits_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventValueUnits_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventValueUnits_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventValueUnits_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventValueUnits_SecondEvent.Location = New System.Drawing.Point(140, 61)
        Me.CMB_EventValueUnits_SecondEvent.Name = "CMB_EventValueUnits_SecondEvent"
        Me.CMB_EventValueUnits_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventValueUnits_SecondEvent.Size = New System.Drawing.Size(112, 21)
        Me.CMB_EventValueUnits_SecondEvent.TabIndex = 6
        '
        'CMB_EventParameter_SecondEvent
        '
        Me.CMB_EventParameter_SecondEvent.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_EventParameter_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_EventParameter_SecondEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_EventParameter_SecondEvent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_EventParameter_SecondEvent.Location = New System.Drawing.Point(86, 13)
        Me.CMB_EventParameter_SecondEvent.Name = "CMB_EventParameter_SecondEvent"
        Me.CMB_EventParameter_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_EventParameter_SecondEvent.Size = New System.Drawing.Size(201, 21)
        Me.CMB_EventParameter_SecondEvent.Sorted = True
        Me.CMB_EventParameter_SecondEvent.TabIndex = 1
        '
        'LBL_Operator_SecondEvent
        '
        Me.LBL_Operator_SecondEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Operator_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Operator_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Operator_SecondEvent.Location = New System.Drawing.Point(9, 41)
        Me.LBL_Operator_SecondEvent.Name = "LBL_Operator_SecondEvent"
        Me.LBL_Operator_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Operator_SecondEvent.Size = New System.Drawing.Size(59, 16)
        Me.LBL_Operator_SecondEvent.TabIndex = 2
        Me.LBL_Operator_SecondEvent.Text = "Condition:"
        '
        'LBL_EventSecondObject_SecondEvent
        '
        Me.LBL_EventSecondObject_SecondEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventSecondObject_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventSecondObject_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventSecondObject_SecondEvent.Location = New System.Drawing.Point(9, 115)
        Me.LBL_EventSecondObject_SecondEvent.Name = "LBL_EventSecondObject_SecondEvent"
        Me.LBL_EventSecondObject_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventSecondObject_SecondEvent.Size = New System.Drawing.Size(77, 16)
        Me.LBL_EventSecondObject_SecondEvent.TabIndex = 10
        Me.LBL_EventSecondObject_SecondEvent.Text = "Second Pipe:"
        '
        'LBL_EventFirstObject_SecondEvent
        '
        Me.LBL_EventFirstObject_SecondEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventFirstObject_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventFirstObject_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventFirstObject_SecondEvent.Location = New System.Drawing.Point(9, 90)
        Me.LBL_EventFirstObject_SecondEvent.Name = "LBL_EventFirstObject_SecondEvent"
        Me.LBL_EventFirstObject_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventFirstObject_SecondEvent.Size = New System.Drawing.Size(80, 16)
        Me.LBL_EventFirstObject_SecondEvent.TabIndex = 7
        Me.LBL_EventFirstObject_SecondEvent.Text = "Junction:"
        '
        'LBL_EventValue_SecondEvent
        '
        Me.LBL_EventValue_SecondEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventValue_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventValue_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventValue_SecondEvent.Location = New System.Drawing.Point(9, 65)
        Me.LBL_EventValue_SecondEvent.Name = "LBL_EventValue_SecondEvent"
        Me.LBL_EventValue_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventValue_SecondEvent.Size = New System.Drawing.Size(65, 16)
        Me.LBL_EventValue_SecondEvent.TabIndex = 4
        Me.LBL_EventValue_SecondEvent.Text = "Value:"
        '
        'LBL_EventParameter_SecondEvent
        '
        Me.LBL_EventParameter_SecondEvent.BackColor = System.Drawing.Color.Transparent
        Me.LBL_EventParameter_SecondEvent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EventParameter_SecondEvent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EventParameter_SecondEvent.Location = New System.Drawing.Point(9, 17)
        Me.LBL_EventParameter_SecondEvent.Name = "LBL_EventParameter_SecondEvent"
        Me.LBL_EventParameter_SecondEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EventParameter_SecondEvent.Size = New System.Drawing.Size(89, 16)
        Me.LBL_EventParameter_SecondEvent.TabIndex = 0
        Me.LBL_EventParameter_SecondEvent.Text = "Event Type:"
        '
        'OPT_StartTransient_DualCyclic
        '
        Me.OPT_StartTransient_DualCyclic.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartTransient_DualCyclic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartTransient_DualCyclic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartTransient_DualCyclic.Location = New System.Drawing.Point(118, 18)
        Me.OPT_StartTransient_DualCyclic.Name = "OPT_StartTransient_DualCyclic"
        Me.OPT_StartTransient_DualCyclic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartTransient_DualCyclic.Size = New System.Drawing.Size(153, 19)
        Me.OPT_StartTransient_DualCyclic.TabIndex = 1
        Me.OPT_StartTransient_DualCyclic.TabStop = True
        Me.OPT_StartTransient_DualCyclic.Tag = "2"
        Me.OPT_StartTransient_DualCyclic.Text = "Dual Event C&yclic"
        Me.OPT_StartTransient_DualCyclic.UseVisualStyleBackColor = False
        '
        'OPT_StartTransient_Time
        '
        Me.OPT_StartTransient_Time.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartTransient_Time.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartTransient_Time.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartTransient_Time.Location = New System.Drawing.Point(22, 18)
        Me.OPT_StartTransient_Time.Name = "OPT_StartTransient_Time"
        Me.OPT_StartTransient_Time.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartTransient_Time.Size = New System.Drawing.Size(49, 19)
        Me.OPT_StartTransient_Time.TabIndex = 0
        Me.OPT_StartTransient_Time.TabStop = True
        Me.OPT_StartTransient_Time.Tag = "0"
        Me.OPT_StartTransient_Time.Text = "T&ime"
        Me.OPT_StartTransient_Time.UseVisualStyleBackColor = False
        '
        'OPT_StartTransient_Single
        '
        Me.OPT_StartTransient_Single.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartTransient_Single.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartTransient_Single.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartTransient_Single.Location = New System.Drawing.Point(22, 36)
        Me.OPT_StartTransient_Single.Name = "OPT_StartTransient_Single"
        Me.OPT_StartTransient_Single.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartTransient_Single.Size = New System.Drawing.Size(90, 19)
        Me.OPT_StartTransient_Single.TabIndex = 2
        Me.OPT_StartTransient_Single.TabStop = True
        Me.OPT_StartTransient_Single.Tag = "1"
        Me.OPT_StartTransient_Single.Text = "Sin&gle Event"
        Me.OPT_StartTransient_Single.UseVisualStyleBackColor = False
        '
        'OPT_StartTransient_DualSequential
        '
        Me.OPT_StartTransient_DualSequential.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartTransient_DualSequential.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartTransient_DualSequential.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartTransient_DualSequential.Location = New System.Drawing.Point(118, 36)
        Me.OPT_StartTransient_DualSequential.Name = "OPT_StartTransient_DualSequential"
        Me.OPT_StartTransient_DualSequential.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartTransient_DualSequential.Size = New System.Drawing.Size(154, 20)
        Me.OPT_StartTransient_DualSequential.TabIndex = 3
        Me.OPT_StartTransient_DualSequential.TabStop = True
        Me.OPT_StartTransient_DualSequential.Tag = "3"
        Me.OPT_StartTransient_DualSequential.Text = "Dual Event Se&quential"
        Me.OPT_StartTransient_DualSequential.UseVisualStyleBackColor = False
        '
        'FRM_ApplyTransient
        '
        Me.FRM_ApplyTransient.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ApplyTransient.Controls.Add(Me.OPT_ApplyTransient_None)
        Me.FRM_ApplyTransient.Controls.Add(Me.OPT_ApplyTransient_Ignore)
        Me.FRM_ApplyTransient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ApplyTransient.Location = New System.Drawing.Point(13, 13)
        Me.FRM_ApplyTransient.Name = "FRM_ApplyTransient"
        Me.FRM_ApplyTransient.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ApplyTransient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ApplyTransient.Size = New System.Drawing.Size(330, 63)
        Me.FRM_ApplyTransient.TabIndex = 0
        Me.FRM_ApplyTransient.TabStop = False
        Me.FRM_ApplyTransient.Text = "Transient Special Condition"
        '
        'OPT_ApplyTransient_None
        '
        Me.OPT_ApplyTransient_None.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ApplyTransient_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ApplyTransient_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ApplyTransient_None.Location = New System.Drawing.Point(11, 17)
        Me.OPT_ApplyTransient_None.Name = "OPT_ApplyTransient_None"
        Me.OPT_ApplyTransient_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ApplyTransient_None.Size = New System.Drawing.Size(121, 19)
        Me.OPT_ApplyTransient_None.TabIndex = 0
        Me.OPT_ApplyTransient_None.TabStop = True
        Me.OPT_ApplyTransient_None.Tag = "0"
        Me.OPT_ApplyTransient_None.Text = "&None"
        Me.OPT_ApplyTransient_None.UseVisualStyleBackColor = False
        '
        'OPT_ApplyTransient_Ignore
        '
        Me.OPT_ApplyTransient_Ignore.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_ApplyTransient_Ignore.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_ApplyTransient_Ignore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_ApplyTransient_Ignore.Location = New System.Drawing.Point(11, 36)
        Me.OPT_ApplyTransient_Ignore.Name = "OPT_ApplyTransient_Ignore"
        Me.OPT_ApplyTransient_Ignore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_ApplyTransient_Ignore.Size = New System.Drawing.Size(129, 19)
        Me.OPT_ApplyTransient_Ignore.TabIndex = 1
        Me.OPT_ApplyTransient_Ignore.TabStop = True
        Me.OPT_ApplyTransient_Ignore.Tag = "1"
        Me.OPT_ApplyTransient_Ignore.Text = "Ig&nore Transient Data"
        Me.OPT_ApplyTransient_Ignore.UseVisualStyleBackColor = False
        '
        'TAB_Optional
        '
        Me.TAB_Optional.Controls.Add(Me._FRM_TabFolder_3)
        Me.TAB_Optional.Name = "TAB_Optional"
        Me.TAB_Optional.Size = New System.Drawing.Size(767, 465)
        Me.TAB_Optional.TabVisible = True
        Me.TAB_Optional.Text = "O&ptional"
        '
        '_FRM_TabFolder_3
        '
        Me._FRM_TabFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_3.Controls.Add(Me.LBL_LayersInfoHelp)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_SpecialCondition)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_Display)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_Icon)
        Me._FRM_TabFolder_3.Controls.Add(Me.CHK_ReferencePressure)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_InitialHead)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_ReferencePressure)
        Me._FRM_TabFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_3.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
        Me._FRM_TabFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_3.Size = New System.Drawing.Size(767, 465)
        Me._FRM_TabFolder_3.TabIndex = 0
        Me._FRM_TabFolder_3.Text = "Frame1"
        '
        'LBL_LayersInfoHelp
        '
        Me.LBL_LayersInfoHelp.ForeColor = System.Drawing.Color.Blue
        Me.LBL_LayersInfoHelp.LinkArea = New System.Windows.Forms.LinkArea(93, 4)
        Me.LBL_LayersInfoHelp.Location = New System.Drawing.Point(15, 193)
        Me.LBL_LayersInfoHelp.Name = "LBL_LayersInfoHelp"
        Me.LBL_LayersInfoHelp.Size = New System.Drawing.Size(234, 42)
        Me.LBL_LayersInfoHelp.TabIndex = 18
        Me.LBL_LayersInfoHelp.TabStop = True
        Me.LBL_LayersInfoHelp.Text = "The settings for junction color, size, name, etc. are now defined on Workspace L" & _
            "ayers. Click here for more information."
        Me.LBL_LayersInfoHelp.UseCompatibleTextRendering = True
        '
        'FRM_SpecialCondition
        '
        Me.FRM_SpecialCondition.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_None)
        Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_IgnoreWeir)
        Me.FRM_SpecialCondition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SpecialCondition.Location = New System.Drawing.Point(235, 13)
        Me.FRM_SpecialCondition.Name = "FRM_SpecialCondition"
        Me.FRM_SpecialCondition.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SpecialCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SpecialCondition.Size = New System.Drawing.Size(164, 72)
        Me.FRM_SpecialCondition.TabIndex = 3
        Me.FRM_SpecialCondition.TabStop = False
        Me.FRM_SpecialCondition.Text = "Special Condition"
        '
        'OPT_SpecialCondition_None
        '
        Me.OPT_SpecialCondition_None.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SpecialCondition_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SpecialCondition_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SpecialCondition_None.Location = New System.Drawing.Point(16, 21)
        Me.OPT_SpecialCondition_None.Name = "OPT_SpecialCondition_None"
        Me.OPT_SpecialCondition_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SpecialCondition_None.Size = New System.Drawing.Size(71, 19)
        Me.OPT_SpecialCondition_None.TabIndex = 0
        Me.OPT_SpecialCondition_None.TabStop = True
        Me.OPT_SpecialCondition_None.Tag = "0"
        Me.OPT_SpecialCondition_None.Text = "&None"
        Me.OPT_SpecialCondition_None.UseVisualStyleBackColor = False
        '
        'OPT_SpecialCondition_IgnoreWeir
        '
        Me.OPT_SpecialCondition_IgnoreWeir.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SpecialCondition_IgnoreWeir.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SpecialCondition_IgnoreWeir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SpecialCondition_IgnoreWeir.Location = New System.Drawing.Point(16, 42)
        Me.OPT_SpecialCondition_IgnoreWeir.Name = "OPT_SpecialCondition_IgnoreWeir"
        Me.OPT_SpecialCondition_IgnoreWeir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SpecialCondition_IgnoreWeir.Size = New System.Drawing.Size(145, 19)
        Me.OPT_SpecialCondition_IgnoreWeir.TabIndex = 1
        Me.OPT_SpecialCondition_IgnoreWeir.TabStop = True
        Me.OPT_SpecialCondition_IgnoreWeir.Tag = "2"
        Me.OPT_SpecialCondition_IgnoreWeir.Text = "Ignore Weir"
        Me.OPT_SpecialCondition_IgnoreWeir.UseVisualStyleBackColor = False
        '
        'FRM_Display
        '
        Me.FRM_Display.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayNumber)
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayName)
        Me.FRM_Display.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Display.Location = New System.Drawing.Point(416, 13)
        Me.FRM_Display.Name = "FRM_Display"
        Me.FRM_Display.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Display.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Display.Size = New System.Drawing.Size(149, 72)
        Me.FRM_Display.TabIndex = 2
        Me.FRM_Display.TabStop = False
        Me.FRM_Display.Text = "Display on Workspace"
        Me.FRM_Display.Visible = False
        '
        'CHK_DisplayNumber
        '
        Me.CHK_DisplayNumber.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_DisplayNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_DisplayNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_DisplayNumber.Location = New System.Drawing.Point(16, 20)
        Me.CHK_DisplayNumber.Name = "CHK_DisplayNumber"
        Me.CHK_DisplayNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_DisplayNumber.Size = New System.Drawing.Size(127, 19)
        Me.CHK_DisplayNumber.TabIndex = 0
        Me.CHK_DisplayNumber.Text = "Junction Numb&er"
        Me.CHK_DisplayNumber.UseVisualStyleBackColor = False
        '
        'CHK_DisplayName
        '
        Me.CHK_DisplayName.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_DisplayName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_DisplayName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_DisplayName.Location = New System.Drawing.Point(16, 45)
        Me.CHK_DisplayName.Name = "CHK_DisplayName"
        Me.CHK_DisplayName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_DisplayName.Size = New System.Drawing.Size(127, 19)
        Me.CHK_DisplayName.TabIndex = 1
        Me.CHK_DisplayName.Text = "J&unction Name"
        Me.CHK_DisplayName.UseVisualStyleBackColor = False
        '
        'FRM_Icon
        '
        Me.FRM_Icon.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Icon.Controls.Add(Me.CHK_DefaultIconSize)
        Me.FRM_Icon.Controls.Add(Me.CMB_IconSize)
        Me.FRM_Icon.Controls.Add(Me.BTN_ChangeIcon)
        Me.FRM_Icon.Controls.Add(Me.LBL_IconSize)
        Me.FRM_Icon.Controls.Add(Me.IMG_Icon)
        Me.FRM_Icon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Icon.Location = New System.Drawing.Point(15, 130)
        Me.FRM_Icon.Name = "FRM_Icon"
        Me.FRM_Icon.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Icon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Icon.Size = New System.Drawing.Size(204, 54)
        Me.FRM_Icon.TabIndex = 1
        Me.FRM_Icon.TabStop = False
        Me.FRM_Icon.Text = "Workspace Icon"
        '
        'CHK_DefaultIconSize
        '
        Me.CHK_DefaultIconSize.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_DefaultIconSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_DefaultIconSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_DefaultIconSize.Location = New System.Drawing.Point(16, 55)
        Me.CHK_DefaultIconSize.Name = "CHK_DefaultIconSize"
        Me.CHK_DefaultIconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_DefaultIconSize.Size = New System.Drawing.Size(180, 17)
        Me.CHK_DefaultIconSize.TabIndex = 1
        Me.CHK_DefaultIconSize.Text = "Use &Workspace Default for Size"
        Me.CHK_DefaultIconSize.UseVisualStyleBackColor = False
        '
        'CMB_IconSize
        '
        Me.CMB_IconSize.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_IconSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_IconSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_IconSize.Enabled = False
        Me.CMB_IconSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_IconSize.Location = New System.Drawing.Point(123, 72)
        Me.CMB_IconSize.Name = "CMB_IconSize"
        Me.CMB_IconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_IconSize.Size = New System.Drawing.Size(73, 21)
        Me.CMB_IconSize.TabIndex = 3
        '
        'BTN_ChangeIcon
        '
        Me.BTN_ChangeIcon.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ChangeIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ChangeIcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ChangeIcon.Location = New System.Drawing.Point(73, 22)
        Me.BTN_ChangeIcon.Name = "BTN_ChangeIcon"
        Me.BTN_ChangeIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ChangeIcon.Size = New System.Drawing.Size(104, 21)
        Me.BTN_ChangeIcon.TabIndex = 0
        Me.BTN_ChangeIcon.Text = "Change &Icon..."
        Me.BTN_ChangeIcon.UseVisualStyleBackColor = False
        '
        'LBL_IconSize
        '
        Me.LBL_IconSize.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_IconSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_IconSize.Enabled = False
        Me.LBL_IconSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_IconSize.Location = New System.Drawing.Point(31, 75)
        Me.LBL_IconSize.Name = "LBL_IconSize"
        Me.LBL_IconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_IconSize.Size = New System.Drawing.Size(97, 14)
        Me.LBL_IconSize.TabIndex = 2
        Me.LBL_IconSize.Text = "Custom Icon Si&ze:"
        '
        'IMG_Icon
        '
        Me.IMG_Icon.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_Icon.Location = New System.Drawing.Point(16, 17)
        Me.IMG_Icon.Name = "IMG_Icon"
        Me.IMG_Icon.Size = New System.Drawing.Size(42, 32)
        Me.IMG_Icon.TabIndex = 132
        Me.IMG_Icon.TabStop = False
        '
        'CHK_ReferencePressure
        '
        Me.CHK_ReferencePressure.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ReferencePressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ReferencePressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ReferencePressure.Location = New System.Drawing.Point(246, 89)
        Me.CHK_ReferencePressure.Name = "CHK_ReferencePressure"
        Me.CHK_ReferencePressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ReferencePressure.Size = New System.Drawing.Size(220, 17)
        Me.CHK_ReferencePressure.TabIndex = 4
        Me.CHK_ReferencePressure.Text = "Initial Liquid Height for Stead&y-State Flow"
        Me.CHK_ReferencePressure.UseVisualStyleBackColor = False
        '
        'FRM_InitialHead
        '
        Me.FRM_InitialHead.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_InitialHead.Controls.Add(Me.CMB_InitialTemperatureUnits)
        Me.FRM_InitialHead.Controls.Add(Me.TXT_InitialTemperature)
        Me.FRM_InitialHead.Controls.Add(Me.LBL_InitialTemperature)
        Me.FRM_InitialHead.Controls.Add(Me.TXT_InitialPressure)
        Me.FRM_InitialHead.Controls.Add(Me.CMB_InitialPressureUnits)
        Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Pressure)
        Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Head)
        Me.FRM_InitialHead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_InitialHead.Location = New System.Drawing.Point(15, 13)
        Me.FRM_InitialHead.Name = "FRM_InitialHead"
        Me.FRM_InitialHead.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_InitialHead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_InitialHead.Size = New System.Drawing.Size(204, 111)
        Me.FRM_InitialHead.TabIndex = 0
        Me.FRM_InitialHead.TabStop = False
        Me.FRM_InitialHead.Text = "Initial Guess"
        '
        'CMB_InitialTemperatureUnits
        '
        Me.CMB_InitialTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_InitialTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_InitialTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_InitialTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_InitialTemperatureUnits.Location = New System.Drawing.Point(89, 79)
        Me.CMB_InitialTemperatureUnits.Name = "CMB_InitialTemperatureUnits"
        Me.CMB_InitialTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_InitialTemperatureUnits.Size = New System.Drawing.Size(105, 21)
        Me.CMB_InitialTemperatureUnits.TabIndex = 6
        '
        'TXT_InitialTemperature
        '
        Me.TXT_InitialTemperature.AcceptsReturn = True
        Me.TXT_InitialTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_InitialTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_InitialTemperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_InitialTemperature.Location = New System.Drawing.Point(14, 79)
        Me.TXT_InitialTemperature.MaxLength = 0
        Me.TXT_InitialTemperature.Name = "TXT_InitialTemperature"
        Me.TXT_InitialTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_InitialTemperature.Size = New System.Drawing.Size(67, 20)
        Me.TXT_InitialTemperature.TabIndex = 5
        '
        'LBL_InitialTemperature
        '
        Me.LBL_InitialTemperature.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_InitialTemperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_InitialTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_InitialTemperature.Location = New System.Drawing.Point(15, 64)
        Me.LBL_InitialTemperature.Name = "LBL_InitialTemperature"
        Me.LBL_InitialTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_InitialTemperature.Size = New System.Drawing.Size(135, 12)
        Me.LBL_InitialTemperature.TabIndex = 4
        Me.LBL_InitialTemperature.Text = "Initial Temperatu&re:"
        '
        'TXT_InitialPressure
        '
        Me.TXT_InitialPressure.AcceptsReturn = True
        Me.TXT_InitialPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_InitialPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_InitialPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_InitialPressure.Location = New System.Drawing.Point(14, 39)
        Me.TXT_InitialPressure.MaxLength = 0
        Me.TXT_InitialPressure.Name = "TXT_InitialPressure"
        Me.TXT_InitialPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_InitialPressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_InitialPressure.TabIndex = 2
        '
        'CMB_InitialPressureUnits
        '
        Me.CMB_InitialPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_InitialPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_InitialPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_InitialPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_InitialPressureUnits.Location = New System.Drawing.Point(87, 39)
        Me.CMB_InitialPressureUnits.Name = "CMB_InitialPressureUnits"
        Me.CMB_InitialPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_InitialPressureUnits.Size = New System.Drawing.Size(107, 21)
        Me.CMB_InitialPressureUnits.TabIndex = 3
        '
        'OPT_InitialPressure_Pressure
        '
        Me.OPT_InitialPressure_Pressure.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_InitialPressure_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_InitialPressure_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_InitialPressure_Pressure.Location = New System.Drawing.Point(107, 17)
        Me.OPT_InitialPressure_Pressure.Name = "OPT_InitialPressure_Pressure"
        Me.OPT_InitialPressure_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_InitialPressure_Pressure.Size = New System.Drawing.Size(73, 19)
        Me.OPT_InitialPressure_Pressure.TabIndex = 1
        Me.OPT_InitialPressure_Pressure.TabStop = True
        Me.OPT_InitialPressure_Pressure.Tag = "1"
        Me.OPT_InitialPressure_Pressure.Text = "Pressu&re"
        Me.OPT_InitialPressure_Pressure.UseVisualStyleBackColor = False
        '
        'OPT_InitialPressure_Head
        '
        Me.OPT_InitialPressure_Head.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_InitialPressure_Head.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_InitialPressure_Head.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_InitialPressure_Head.Location = New System.Drawing.Point(16, 17)
        Me.OPT_InitialPressure_Head.Name = "OPT_InitialPressure_Head"
        Me.OPT_InitialPressure_Head.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_InitialPressure_Head.Size = New System.Drawing.Size(82, 19)
        Me.OPT_InitialPressure_Head.TabIndex = 0
        Me.OPT_InitialPressure_Head.TabStop = True
        Me.OPT_InitialPressure_Head.Tag = "0"
        Me.OPT_InitialPressure_Head.Text = "Hea&d (HGL)"
        Me.OPT_InitialPressure_Head.UseVisualStyleBackColor = False
        '
        'FRM_ReferencePressure
        '
        Me.FRM_ReferencePressure.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ReferencePressure.Controls.Add(Me.TXT_ReferencePressure)
        Me.FRM_ReferencePressure.Controls.Add(Me.CMB_ReferencePressureUnits)
        Me.FRM_ReferencePressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ReferencePressure.Location = New System.Drawing.Point(235, 92)
        Me.FRM_ReferencePressure.Name = "FRM_ReferencePressure"
        Me.FRM_ReferencePressure.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ReferencePressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ReferencePressure.Size = New System.Drawing.Size(330, 58)
        Me.FRM_ReferencePressure.TabIndex = 5
        Me.FRM_ReferencePressure.TabStop = False
        '
        'TXT_ReferencePressure
        '
        Me.TXT_ReferencePressure.AcceptsReturn = True
        Me.TXT_ReferencePressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ReferencePressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ReferencePressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ReferencePressure.Location = New System.Drawing.Point(12, 23)
        Me.TXT_ReferencePressure.MaxLength = 0
        Me.TXT_ReferencePressure.Name = "TXT_ReferencePressure"
        Me.TXT_ReferencePressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ReferencePressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_ReferencePressure.TabIndex = 0
        '
        'CMB_ReferencePressureUnits
        '
        Me.CMB_ReferencePressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ReferencePressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ReferencePressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ReferencePressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ReferencePressureUnits.Location = New System.Drawing.Point(86, 23)
        Me.CMB_ReferencePressureUnits.Name = "CMB_ReferencePressureUnits"
        Me.CMB_ReferencePressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ReferencePressureUnits.Size = New System.Drawing.Size(96, 21)
        Me.CMB_ReferencePressureUnits.TabIndex = 1
        '
        'TAB_Notes
        '
        Me.TAB_Notes.Controls.Add(Me._FRM_TabFolder_4)
        Me.TAB_Notes.Name = "TAB_Notes"
        Me.TAB_Notes.Size = New System.Drawing.Size(767, 465)
        Me.TAB_Notes.TabVisible = True
        Me.TAB_Notes.Text = "No&tes"
        '
        '_FRM_TabFolder_4
        '
        Me._FRM_TabFolder_4.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_4.Controls.Add(Me.TXT_Notes)
        Me._FRM_TabFolder_4.Controls.Add(Me.BTN_ClearText)
        Me._FRM_TabFolder_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_4.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_4.Name = "_FRM_TabFolder_4"
        Me._FRM_TabFolder_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_4.Size = New System.Drawing.Size(767, 465)
        Me._FRM_TabFolder_4.TabIndex = 0
        Me._FRM_TabFolder_4.Text = "Frame1"
        '
        'TXT_Notes
        '
        Me.TXT_Notes.AcceptsReturn = True
        Me.TXT_Notes.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Notes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Notes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Notes.Location = New System.Drawing.Point(20, 27)
        Me.TXT_Notes.MaxLength = 0
        Me.TXT_Notes.Multiline = True
        Me.TXT_Notes.Name = "TXT_Notes"
        Me.TXT_Notes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Notes.Size = New System.Drawing.Size(719, 296)
        Me.TXT_Notes.TabIndex = 0
        '
        'BTN_ClearText
        '
        Me.BTN_ClearText.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ClearText.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ClearText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ClearText.Location = New System.Drawing.Point(324, 334)
        Me.BTN_ClearText.Name = "BTN_ClearText"
        Me.BTN_ClearText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ClearText.Size = New System.Drawing.Size(105, 21)
        Me.BTN_ClearText.TabIndex = 1
        Me.BTN_ClearText.Text = "Clear Te&xt"
        Me.BTN_ClearText.UseVisualStyleBackColor = False
        '
        'TAB_Status
        '
        Me.TAB_Status.Controls.Add(Me._FRM_TabFolder_5)
        Me.TAB_Status.Name = "TAB_Status"
        Me.TAB_Status.Size = New System.Drawing.Size(767, 465)
        Me.TAB_Status.TabVisible = True
        Me.TAB_Status.Text = "S&tatus"
        '
        '_FRM_TabFolder_5
        '
        Me._FRM_TabFolder_5.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_5.Controls.Add(Me.LST_Undefined)
        Me._FRM_TabFolder_5.Controls.Add(Me.LBL_Undefined)
        Me._FRM_TabFolder_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_5.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_5.Name = "_FRM_TabFolder_5"
        Me._FRM_TabFolder_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_5.Size = New System.Drawing.Size(767, 465)
        Me._FRM_TabFolder_5.TabIndex = 0
        Me._FRM_TabFolder_5.Text = "Frame1"
        '
        'LST_Undefined
        '
        Me.LST_Undefined.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Undefined.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_Undefined.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_Undefined.Location = New System.Drawing.Point(20, 29)
        Me.LST_Undefined.Name = "LST_Undefined"
        Me.LST_Undefined.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_Undefined.SelectedIndexLast = 0
        Me.LST_Undefined.Size = New System.Drawing.Size(719, 303)
        Me.LST_Undefined.TabIndex = 1
        '
        'LBL_Undefined
        '
        Me.LBL_Undefined.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Undefined.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Undefined.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Undefined.Location = New System.Drawing.Point(17, 14)
        Me.LBL_Undefined.Name = "LBL_Undefined"
        Me.LBL_Undefined.Size = New System.Drawing.Size(208, 13)
        Me.LBL_Undefined.TabIndex = 0
        Me.LBL_Undefined.Text = "Undefined Items:"
        '
        'FRM_Pipes
        '
        Me.FRM_Pipes.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Pipes.Controls.Add(Me.LBL_UpstreamPipe)
        Me.FRM_Pipes.Controls.Add(Me.LBL_DownstreamPipe)
        Me.FRM_Pipes.Controls.Add(Me.LBL_ConnectedPipe_Upstream)
        Me.FRM_Pipes.Controls.Add(Me.LBL_ConnectedPipe_Downstream)
        Me.FRM_Pipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Pipes.Location = New System.Drawing.Point(353, 2)
        Me.FRM_Pipes.Name = "FRM_Pipes"
        Me.FRM_Pipes.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Pipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Pipes.Size = New System.Drawing.Size(203, 48)
        Me.FRM_Pipes.TabIndex = 13
        Me.FRM_Pipes.TabStop = False
        '
        'LBL_UpstreamPipe
        '
        Me.LBL_UpstreamPipe.AutoSize = True
        Me.LBL_UpstreamPipe.BackColor = System.Drawing.Color.Transparent
        Me.LBL_UpstreamPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_UpstreamPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_UpstreamPipe.Location = New System.Drawing.Point(8, 11)
        Me.LBL_UpstreamPipe.Name = "LBL_UpstreamPipe"
        Me.LBL_UpstreamPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_UpstreamPipe.Size = New System.Drawing.Size(79, 13)
        Me.LBL_UpstreamPipe.TabIndex = 0
        Me.LBL_UpstreamPipe.Text = "Upstream Pipe:"
        '
        'LBL_DownstreamPipe
        '
        Me.LBL_DownstreamPipe.AutoSize = True
        Me.LBL_DownstreamPipe.BackColor = System.Drawing.Color.Transparent
        Me.LBL_DownstreamPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_DownstreamPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_DownstreamPipe.Location = New System.Drawing.Point(8, 29)
        Me.LBL_DownstreamPipe.Name = "LBL_DownstreamPipe"
        Me.LBL_DownstreamPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_DownstreamPipe.Size = New System.Drawing.Size(93, 13)
        Me.LBL_DownstreamPipe.TabIndex = 2
        Me.LBL_DownstreamPipe.Text = "Downstream Pipe:"
        '
        'LBL_ConnectedPipe_Upstream
        '
        Me.LBL_ConnectedPipe_Upstream.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ConnectedPipe_Upstream.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ConnectedPipe_Upstream.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ConnectedPipe_Upstream.Location = New System.Drawing.Point(149, 11)
        Me.LBL_ConnectedPipe_Upstream.Name = "LBL_ConnectedPipe_Upstream"
        Me.LBL_ConnectedPipe_Upstream.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ConnectedPipe_Upstream.Size = New System.Drawing.Size(43, 14)
        Me.LBL_ConnectedPipe_Upstream.TabIndex = 1
        Me.LBL_ConnectedPipe_Upstream.Text = "1"
        Me.LBL_ConnectedPipe_Upstream.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_ConnectedPipe_Downstream
        '
        Me.LBL_ConnectedPipe_Downstream.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ConnectedPipe_Downstream.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ConnectedPipe_Downstream.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ConnectedPipe_Downstream.Location = New System.Drawing.Point(149, 29)
        Me.LBL_ConnectedPipe_Downstream.Name = "LBL_ConnectedPipe_Downstream"
        Me.LBL_ConnectedPipe_Downstream.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ConnectedPipe_Downstream.Size = New System.Drawing.Size(43, 14)
        Me.LBL_ConnectedPipe_Downstream.TabIndex = 3
        Me.LBL_ConnectedPipe_Downstream.Text = "2"
        Me.LBL_ConnectedPipe_Downstream.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FRM_Elevation
        '
        Me.FRM_Elevation.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Elevation.Controls.Add(Me.CHK_ElevationSame)
        Me.FRM_Elevation.Controls.Add(Me.TXT_ElevationOut)
        Me.FRM_Elevation.Controls.Add(Me.CMB_ElevationUnits)
        Me.FRM_Elevation.Controls.Add(Me.TXT_Elevation)
        Me.FRM_Elevation.Controls.Add(Me.LBL_ElevationOut)
        Me.FRM_Elevation.Controls.Add(Me.LBL_ElevationIn)
        Me.FRM_Elevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Elevation.Location = New System.Drawing.Point(353, 52)
        Me.FRM_Elevation.Name = "FRM_Elevation"
        Me.FRM_Elevation.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Elevation.Size = New System.Drawing.Size(203, 67)
        Me.FRM_Elevation.TabIndex = 14
        Me.FRM_Elevation.TabStop = False
        Me.FRM_Elevation.Text = "Pipe Ele&vation"
        '
        'CHK_ElevationSame
        '
        Me.CHK_ElevationSame.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ElevationSame.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ElevationSame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ElevationSame.Location = New System.Drawing.Point(107, 44)
        Me.CHK_ElevationSame.Name = "CHK_ElevationSame"
        Me.CHK_ElevationSame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ElevationSame.Size = New System.Drawing.Size(91, 17)
        Me.CHK_ElevationSame.TabIndex = 5
        Me.CHK_ElevationSame.Text = "Same as Inlet"
        Me.CHK_ElevationSame.UseVisualStyleBackColor = False
        '
        'TXT_ElevationOut
        '
        Me.TXT_ElevationOut.AcceptsReturn = True
        Me.TXT_ElevationOut.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ElevationOut.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ElevationOut.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ElevationOut.Location = New System.Drawing.Point(41, 41)
        Me.TXT_ElevationOut.MaxLength = 0
        Me.TXT_ElevationOut.Name = "TXT_ElevationOut"
        Me.TXT_ElevationOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ElevationOut.Size = New System.Drawing.Size(63, 20)
        Me.TXT_ElevationOut.TabIndex = 4
        '
        'CMB_ElevationUnits
        '
        Me.CMB_ElevationUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ElevationUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ElevationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ElevationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ElevationUnits.Location = New System.Drawing.Point(107, 18)
        Me.CMB_ElevationUnits.Name = "CMB_ElevationUnits"
        Me.CMB_ElevationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ElevationUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_ElevationUnits.TabIndex = 2
        '
        'TXT_Elevation
        '
        Me.TXT_Elevation.AcceptsReturn = True
        Me.TXT_Elevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Elevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Elevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Elevation.Location = New System.Drawing.Point(41, 18)
        Me.TXT_Elevation.MaxLength = 0
        Me.TXT_Elevation.Name = "TXT_Elevation"
        Me.TXT_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Elevation.Size = New System.Drawing.Size(63, 20)
        Me.TXT_Elevation.TabIndex = 1
        '
        'LBL_ElevationOut
        '
        Me.LBL_ElevationOut.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ElevationOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ElevationOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ElevationOut.Location = New System.Drawing.Point(6, 45)
        Me.LBL_ElevationOut.Name = "LBL_ElevationOut"
        Me.LBL_ElevationOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ElevationOut.Size = New System.Drawing.Size(38, 15)
        Me.LBL_ElevationOut.TabIndex = 3
        Me.LBL_ElevationOut.Text = "Outlet:"
        '
        'LBL_ElevationIn
        '
        Me.LBL_ElevationIn.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ElevationIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ElevationIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ElevationIn.Location = New System.Drawing.Point(6, 21)
        Me.LBL_ElevationIn.Name = "LBL_ElevationIn"
        Me.LBL_ElevationIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ElevationIn.Size = New System.Drawing.Size(33, 15)
        Me.LBL_ElevationIn.TabIndex = 0
        Me.LBL_ElevationIn.Text = "Inlet:"
        '
        'IML_WeirTypes
        '
        Me.IML_WeirTypes.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.IML_WeirTypes.ImageSize = New System.Drawing.Size(256, 256)
        Me.IML_WeirTypes.TransparentColor = System.Drawing.Color.Transparent
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(691, 90)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Help.TabIndex = 3
        Me.BTN_Help.Text = "&Help"
        Me.BTN_Help.UseVisualStyleBackColor = False
        '
        'CMB_SameAs
        '
        Me.CMB_SameAs.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SameAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SameAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SameAs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SameAs.Location = New System.Drawing.Point(128, 82)
        Me.CMB_SameAs.Name = "CMB_SameAs"
        Me.CMB_SameAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SameAs.Size = New System.Drawing.Size(220, 21)
        Me.CMB_SameAs.TabIndex = 12
        '
        'CMB_Name
        '
        Me.CMB_Name.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Name.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Name.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Name.Location = New System.Drawing.Point(128, 35)
        Me.CMB_Name.Name = "CMB_Name"
        Me.CMB_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Name.Size = New System.Drawing.Size(220, 21)
        Me.CMB_Name.Sorted = True
        Me.CMB_Name.TabIndex = 8
        '
        'CMB_CustomList
        '
        Me.CMB_CustomList.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_CustomList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_CustomList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_CustomList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_CustomList.Location = New System.Drawing.Point(128, 58)
        Me.CMB_CustomList.Name = "CMB_CustomList"
        Me.CMB_CustomList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_CustomList.Size = New System.Drawing.Size(220, 21)
        Me.CMB_CustomList.Sorted = True
        Me.CMB_CustomList.TabIndex = 10
        '
        'Weir_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(787, 619)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.FRM_Pipes)
        Me.Controls.Add(Me.FRM_Elevation)
        Me.Controls.Add(Me.TAB_Specs)
        Me.Controls.Add(Me.CMB_SameAs)
        Me.Controls.Add(Me.BTN_Jump)
        Me.Controls.Add(Me.CMB_Name)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.TXT_JctNumber)
        Me.Controls.Add(Me.CMB_CustomList)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.LBL_JctNumber)
        Me.Controls.Add(Me.LBL_SameAs)
        Me.Controls.Add(Me.LBL_Name)
        Me.Controls.Add(Me.LBL_CustomList)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(26, 146)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Weir_Form"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Weir Properties"
        CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Specs.ResumeLayout(False)
        Me.TAB_WeirModel.ResumeLayout(False)
        Me._FRM_TabFolder_0.ResumeLayout(False)
        Me._FRM_TabFolder_0.PerformLayout()
        Me.FRM_DownstreamDef.ResumeLayout(False)
        Me.FRM_DownstreamDef.PerformLayout()
        Me.FRM_DownstreamArea.ResumeLayout(False)
        Me.FRM_DownstreamArea.PerformLayout()
        Me.mEditGrid.ResumeLayout(False)
        CType(Me.GRD_DownstreamArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_UpstreamDef.ResumeLayout(False)
        Me.FRM_UpstreamDef.PerformLayout()
        Me.FRM_UpstreamArea.ResumeLayout(False)
        Me.FRM_UpstreamArea.PerformLayout()
        CType(Me.GRD_UpstreamArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMG_WeirSchematic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Transient.ResumeLayout(False)
        Me._FRM_TabFolder_2.ResumeLayout(False)
        Me.FRM_TransientData.ResumeLayout(False)
        CType(Me.TAB_TransientData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_TransientData.ResumeLayout(False)
        Me.TAB_TransientData_FirstTransient.ResumeLayout(False)
        Me.FRM_TransientTab_FirstTransient.ResumeLayout(False)
        CType(Me.GRD_TransientData_FirstTransient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_TransientData_SecondTransient.ResumeLayout(False)
        Me.FRM_TransientTab_SecondTransient.ResumeLayout(False)
        CType(Me.GRD_TransientData_SecondTransient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_Event.ResumeLayout(False)
        CType(Me.TAB_Event, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Event.ResumeLayout(False)
        Me.TAB_Event_FirstEvent.ResumeLayout(False)
        Me.FRM_EventTab_FirstEvent.ResumeLayout(False)
        Me.FRM_EventTab_FirstEvent.PerformLayout()
        Me.TAB_Event_SecondEvent.ResumeLayout(False)
        Me.FRM_EventTab_SecondEvent.ResumeLayout(False)
        Me.FRM_EventTab_SecondEvent.PerformLayout()
        Me.FRM_ApplyTransient.ResumeLayout(False)
        Me.TAB_Optional.ResumeLayout(False)
        Me._FRM_TabFolder_3.ResumeLayout(False)
        Me.FRM_SpecialCondition.ResumeLayout(False)
        Me.FRM_Display.ResumeLayout(False)
        Me.FRM_Icon.ResumeLayout(False)
        CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_InitialHead.ResumeLayout(False)
        Me.FRM_InitialHead.PerformLayout()
        Me.FRM_ReferencePressure.ResumeLayout(False)
        Me.FRM_ReferencePressure.PerformLayout()
        Me.TAB_Notes.ResumeLayout(False)
        Me._FRM_TabFolder_4.ResumeLayout(False)
        Me._FRM_TabFolder_4.PerformLayout()
        Me.TAB_Status.ResumeLayout(False)
        Me._FRM_TabFolder_5.ResumeLayout(False)
        Me.FRM_Pipes.ResumeLayout(False)
        Me.FRM_Pipes.PerformLayout()
        Me.FRM_Elevation.ResumeLayout(False)
        Me.FRM_Elevation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class 'Weir_Form

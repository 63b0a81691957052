Partial Class AirValve_Form
    Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.FRM_Pipes = New System.Windows.Forms.GroupBox()
		Me.LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label()
		Me.LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label()
		Me.LBL_DownstreamPipe = New System.Windows.Forms.Label()
		Me.LBL_UpstreamPipe = New System.Windows.Forms.Label()
		Me.FRM_Elevation = New System.Windows.Forms.GroupBox()
		Me.TXT_Elevation = New System.Windows.Forms.TextBox()
		Me.CMB_ElevationUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_Check = New System.Windows.Forms.TextBox()
		Me.BTN_Jump = New System.Windows.Forms.Button()
		Me.BTN_OK = New System.Windows.Forms.Button()
		Me.BTN_Cancel = New System.Windows.Forms.Button()
		Me.BTN_Help = New System.Windows.Forms.Button()
		Me.TXT_JctNumber = New System.Windows.Forms.TextBox()
		Me.LBL_ReadOnly = New System.Windows.Forms.Label()
		Me.LBL_JctNumber = New System.Windows.Forms.Label()
		Me.LBL_SameAs = New System.Windows.Forms.Label()
		Me.LBL_Name = New System.Windows.Forms.Label()
		Me.LBL_CustomList = New System.Windows.Forms.Label()
		Me.TAB_Specs = New CodeBase.AFTTab()
		Me.TAB_ValveModel = New CodeBase.AFTTabPage()
		Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel()
		Me.FRM_IntermediateOrificeTrigger = New System.Windows.Forms.GroupBox()
		Me.OPT_IntermediateOrificeTriggerType_Volumetric = New System.Windows.Forms.RadioButton()
		Me.OPT_IntermediateOrificeTriggerType_Pressure = New System.Windows.Forms.RadioButton()
		Me.CMB_IntermediateOrificeTriggerUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_IntermediateOrificeTrigger = New System.Windows.Forms.TextBox()
		Me.FRM_ValveType = New System.Windows.Forms.GroupBox()
		Me.OPT_ValveType_3Stage = New System.Windows.Forms.RadioButton()
		Me.OPT_ValveType_Dual = New System.Windows.Forms.RadioButton()
		Me.OPT_ValveType_VacuumBreaker = New System.Windows.Forms.RadioButton()
		Me.OPT_ValveType_GasRelease = New System.Windows.Forms.RadioButton()
		Me.FRM_NumPipes = New System.Windows.Forms.GroupBox()
		Me.OPT_NumPipes_OnePipe = New System.Windows.Forms.RadioButton()
		Me.OPT_NumPipes_TwoPipes = New System.Windows.Forms.RadioButton()
		Me.FRM_LiquidTemperature = New System.Windows.Forms.GroupBox()
		Me.OPT_LiquidTemperatureType_SystemProperties = New System.Windows.Forms.RadioButton()
		Me.OPT_LiquidTemperatureType_UserSpecified = New System.Windows.Forms.RadioButton()
		Me.CMB_LiquidTemperatureUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_LiquidTemperature = New System.Windows.Forms.TextBox()
		Me.FRM_GasProperties = New System.Windows.Forms.GroupBox()
		Me.CMB_InitialMassUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_InitialMass = New System.Windows.Forms.TextBox()
		Me.CMB_GasPressureUnits = New CodeBase.AFTUnitComboBox()
		Me.CMB_GasTemperatureUnits = New CodeBase.AFTUnitComboBox()
		Me.OPT_GasType_Other = New System.Windows.Forms.RadioButton()
		Me.OPT_GasType_Air = New System.Windows.Forms.RadioButton()
		Me.TXT_GasMolWt = New System.Windows.Forms.TextBox()
		Me.TXT_GasPressure = New System.Windows.Forms.TextBox()
		Me.TXT_GasTemperature = New System.Windows.Forms.TextBox()
		Me.TXT_Gamma = New System.Windows.Forms.TextBox()
		Me.LBL_InitialMass = New System.Windows.Forms.Label()
		Me.LBL_GasTemperature = New System.Windows.Forms.Label()
		Me.LBL_GasDensity = New System.Windows.Forms.Label()
		Me.LBL_MolWt = New System.Windows.Forms.Label()
		Me.LBL_Gamma = New System.Windows.Forms.Label()
		Me.FRM_CrackPressure = New System.Windows.Forms.GroupBox()
		Me.LBL_InletCrackingDelay = New System.Windows.Forms.Label()
		Me.TXT_CrackPressure = New System.Windows.Forms.TextBox()
		Me.TXT_InletCrackingDelay = New System.Windows.Forms.TextBox()
		Me.CMB_CrackPressureUnits = New CodeBase.AFTUnitComboBox()
		Me.OPT_CrackPressureType_Pressure = New System.Windows.Forms.RadioButton()
		Me.OPT_CrackPressureType_Head = New System.Windows.Forms.RadioButton()
		Me.FRM_ValveInputs = New System.Windows.Forms.GroupBox()
		Me.CMB_IntermediateOutflowCdAUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_IntermediateOutflowCdA = New System.Windows.Forms.TextBox()
		Me.CMB_OutflowCdAUnits = New CodeBase.AFTUnitComboBox()
		Me.TXT_OutflowCdA = New System.Windows.Forms.TextBox()
		Me.TXT_InflowCdA = New System.Windows.Forms.TextBox()
		Me.CMB_InflowCdAUnits = New CodeBase.AFTUnitComboBox()
		Me.LBL_IntermediateOutFlowCdA = New System.Windows.Forms.Label()
		Me.LBL_OutFlowCdA = New System.Windows.Forms.Label()
		Me.LBL_InflowCdA = New System.Windows.Forms.Label()
		Me.TAB_Optional = New CodeBase.AFTTabPage()
		Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel()
		Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel()
		Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox()
		Me.OPT_SpecialCondition_IgnoreAirValve = New System.Windows.Forms.RadioButton()
		Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton()
		Me.FRM_InitialHead = New System.Windows.Forms.GroupBox()
		Me.TXT_InitialPressure = New System.Windows.Forms.TextBox()
		Me.CMB_InitialPressureUnits = New CodeBase.AFTUnitComboBox()
		Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton()
		Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton()
		Me.FRM_Icon = New System.Windows.Forms.GroupBox()
		Me.BTN_ChangeIcon = New System.Windows.Forms.Button()
		Me.CMB_IconSize = New CodeBase.AFTComboBox()
		Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox()
		Me.IMG_Icon = New System.Windows.Forms.PictureBox()
		Me.LBL_IconSize = New System.Windows.Forms.Label()
		Me.FRM_Display = New System.Windows.Forms.GroupBox()
		Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox()
		Me.CHK_DisplayName = New System.Windows.Forms.CheckBox()
		Me.TAB_DesignAlerts = New CodeBase.AFTTabPage()
		Me._FRM_DesignAlerts = New System.Windows.Forms.Panel()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.BTN_DAInvert = New System.Windows.Forms.Button()
		Me.BTN_DAAll = New System.Windows.Forms.Button()
		Me.BTN_DANone = New System.Windows.Forms.Button()
		Me.BTN_DAManager = New System.Windows.Forms.Button()
		Me.LST_DesignAlerts = New CodeBase.AFTCheckedListBox()
		Me.TAB_Notes = New CodeBase.AFTTabPage()
		Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel()
		Me.BTN_ClearText = New System.Windows.Forms.Button()
		Me.TXT_Notes = New System.Windows.Forms.TextBox()
		Me.TAB_Status = New CodeBase.AFTTabPage()
		Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel()
		Me.LST_Undefined = New CodeBase.AFTListBox()
		Me.LBL_Undefined = New System.Windows.Forms.Label()
		Me.CMB_SameAs = New CodeBase.AFTComboBox()
		Me.CMB_Name = New CodeBase.AFTComboBox()
		Me.CMB_CustomList = New CodeBase.AFTComboBox()
		Me.FRM_Pipes.SuspendLayout()
		Me.FRM_Elevation.SuspendLayout()
		CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TAB_Specs.SuspendLayout()
		Me.TAB_ValveModel.SuspendLayout()
		Me._FRM_TabFolder_0.SuspendLayout()
		Me.FRM_IntermediateOrificeTrigger.SuspendLayout()
		Me.FRM_ValveType.SuspendLayout()
		Me.FRM_NumPipes.SuspendLayout()
		Me.FRM_LiquidTemperature.SuspendLayout()
		Me.FRM_GasProperties.SuspendLayout()
		Me.FRM_CrackPressure.SuspendLayout()
		Me.FRM_ValveInputs.SuspendLayout()
		Me.TAB_Optional.SuspendLayout()
		Me._FRM_TabFolder_1.SuspendLayout()
		Me.FRM_SpecialCondition.SuspendLayout()
		Me.FRM_InitialHead.SuspendLayout()
		Me.FRM_Icon.SuspendLayout()
		CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FRM_Display.SuspendLayout()
		Me.TAB_DesignAlerts.SuspendLayout()
		Me._FRM_DesignAlerts.SuspendLayout()
		Me.TAB_Notes.SuspendLayout()
		Me._FRM_TabFolder_2.SuspendLayout()
		Me.TAB_Status.SuspendLayout()
		Me._FRM_TabFolder_3.SuspendLayout()
		Me.SuspendLayout()
		'
		'FRM_Pipes
		'
		Me.FRM_Pipes.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_Pipes.Controls.Add(Me.LBL_ConnectedPipe_Downstream)
		Me.FRM_Pipes.Controls.Add(Me.LBL_ConnectedPipe_Upstream)
		Me.FRM_Pipes.Controls.Add(Me.LBL_DownstreamPipe)
		Me.FRM_Pipes.Controls.Add(Me.LBL_UpstreamPipe)
		Me.FRM_Pipes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_Pipes.Location = New System.Drawing.Point(353, 2)
		Me.FRM_Pipes.Name = "FRM_Pipes"
		Me.FRM_Pipes.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_Pipes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_Pipes.Size = New System.Drawing.Size(203, 48)
		Me.FRM_Pipes.TabIndex = 13
		Me.FRM_Pipes.TabStop = False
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
		'FRM_Elevation
		'
		Me.FRM_Elevation.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_Elevation.Controls.Add(Me.TXT_Elevation)
		Me.FRM_Elevation.Controls.Add(Me.CMB_ElevationUnits)
		Me.FRM_Elevation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_Elevation.Location = New System.Drawing.Point(353, 52)
		Me.FRM_Elevation.Name = "FRM_Elevation"
		Me.FRM_Elevation.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_Elevation.Size = New System.Drawing.Size(203, 47)
		Me.FRM_Elevation.TabIndex = 14
		Me.FRM_Elevation.TabStop = False
		Me.FRM_Elevation.Text = "Ele&vation"
		'
		'TXT_Elevation
		'
		Me.TXT_Elevation.AcceptsReturn = True
		Me.TXT_Elevation.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Elevation.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Elevation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Elevation.Location = New System.Drawing.Point(12, 19)
		Me.TXT_Elevation.MaxLength = 0
		Me.TXT_Elevation.Name = "TXT_Elevation"
		Me.TXT_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Elevation.Size = New System.Drawing.Size(63, 20)
		Me.TXT_Elevation.TabIndex = 0
		'
		'CMB_ElevationUnits
		'
		Me.CMB_ElevationUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_ElevationUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_ElevationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_ElevationUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_ElevationUnits.Location = New System.Drawing.Point(79, 19)
		Me.CMB_ElevationUnits.Name = "CMB_ElevationUnits"
		Me.CMB_ElevationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_ElevationUnits.Size = New System.Drawing.Size(91, 21)
		Me.CMB_ElevationUnits.TabIndex = 1
		'
		'TXT_Check
		'
		Me.TXT_Check.AcceptsReturn = True
		Me.TXT_Check.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Check.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Check.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Check.Location = New System.Drawing.Point(808, 319)
		Me.TXT_Check.MaxLength = 0
		Me.TXT_Check.Name = "TXT_Check"
		Me.TXT_Check.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Check.Size = New System.Drawing.Size(65, 20)
		Me.TXT_Check.TabIndex = 95
		Me.TXT_Check.Text = "Text1"
		Me.TXT_Check.Visible = False
		'
		'BTN_Jump
		'
		Me.BTN_Jump.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Jump.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Jump.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Jump.Image = My.Resources.Resources.renvevia16_object_rotate_right
		Me.BTN_Jump.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Jump.Location = New System.Drawing.Point(568, 67)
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
		Me.BTN_OK.Location = New System.Drawing.Point(568, 11)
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
		Me.BTN_Cancel.Location = New System.Drawing.Point(568, 39)
		Me.BTN_Cancel.Name = "BTN_Cancel"
		Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Cancel.Size = New System.Drawing.Size(85, 27)
		Me.BTN_Cancel.TabIndex = 1
		Me.BTN_Cancel.Text = "     Cancel"
		Me.BTN_Cancel.UseVisualStyleBackColor = False
		'
		'BTN_Help
		'
		Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
		Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Help.Location = New System.Drawing.Point(568, 95)
		Me.BTN_Help.Name = "BTN_Help"
		Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Help.Size = New System.Drawing.Size(85, 27)
		Me.BTN_Help.TabIndex = 3
		Me.BTN_Help.Text = "&Help"
		Me.BTN_Help.UseVisualStyleBackColor = False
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
		Me.TAB_Specs.Controls.Add(Me.TAB_ValveModel)
		Me.TAB_Specs.Controls.Add(Me.TAB_Optional)
		Me.TAB_Specs.Controls.Add(Me.TAB_DesignAlerts)
		Me.TAB_Specs.Controls.Add(Me.TAB_Notes)
		Me.TAB_Specs.Controls.Add(Me.TAB_Status)
		Me.TAB_Specs.ImageList = Nothing
		Me.TAB_Specs.Location = New System.Drawing.Point(10, 126)
		Me.TAB_Specs.Name = "TAB_Specs"
		Me.TAB_Specs.SelectedIndex = 1
		Me.TAB_Specs.SelectedTab = Me.TAB_Optional
		Me.TAB_Specs.SelectedTabPage = Me.TAB_DesignAlerts
		Me.TAB_Specs.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
		Me.TAB_Specs.ShowTabs = True
		Me.TAB_Specs.Size = New System.Drawing.Size(644, 382)
		Me.TAB_Specs.TabIndex = 15
		Me.TAB_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_ValveModel, Me.TAB_Optional, Me.TAB_DesignAlerts, Me.TAB_Notes, Me.TAB_Status})
		Me.TAB_Specs.TabsSpacing = 0
		'
		'TAB_ValveModel
		'
		Me.TAB_ValveModel.Controls.Add(Me._FRM_TabFolder_0)
		Me.TAB_ValveModel.Name = "TAB_ValveModel"
		Me.TAB_ValveModel.Size = New System.Drawing.Size(642, 357)
		Me.TAB_ValveModel.TabVisible = True
		Me.TAB_ValveModel.Text = "Valve Mode&l"
		'
		'_FRM_TabFolder_0
		'
		Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_IntermediateOrificeTrigger)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ValveType)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_NumPipes)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_LiquidTemperature)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_GasProperties)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_CrackPressure)
		Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ValveInputs)
		Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
		Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
		Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
		Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FRM_TabFolder_0.Size = New System.Drawing.Size(642, 357)
		Me._FRM_TabFolder_0.TabIndex = 0
		Me._FRM_TabFolder_0.Text = "Frame1"
		'
		'FRM_IntermediateOrificeTrigger
		'
		Me.FRM_IntermediateOrificeTrigger.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_IntermediateOrificeTrigger.Controls.Add(Me.OPT_IntermediateOrificeTriggerType_Volumetric)
		Me.FRM_IntermediateOrificeTrigger.Controls.Add(Me.OPT_IntermediateOrificeTriggerType_Pressure)
		Me.FRM_IntermediateOrificeTrigger.Controls.Add(Me.CMB_IntermediateOrificeTriggerUnits)
		Me.FRM_IntermediateOrificeTrigger.Controls.Add(Me.TXT_IntermediateOrificeTrigger)
		Me.FRM_IntermediateOrificeTrigger.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_IntermediateOrificeTrigger.Location = New System.Drawing.Point(17, 219)
		Me.FRM_IntermediateOrificeTrigger.Name = "FRM_IntermediateOrificeTrigger"
		Me.FRM_IntermediateOrificeTrigger.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_IntermediateOrificeTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_IntermediateOrificeTrigger.Size = New System.Drawing.Size(261, 71)
		Me.FRM_IntermediateOrificeTrigger.TabIndex = 2
		Me.FRM_IntermediateOrificeTrigger.TabStop = False
		Me.FRM_IntermediateOrificeTrigger.Text = "Intermediate Orifice Activation Criteria"
		'
		'OPT_IntermediateOrificeTriggerType_Volumetric
		'
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Location = New System.Drawing.Point(136, 19)
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Name = "OPT_IntermediateOrificeTriggerType_Volumetric"
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Size = New System.Drawing.Size(119, 15)
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.TabIndex = 1
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.TabStop = True
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Tag = "1"
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.Text = "Volumetric Flowrate"
		Me.OPT_IntermediateOrificeTriggerType_Volumetric.UseVisualStyleBackColor = False
		'
		'OPT_IntermediateOrificeTriggerType_Pressure
		'
		Me.OPT_IntermediateOrificeTriggerType_Pressure.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_IntermediateOrificeTriggerType_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Location = New System.Drawing.Point(12, 19)
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Name = "OPT_IntermediateOrificeTriggerType_Pressure"
		Me.OPT_IntermediateOrificeTriggerType_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Size = New System.Drawing.Size(120, 15)
		Me.OPT_IntermediateOrificeTriggerType_Pressure.TabIndex = 0
		Me.OPT_IntermediateOrificeTriggerType_Pressure.TabStop = True
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Tag = "0"
		Me.OPT_IntermediateOrificeTriggerType_Pressure.Text = "Pressure Difference"
		Me.OPT_IntermediateOrificeTriggerType_Pressure.UseVisualStyleBackColor = False
		'
		'CMB_IntermediateOrificeTriggerUnits
		'
		Me.CMB_IntermediateOrificeTriggerUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_IntermediateOrificeTriggerUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_IntermediateOrificeTriggerUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_IntermediateOrificeTriggerUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_IntermediateOrificeTriggerUnits.Location = New System.Drawing.Point(112, 41)
		Me.CMB_IntermediateOrificeTriggerUnits.Name = "CMB_IntermediateOrificeTriggerUnits"
		Me.CMB_IntermediateOrificeTriggerUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_IntermediateOrificeTriggerUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_IntermediateOrificeTriggerUnits.TabIndex = 3
		'
		'TXT_IntermediateOrificeTrigger
		'
		Me.TXT_IntermediateOrificeTrigger.AcceptsReturn = True
		Me.TXT_IntermediateOrificeTrigger.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_IntermediateOrificeTrigger.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_IntermediateOrificeTrigger.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_IntermediateOrificeTrigger.Location = New System.Drawing.Point(40, 41)
		Me.TXT_IntermediateOrificeTrigger.MaxLength = 0
		Me.TXT_IntermediateOrificeTrigger.Name = "TXT_IntermediateOrificeTrigger"
		Me.TXT_IntermediateOrificeTrigger.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_IntermediateOrificeTrigger.Size = New System.Drawing.Size(67, 20)
		Me.TXT_IntermediateOrificeTrigger.TabIndex = 2
		'
		'FRM_ValveType
		'
		Me.FRM_ValveType.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ValveType.Controls.Add(Me.OPT_ValveType_3Stage)
		Me.FRM_ValveType.Controls.Add(Me.OPT_ValveType_Dual)
		Me.FRM_ValveType.Controls.Add(Me.OPT_ValveType_VacuumBreaker)
		Me.FRM_ValveType.Controls.Add(Me.OPT_ValveType_GasRelease)
		Me.FRM_ValveType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ValveType.Location = New System.Drawing.Point(17, 10)
		Me.FRM_ValveType.Name = "FRM_ValveType"
		Me.FRM_ValveType.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ValveType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ValveType.Size = New System.Drawing.Size(261, 101)
		Me.FRM_ValveType.TabIndex = 0
		Me.FRM_ValveType.TabStop = False
		Me.FRM_ValveType.Text = "Valve Type"
		'
		'OPT_ValveType_3Stage
		'
		Me.OPT_ValveType_3Stage.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveType_3Stage.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveType_3Stage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveType_3Stage.Location = New System.Drawing.Point(12, 77)
		Me.OPT_ValveType_3Stage.Name = "OPT_ValveType_3Stage"
		Me.OPT_ValveType_3Stage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveType_3Stage.Size = New System.Drawing.Size(241, 18)
		Me.OPT_ValveType_3Stage.TabIndex = 3
		Me.OPT_ValveType_3Stage.TabStop = True
		Me.OPT_ValveType_3Stage.Tag = "3"
		Me.OPT_ValveType_3Stage.Text = "Vacuum Breaker and 2-Stage Gas Release"
		Me.OPT_ValveType_3Stage.UseVisualStyleBackColor = False
		'
		'OPT_ValveType_Dual
		'
		Me.OPT_ValveType_Dual.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveType_Dual.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveType_Dual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveType_Dual.Location = New System.Drawing.Point(12, 18)
		Me.OPT_ValveType_Dual.Name = "OPT_ValveType_Dual"
		Me.OPT_ValveType_Dual.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveType_Dual.Size = New System.Drawing.Size(246, 18)
		Me.OPT_ValveType_Dual.TabIndex = 0
		Me.OPT_ValveType_Dual.TabStop = True
		Me.OPT_ValveType_Dual.Tag = "0"
		Me.OPT_ValveType_Dual.Text = "Vacuum Breaker and Gas Release"
		Me.OPT_ValveType_Dual.UseVisualStyleBackColor = False
		'
		'OPT_ValveType_VacuumBreaker
		'
		Me.OPT_ValveType_VacuumBreaker.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveType_VacuumBreaker.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveType_VacuumBreaker.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveType_VacuumBreaker.Location = New System.Drawing.Point(12, 38)
		Me.OPT_ValveType_VacuumBreaker.Name = "OPT_ValveType_VacuumBreaker"
		Me.OPT_ValveType_VacuumBreaker.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveType_VacuumBreaker.Size = New System.Drawing.Size(226, 18)
		Me.OPT_ValveType_VacuumBreaker.TabIndex = 1
		Me.OPT_ValveType_VacuumBreaker.TabStop = True
		Me.OPT_ValveType_VacuumBreaker.Tag = "1"
		Me.OPT_ValveType_VacuumBreaker.Text = "Vacuum Breaker"
		Me.OPT_ValveType_VacuumBreaker.UseVisualStyleBackColor = False
		'
		'OPT_ValveType_GasRelease
		'
		Me.OPT_ValveType_GasRelease.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_ValveType_GasRelease.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_ValveType_GasRelease.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_ValveType_GasRelease.Location = New System.Drawing.Point(12, 58)
		Me.OPT_ValveType_GasRelease.Name = "OPT_ValveType_GasRelease"
		Me.OPT_ValveType_GasRelease.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_ValveType_GasRelease.Size = New System.Drawing.Size(226, 18)
		Me.OPT_ValveType_GasRelease.TabIndex = 2
		Me.OPT_ValveType_GasRelease.TabStop = True
		Me.OPT_ValveType_GasRelease.Tag = "2"
		Me.OPT_ValveType_GasRelease.Text = "Gas Release"
		Me.OPT_ValveType_GasRelease.UseVisualStyleBackColor = False
		'
		'FRM_NumPipes
		'
		Me.FRM_NumPipes.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_NumPipes.Controls.Add(Me.OPT_NumPipes_OnePipe)
		Me.FRM_NumPipes.Controls.Add(Me.OPT_NumPipes_TwoPipes)
		Me.FRM_NumPipes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_NumPipes.Location = New System.Drawing.Point(17, 295)
		Me.FRM_NumPipes.Name = "FRM_NumPipes"
		Me.FRM_NumPipes.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_NumPipes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_NumPipes.Size = New System.Drawing.Size(261, 47)
		Me.FRM_NumPipes.TabIndex = 3
		Me.FRM_NumPipes.TabStop = False
		Me.FRM_NumPipes.Text = "Number of Connecting Pipes"
		'
		'OPT_NumPipes_OnePipe
		'
		Me.OPT_NumPipes_OnePipe.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_NumPipes_OnePipe.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_NumPipes_OnePipe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_NumPipes_OnePipe.Location = New System.Drawing.Point(121, 19)
		Me.OPT_NumPipes_OnePipe.Name = "OPT_NumPipes_OnePipe"
		Me.OPT_NumPipes_OnePipe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_NumPipes_OnePipe.Size = New System.Drawing.Size(118, 19)
		Me.OPT_NumPipes_OnePipe.TabIndex = 1
		Me.OPT_NumPipes_OnePipe.TabStop = True
		Me.OPT_NumPipes_OnePipe.Tag = "1"
		Me.OPT_NumPipes_OnePipe.Text = "One Pipe"
		Me.OPT_NumPipes_OnePipe.UseVisualStyleBackColor = False
		'
		'OPT_NumPipes_TwoPipes
		'
		Me.OPT_NumPipes_TwoPipes.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_NumPipes_TwoPipes.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_NumPipes_TwoPipes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_NumPipes_TwoPipes.Location = New System.Drawing.Point(13, 19)
		Me.OPT_NumPipes_TwoPipes.Name = "OPT_NumPipes_TwoPipes"
		Me.OPT_NumPipes_TwoPipes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_NumPipes_TwoPipes.Size = New System.Drawing.Size(118, 19)
		Me.OPT_NumPipes_TwoPipes.TabIndex = 0
		Me.OPT_NumPipes_TwoPipes.TabStop = True
		Me.OPT_NumPipes_TwoPipes.Tag = "0"
		Me.OPT_NumPipes_TwoPipes.Text = "Two Pipes"
		Me.OPT_NumPipes_TwoPipes.UseVisualStyleBackColor = False
		'
		'FRM_LiquidTemperature
		'
		Me.FRM_LiquidTemperature.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_LiquidTemperature.Controls.Add(Me.OPT_LiquidTemperatureType_SystemProperties)
		Me.FRM_LiquidTemperature.Controls.Add(Me.OPT_LiquidTemperatureType_UserSpecified)
		Me.FRM_LiquidTemperature.Controls.Add(Me.CMB_LiquidTemperatureUnits)
		Me.FRM_LiquidTemperature.Controls.Add(Me.TXT_LiquidTemperature)
		Me.FRM_LiquidTemperature.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_LiquidTemperature.Location = New System.Drawing.Point(289, 275)
		Me.FRM_LiquidTemperature.Name = "FRM_LiquidTemperature"
		Me.FRM_LiquidTemperature.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_LiquidTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_LiquidTemperature.Size = New System.Drawing.Size(335, 68)
		Me.FRM_LiquidTemperature.TabIndex = 6
		Me.FRM_LiquidTemperature.TabStop = False
		Me.FRM_LiquidTemperature.Text = "Liquid Temperature"
		'
		'OPT_LiquidTemperatureType_SystemProperties
		'
		Me.OPT_LiquidTemperatureType_SystemProperties.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_LiquidTemperatureType_SystemProperties.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_LiquidTemperatureType_SystemProperties.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_LiquidTemperatureType_SystemProperties.Location = New System.Drawing.Point(10, 20)
		Me.OPT_LiquidTemperatureType_SystemProperties.Name = "OPT_LiquidTemperatureType_SystemProperties"
		Me.OPT_LiquidTemperatureType_SystemProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_LiquidTemperatureType_SystemProperties.Size = New System.Drawing.Size(134, 19)
		Me.OPT_LiquidTemperatureType_SystemProperties.TabIndex = 0
		Me.OPT_LiquidTemperatureType_SystemProperties.TabStop = True
		Me.OPT_LiquidTemperatureType_SystemProperties.Tag = "0"
		Me.OPT_LiquidTemperatureType_SystemProperties.Text = "Use Fluid Properties"
		Me.OPT_LiquidTemperatureType_SystemProperties.UseVisualStyleBackColor = False
		'
		'OPT_LiquidTemperatureType_UserSpecified
		'
		Me.OPT_LiquidTemperatureType_UserSpecified.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_LiquidTemperatureType_UserSpecified.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_LiquidTemperatureType_UserSpecified.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_LiquidTemperatureType_UserSpecified.Location = New System.Drawing.Point(10, 39)
		Me.OPT_LiquidTemperatureType_UserSpecified.Name = "OPT_LiquidTemperatureType_UserSpecified"
		Me.OPT_LiquidTemperatureType_UserSpecified.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_LiquidTemperatureType_UserSpecified.Size = New System.Drawing.Size(134, 19)
		Me.OPT_LiquidTemperatureType_UserSpecified.TabIndex = 1
		Me.OPT_LiquidTemperatureType_UserSpecified.TabStop = True
		Me.OPT_LiquidTemperatureType_UserSpecified.Tag = "1"
		Me.OPT_LiquidTemperatureType_UserSpecified.Text = "&User Specified"
		Me.OPT_LiquidTemperatureType_UserSpecified.UseVisualStyleBackColor = False
		'
		'CMB_LiquidTemperatureUnits
		'
		Me.CMB_LiquidTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_LiquidTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_LiquidTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_LiquidTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_LiquidTemperatureUnits.Location = New System.Drawing.Point(224, 39)
		Me.CMB_LiquidTemperatureUnits.Name = "CMB_LiquidTemperatureUnits"
		Me.CMB_LiquidTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_LiquidTemperatureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_LiquidTemperatureUnits.TabIndex = 3
		'
		'TXT_LiquidTemperature
		'
		Me.TXT_LiquidTemperature.AcceptsReturn = True
		Me.TXT_LiquidTemperature.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_LiquidTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_LiquidTemperature.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_LiquidTemperature.Location = New System.Drawing.Point(153, 39)
		Me.TXT_LiquidTemperature.MaxLength = 0
		Me.TXT_LiquidTemperature.Name = "TXT_LiquidTemperature"
		Me.TXT_LiquidTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_LiquidTemperature.Size = New System.Drawing.Size(67, 20)
		Me.TXT_LiquidTemperature.TabIndex = 2
		'
		'FRM_GasProperties
		'
		Me.FRM_GasProperties.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_GasProperties.Controls.Add(Me.CMB_InitialMassUnits)
		Me.FRM_GasProperties.Controls.Add(Me.TXT_InitialMass)
		Me.FRM_GasProperties.Controls.Add(Me.CMB_GasPressureUnits)
		Me.FRM_GasProperties.Controls.Add(Me.CMB_GasTemperatureUnits)
		Me.FRM_GasProperties.Controls.Add(Me.OPT_GasType_Other)
		Me.FRM_GasProperties.Controls.Add(Me.OPT_GasType_Air)
		Me.FRM_GasProperties.Controls.Add(Me.TXT_GasMolWt)
		Me.FRM_GasProperties.Controls.Add(Me.TXT_GasPressure)
		Me.FRM_GasProperties.Controls.Add(Me.TXT_GasTemperature)
		Me.FRM_GasProperties.Controls.Add(Me.TXT_Gamma)
		Me.FRM_GasProperties.Controls.Add(Me.LBL_InitialMass)
		Me.FRM_GasProperties.Controls.Add(Me.LBL_GasTemperature)
		Me.FRM_GasProperties.Controls.Add(Me.LBL_GasDensity)
		Me.FRM_GasProperties.Controls.Add(Me.LBL_MolWt)
		Me.FRM_GasProperties.Controls.Add(Me.LBL_Gamma)
		Me.FRM_GasProperties.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_GasProperties.Location = New System.Drawing.Point(289, 11)
		Me.FRM_GasProperties.Name = "FRM_GasProperties"
		Me.FRM_GasProperties.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_GasProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_GasProperties.Size = New System.Drawing.Size(335, 158)
		Me.FRM_GasProperties.TabIndex = 4
		Me.FRM_GasProperties.TabStop = False
		Me.FRM_GasProperties.Text = "Gas Properties"
		'
		'CMB_InitialMassUnits
		'
		Me.CMB_InitialMassUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_InitialMassUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_InitialMassUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_InitialMassUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_InitialMassUnits.Location = New System.Drawing.Point(225, 121)
		Me.CMB_InitialMassUnits.Name = "CMB_InitialMassUnits"
		Me.CMB_InitialMassUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_InitialMassUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_InitialMassUnits.TabIndex = 14
		'
		'TXT_InitialMass
		'
		Me.TXT_InitialMass.AcceptsReturn = True
		Me.TXT_InitialMass.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_InitialMass.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_InitialMass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_InitialMass.Location = New System.Drawing.Point(153, 121)
		Me.TXT_InitialMass.MaxLength = 0
		Me.TXT_InitialMass.Name = "TXT_InitialMass"
		Me.TXT_InitialMass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_InitialMass.Size = New System.Drawing.Size(67, 20)
		Me.TXT_InitialMass.TabIndex = 13
		'
		'CMB_GasPressureUnits
		'
		Me.CMB_GasPressureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_GasPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_GasPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_GasPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_GasPressureUnits.Location = New System.Drawing.Point(225, 73)
		Me.CMB_GasPressureUnits.Name = "CMB_GasPressureUnits"
		Me.CMB_GasPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_GasPressureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_GasPressureUnits.TabIndex = 8
		'
		'CMB_GasTemperatureUnits
		'
		Me.CMB_GasTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_GasTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_GasTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_GasTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_GasTemperatureUnits.Location = New System.Drawing.Point(225, 97)
		Me.CMB_GasTemperatureUnits.Name = "CMB_GasTemperatureUnits"
		Me.CMB_GasTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_GasTemperatureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_GasTemperatureUnits.TabIndex = 11
		'
		'OPT_GasType_Other
		'
		Me.OPT_GasType_Other.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_GasType_Other.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_GasType_Other.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_GasType_Other.Location = New System.Drawing.Point(66, 20)
		Me.OPT_GasType_Other.Name = "OPT_GasType_Other"
		Me.OPT_GasType_Other.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_GasType_Other.Size = New System.Drawing.Size(72, 19)
		Me.OPT_GasType_Other.TabIndex = 1
		Me.OPT_GasType_Other.TabStop = True
		Me.OPT_GasType_Other.Tag = "1"
		Me.OPT_GasType_Other.Text = "Oth&er"
		Me.OPT_GasType_Other.UseVisualStyleBackColor = False
		'
		'OPT_GasType_Air
		'
		Me.OPT_GasType_Air.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_GasType_Air.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_GasType_Air.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_GasType_Air.Location = New System.Drawing.Point(17, 20)
		Me.OPT_GasType_Air.Name = "OPT_GasType_Air"
		Me.OPT_GasType_Air.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_GasType_Air.Size = New System.Drawing.Size(46, 19)
		Me.OPT_GasType_Air.TabIndex = 0
		Me.OPT_GasType_Air.TabStop = True
		Me.OPT_GasType_Air.Tag = "0"
		Me.OPT_GasType_Air.Text = "A&ir"
		Me.OPT_GasType_Air.UseVisualStyleBackColor = False
		'
		'TXT_GasMolWt
		'
		Me.TXT_GasMolWt.AcceptsReturn = True
		Me.TXT_GasMolWt.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_GasMolWt.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_GasMolWt.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_GasMolWt.Location = New System.Drawing.Point(254, 13)
		Me.TXT_GasMolWt.MaxLength = 0
		Me.TXT_GasMolWt.Name = "TXT_GasMolWt"
		Me.TXT_GasMolWt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_GasMolWt.Size = New System.Drawing.Size(67, 20)
		Me.TXT_GasMolWt.TabIndex = 3
		'
		'TXT_GasPressure
		'
		Me.TXT_GasPressure.AcceptsReturn = True
		Me.TXT_GasPressure.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_GasPressure.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_GasPressure.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_GasPressure.Location = New System.Drawing.Point(153, 73)
		Me.TXT_GasPressure.MaxLength = 0
		Me.TXT_GasPressure.Name = "TXT_GasPressure"
		Me.TXT_GasPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_GasPressure.Size = New System.Drawing.Size(67, 20)
		Me.TXT_GasPressure.TabIndex = 7
		'
		'TXT_GasTemperature
		'
		Me.TXT_GasTemperature.AcceptsReturn = True
		Me.TXT_GasTemperature.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_GasTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_GasTemperature.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_GasTemperature.Location = New System.Drawing.Point(153, 97)
		Me.TXT_GasTemperature.MaxLength = 0
		Me.TXT_GasTemperature.Name = "TXT_GasTemperature"
		Me.TXT_GasTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_GasTemperature.Size = New System.Drawing.Size(67, 20)
		Me.TXT_GasTemperature.TabIndex = 10
		'
		'TXT_Gamma
		'
		Me.TXT_Gamma.AcceptsReturn = True
		Me.TXT_Gamma.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_Gamma.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_Gamma.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_Gamma.Location = New System.Drawing.Point(254, 37)
		Me.TXT_Gamma.MaxLength = 0
		Me.TXT_Gamma.Name = "TXT_Gamma"
		Me.TXT_Gamma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_Gamma.Size = New System.Drawing.Size(67, 20)
		Me.TXT_Gamma.TabIndex = 5
		'
		'LBL_InitialMass
		'
		Me.LBL_InitialMass.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_InitialMass.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_InitialMass.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_InitialMass.Location = New System.Drawing.Point(14, 125)
		Me.LBL_InitialMass.Name = "LBL_InitialMass"
		Me.LBL_InitialMass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_InitialMass.Size = New System.Drawing.Size(138, 19)
		Me.LBL_InitialMass.TabIndex = 12
		Me.LBL_InitialMass.Text = "Initial Ga&s Mass In System:"
		'
		'LBL_GasTemperature
		'
		Me.LBL_GasTemperature.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_GasTemperature.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_GasTemperature.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_GasTemperature.Location = New System.Drawing.Point(14, 101)
		Me.LBL_GasTemperature.Name = "LBL_GasTemperature"
		Me.LBL_GasTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_GasTemperature.Size = New System.Drawing.Size(138, 19)
		Me.LBL_GasTemperature.TabIndex = 9
		Me.LBL_GasTemperature.Text = "Gas E&xternal Temperature:"
		'
		'LBL_GasDensity
		'
		Me.LBL_GasDensity.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_GasDensity.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_GasDensity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_GasDensity.Location = New System.Drawing.Point(14, 77)
		Me.LBL_GasDensity.Name = "LBL_GasDensity"
		Me.LBL_GasDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_GasDensity.Size = New System.Drawing.Size(127, 19)
		Me.LBL_GasDensity.TabIndex = 6
		Me.LBL_GasDensity.Text = "Gas E&xternal Pressure:"
		'
		'LBL_MolWt
		'
		Me.LBL_MolWt.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_MolWt.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_MolWt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_MolWt.Location = New System.Drawing.Point(150, 16)
		Me.LBL_MolWt.Name = "LBL_MolWt"
		Me.LBL_MolWt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_MolWt.Size = New System.Drawing.Size(93, 19)
		Me.LBL_MolWt.TabIndex = 2
		Me.LBL_MolWt.Text = "Molecular Wei&ght:"
		'
		'LBL_Gamma
		'
		Me.LBL_Gamma.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_Gamma.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Gamma.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Gamma.Location = New System.Drawing.Point(150, 37)
		Me.LBL_Gamma.Name = "LBL_Gamma"
		Me.LBL_Gamma.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Gamma.Size = New System.Drawing.Size(93, 19)
		Me.LBL_Gamma.TabIndex = 4
		Me.LBL_Gamma.Text = "&Cp/Cv:"
		'
		'FRM_CrackPressure
		'
		Me.FRM_CrackPressure.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_CrackPressure.Controls.Add(Me.LBL_InletCrackingDelay)
		Me.FRM_CrackPressure.Controls.Add(Me.TXT_CrackPressure)
		Me.FRM_CrackPressure.Controls.Add(Me.TXT_InletCrackingDelay)
		Me.FRM_CrackPressure.Controls.Add(Me.CMB_CrackPressureUnits)
		Me.FRM_CrackPressure.Controls.Add(Me.OPT_CrackPressureType_Pressure)
		Me.FRM_CrackPressure.Controls.Add(Me.OPT_CrackPressureType_Head)
		Me.FRM_CrackPressure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_CrackPressure.Location = New System.Drawing.Point(289, 177)
		Me.FRM_CrackPressure.Name = "FRM_CrackPressure"
		Me.FRM_CrackPressure.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_CrackPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_CrackPressure.Size = New System.Drawing.Size(335, 91)
		Me.FRM_CrackPressure.TabIndex = 5
		Me.FRM_CrackPressure.TabStop = False
		Me.FRM_CrackPressure.Text = "Inlet Cracking Conditions"
		'
		'LBL_InletCrackingDelay
		'
		Me.LBL_InletCrackingDelay.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_InletCrackingDelay.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_InletCrackingDelay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_InletCrackingDelay.Location = New System.Drawing.Point(9, 64)
		Me.LBL_InletCrackingDelay.Name = "LBL_InletCrackingDelay"
		Me.LBL_InletCrackingDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_InletCrackingDelay.Size = New System.Drawing.Size(133, 19)
		Me.LBL_InletCrackingDelay.TabIndex = 15
		Me.LBL_InletCrackingDelay.Text = "Cracking Delay (seconds)"
		'
		'TXT_CrackPressure
		'
		Me.TXT_CrackPressure.AcceptsReturn = True
		Me.TXT_CrackPressure.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_CrackPressure.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_CrackPressure.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_CrackPressure.Location = New System.Drawing.Point(153, 27)
		Me.TXT_CrackPressure.MaxLength = 0
		Me.TXT_CrackPressure.Name = "TXT_CrackPressure"
		Me.TXT_CrackPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_CrackPressure.Size = New System.Drawing.Size(67, 20)
		Me.TXT_CrackPressure.TabIndex = 2
		'
		'TXT_InletCrackingDelay
		'
		Me.TXT_InletCrackingDelay.AcceptsReturn = True
		Me.TXT_InletCrackingDelay.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_InletCrackingDelay.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_InletCrackingDelay.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_InletCrackingDelay.Location = New System.Drawing.Point(153, 60)
		Me.TXT_InletCrackingDelay.MaxLength = 0
		Me.TXT_InletCrackingDelay.Name = "TXT_InletCrackingDelay"
		Me.TXT_InletCrackingDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_InletCrackingDelay.Size = New System.Drawing.Size(67, 20)
		Me.TXT_InletCrackingDelay.TabIndex = 2
		'
		'CMB_CrackPressureUnits
		'
		Me.CMB_CrackPressureUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_CrackPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_CrackPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_CrackPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_CrackPressureUnits.Location = New System.Drawing.Point(224, 27)
		Me.CMB_CrackPressureUnits.Name = "CMB_CrackPressureUnits"
		Me.CMB_CrackPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_CrackPressureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_CrackPressureUnits.TabIndex = 3
		'
		'OPT_CrackPressureType_Pressure
		'
		Me.OPT_CrackPressureType_Pressure.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_CrackPressureType_Pressure.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_CrackPressureType_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_CrackPressureType_Pressure.Location = New System.Drawing.Point(10, 36)
		Me.OPT_CrackPressureType_Pressure.Name = "OPT_CrackPressureType_Pressure"
		Me.OPT_CrackPressureType_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_CrackPressureType_Pressure.Size = New System.Drawing.Size(79, 19)
		Me.OPT_CrackPressureType_Pressure.TabIndex = 1
		Me.OPT_CrackPressureType_Pressure.TabStop = True
		Me.OPT_CrackPressureType_Pressure.Tag = "1"
		Me.OPT_CrackPressureType_Pressure.Text = "Pressu&re"
		Me.OPT_CrackPressureType_Pressure.UseVisualStyleBackColor = False
		'
		'OPT_CrackPressureType_Head
		'
		Me.OPT_CrackPressureType_Head.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_CrackPressureType_Head.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_CrackPressureType_Head.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_CrackPressureType_Head.Location = New System.Drawing.Point(10, 17)
		Me.OPT_CrackPressureType_Head.Name = "OPT_CrackPressureType_Head"
		Me.OPT_CrackPressureType_Head.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_CrackPressureType_Head.Size = New System.Drawing.Size(82, 19)
		Me.OPT_CrackPressureType_Head.TabIndex = 0
		Me.OPT_CrackPressureType_Head.TabStop = True
		Me.OPT_CrackPressureType_Head.Tag = "0"
		Me.OPT_CrackPressureType_Head.Text = "Hea&d (HGL)"
		Me.OPT_CrackPressureType_Head.UseVisualStyleBackColor = False
		'
		'FRM_ValveInputs
		'
		Me.FRM_ValveInputs.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ValveInputs.Controls.Add(Me.CMB_IntermediateOutflowCdAUnits)
		Me.FRM_ValveInputs.Controls.Add(Me.TXT_IntermediateOutflowCdA)
		Me.FRM_ValveInputs.Controls.Add(Me.CMB_OutflowCdAUnits)
		Me.FRM_ValveInputs.Controls.Add(Me.TXT_OutflowCdA)
		Me.FRM_ValveInputs.Controls.Add(Me.TXT_InflowCdA)
		Me.FRM_ValveInputs.Controls.Add(Me.CMB_InflowCdAUnits)
		Me.FRM_ValveInputs.Controls.Add(Me.LBL_IntermediateOutFlowCdA)
		Me.FRM_ValveInputs.Controls.Add(Me.LBL_OutFlowCdA)
		Me.FRM_ValveInputs.Controls.Add(Me.LBL_InflowCdA)
		Me.FRM_ValveInputs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ValveInputs.Location = New System.Drawing.Point(17, 116)
		Me.FRM_ValveInputs.Name = "FRM_ValveInputs"
		Me.FRM_ValveInputs.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ValveInputs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ValveInputs.Size = New System.Drawing.Size(261, 98)
		Me.FRM_ValveInputs.TabIndex = 1
		Me.FRM_ValveInputs.TabStop = False
		Me.FRM_ValveInputs.Text = "Full Open Orifice CdA"
		'
		'CMB_IntermediateOutflowCdAUnits
		'
		Me.CMB_IntermediateOutflowCdAUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_IntermediateOutflowCdAUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_IntermediateOutflowCdAUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_IntermediateOutflowCdAUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_IntermediateOutflowCdAUnits.Location = New System.Drawing.Point(157, 66)
		Me.CMB_IntermediateOutflowCdAUnits.Name = "CMB_IntermediateOutflowCdAUnits"
		Me.CMB_IntermediateOutflowCdAUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_IntermediateOutflowCdAUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_IntermediateOutflowCdAUnits.TabIndex = 8
		'
		'TXT_IntermediateOutflowCdA
		'
		Me.TXT_IntermediateOutflowCdA.AcceptsReturn = True
		Me.TXT_IntermediateOutflowCdA.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_IntermediateOutflowCdA.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_IntermediateOutflowCdA.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_IntermediateOutflowCdA.Location = New System.Drawing.Point(85, 66)
		Me.TXT_IntermediateOutflowCdA.MaxLength = 0
		Me.TXT_IntermediateOutflowCdA.Name = "TXT_IntermediateOutflowCdA"
		Me.TXT_IntermediateOutflowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_IntermediateOutflowCdA.Size = New System.Drawing.Size(67, 20)
		Me.TXT_IntermediateOutflowCdA.TabIndex = 7
		'
		'CMB_OutflowCdAUnits
		'
		Me.CMB_OutflowCdAUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_OutflowCdAUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_OutflowCdAUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_OutflowCdAUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_OutflowCdAUnits.Location = New System.Drawing.Point(157, 43)
		Me.CMB_OutflowCdAUnits.Name = "CMB_OutflowCdAUnits"
		Me.CMB_OutflowCdAUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_OutflowCdAUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_OutflowCdAUnits.TabIndex = 5
		'
		'TXT_OutflowCdA
		'
		Me.TXT_OutflowCdA.AcceptsReturn = True
		Me.TXT_OutflowCdA.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_OutflowCdA.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_OutflowCdA.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_OutflowCdA.Location = New System.Drawing.Point(85, 43)
		Me.TXT_OutflowCdA.MaxLength = 0
		Me.TXT_OutflowCdA.Name = "TXT_OutflowCdA"
		Me.TXT_OutflowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_OutflowCdA.Size = New System.Drawing.Size(67, 20)
		Me.TXT_OutflowCdA.TabIndex = 4
		'
		'TXT_InflowCdA
		'
		Me.TXT_InflowCdA.AcceptsReturn = True
		Me.TXT_InflowCdA.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_InflowCdA.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_InflowCdA.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_InflowCdA.Location = New System.Drawing.Point(85, 19)
		Me.TXT_InflowCdA.MaxLength = 0
		Me.TXT_InflowCdA.Name = "TXT_InflowCdA"
		Me.TXT_InflowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_InflowCdA.Size = New System.Drawing.Size(67, 20)
		Me.TXT_InflowCdA.TabIndex = 1
		'
		'CMB_InflowCdAUnits
		'
		Me.CMB_InflowCdAUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_InflowCdAUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_InflowCdAUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_InflowCdAUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_InflowCdAUnits.Location = New System.Drawing.Point(157, 19)
		Me.CMB_InflowCdAUnits.Name = "CMB_InflowCdAUnits"
		Me.CMB_InflowCdAUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_InflowCdAUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_InflowCdAUnits.TabIndex = 2
		'
		'LBL_IntermediateOutFlowCdA
		'
		Me.LBL_IntermediateOutFlowCdA.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_IntermediateOutFlowCdA.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_IntermediateOutFlowCdA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_IntermediateOutFlowCdA.Location = New System.Drawing.Point(10, 62)
		Me.LBL_IntermediateOutFlowCdA.Name = "LBL_IntermediateOutFlowCdA"
		Me.LBL_IntermediateOutFlowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_IntermediateOutFlowCdA.Size = New System.Drawing.Size(97, 27)
		Me.LBL_IntermediateOutFlowCdA.TabIndex = 6
		Me.LBL_IntermediateOutFlowCdA.Text = "Intermediate Outflow:"
		'
		'LBL_OutFlowCdA
		'
		Me.LBL_OutFlowCdA.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_OutFlowCdA.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_OutFlowCdA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_OutFlowCdA.Location = New System.Drawing.Point(10, 46)
		Me.LBL_OutFlowCdA.Name = "LBL_OutFlowCdA"
		Me.LBL_OutFlowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_OutFlowCdA.Size = New System.Drawing.Size(69, 19)
		Me.LBL_OutFlowCdA.TabIndex = 3
		Me.LBL_OutFlowCdA.Text = "Out&flow:"
		'
		'LBL_InflowCdA
		'
		Me.LBL_InflowCdA.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_InflowCdA.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_InflowCdA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_InflowCdA.Location = New System.Drawing.Point(10, 23)
		Me.LBL_InflowCdA.Name = "LBL_InflowCdA"
		Me.LBL_InflowCdA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_InflowCdA.Size = New System.Drawing.Size(44, 19)
		Me.LBL_InflowCdA.TabIndex = 0
		Me.LBL_InflowCdA.Text = "Inflo&w:"
		'
		'TAB_Optional
		'
		Me.TAB_Optional.Controls.Add(Me._FRM_TabFolder_1)
		Me.TAB_Optional.Name = "TAB_Optional"
		Me.TAB_Optional.Size = New System.Drawing.Size(642, 357)
		Me.TAB_Optional.TabVisible = True
		Me.TAB_Optional.Text = "O&ptional"
		'
		'_FRM_TabFolder_1
		'
		Me._FRM_TabFolder_1.BackColor = System.Drawing.SystemColors.Control
		Me._FRM_TabFolder_1.Controls.Add(Me.LBL_LayersInfoHelp)
		Me._FRM_TabFolder_1.Controls.Add(Me.FRM_SpecialCondition)
		Me._FRM_TabFolder_1.Controls.Add(Me.FRM_InitialHead)
		Me._FRM_TabFolder_1.Controls.Add(Me.FRM_Icon)
		Me._FRM_TabFolder_1.Controls.Add(Me.FRM_Display)
		Me._FRM_TabFolder_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._FRM_TabFolder_1.Dock = System.Windows.Forms.DockStyle.Fill
		Me._FRM_TabFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._FRM_TabFolder_1.Location = New System.Drawing.Point(0, 0)
		Me._FRM_TabFolder_1.Name = "_FRM_TabFolder_1"
		Me._FRM_TabFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FRM_TabFolder_1.Size = New System.Drawing.Size(642, 357)
		Me._FRM_TabFolder_1.TabIndex = 0
		Me._FRM_TabFolder_1.Text = "Frame1"
		'
		'LBL_LayersInfoHelp
		'
		Me.LBL_LayersInfoHelp.ForeColor = System.Drawing.Color.Blue
		Me.LBL_LayersInfoHelp.LinkArea = New System.Windows.Forms.LinkArea(93, 4)
		Me.LBL_LayersInfoHelp.Location = New System.Drawing.Point(233, 95)
		Me.LBL_LayersInfoHelp.Name = "LBL_LayersInfoHelp"
		Me.LBL_LayersInfoHelp.Size = New System.Drawing.Size(234, 42)
		Me.LBL_LayersInfoHelp.TabIndex = 18
		Me.LBL_LayersInfoHelp.TabStop = True
		Me.LBL_LayersInfoHelp.Text = "The settings for junction color, size, name, etc. are now defined on Workspace La" &
    "yers. Click here for more information."
		Me.LBL_LayersInfoHelp.UseCompatibleTextRendering = True
		'
		'FRM_SpecialCondition
		'
		Me.FRM_SpecialCondition.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_IgnoreAirValve)
		Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_None)
		Me.FRM_SpecialCondition.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_SpecialCondition.Location = New System.Drawing.Point(233, 13)
		Me.FRM_SpecialCondition.Name = "FRM_SpecialCondition"
		Me.FRM_SpecialCondition.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_SpecialCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_SpecialCondition.Size = New System.Drawing.Size(164, 72)
		Me.FRM_SpecialCondition.TabIndex = 3
		Me.FRM_SpecialCondition.TabStop = False
		Me.FRM_SpecialCondition.Text = "Special Condition"
		'
		'OPT_SpecialCondition_IgnoreAirValve
		'
		Me.OPT_SpecialCondition_IgnoreAirValve.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_SpecialCondition_IgnoreAirValve.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_SpecialCondition_IgnoreAirValve.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_SpecialCondition_IgnoreAirValve.Location = New System.Drawing.Point(16, 42)
		Me.OPT_SpecialCondition_IgnoreAirValve.Name = "OPT_SpecialCondition_IgnoreAirValve"
		Me.OPT_SpecialCondition_IgnoreAirValve.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_SpecialCondition_IgnoreAirValve.Size = New System.Drawing.Size(145, 19)
		Me.OPT_SpecialCondition_IgnoreAirValve.TabIndex = 1
		Me.OPT_SpecialCondition_IgnoreAirValve.TabStop = True
		Me.OPT_SpecialCondition_IgnoreAirValve.Tag = "2"
		Me.OPT_SpecialCondition_IgnoreAirValve.Text = "Ignore Air Valve"
		Me.OPT_SpecialCondition_IgnoreAirValve.UseVisualStyleBackColor = False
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
		'FRM_InitialHead
		'
		Me.FRM_InitialHead.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_InitialHead.Controls.Add(Me.TXT_InitialPressure)
		Me.FRM_InitialHead.Controls.Add(Me.CMB_InitialPressureUnits)
		Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Pressure)
		Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Head)
		Me.FRM_InitialHead.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_InitialHead.Location = New System.Drawing.Point(14, 13)
		Me.FRM_InitialHead.Name = "FRM_InitialHead"
		Me.FRM_InitialHead.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_InitialHead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_InitialHead.Size = New System.Drawing.Size(204, 72)
		Me.FRM_InitialHead.TabIndex = 0
		Me.FRM_InitialHead.TabStop = False
		Me.FRM_InitialHead.Text = "Initial Guess"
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
		Me.CMB_InitialPressureUnits.Location = New System.Drawing.Point(89, 39)
		Me.CMB_InitialPressureUnits.Name = "CMB_InitialPressureUnits"
		Me.CMB_InitialPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_InitialPressureUnits.Size = New System.Drawing.Size(96, 21)
		Me.CMB_InitialPressureUnits.TabIndex = 3
		'
		'OPT_InitialPressure_Pressure
		'
		Me.OPT_InitialPressure_Pressure.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_InitialPressure_Pressure.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_InitialPressure_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_InitialPressure_Pressure.Location = New System.Drawing.Point(107, 16)
		Me.OPT_InitialPressure_Pressure.Name = "OPT_InitialPressure_Pressure"
		Me.OPT_InitialPressure_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_InitialPressure_Pressure.Size = New System.Drawing.Size(73, 17)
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
		Me.OPT_InitialPressure_Head.Location = New System.Drawing.Point(16, 16)
		Me.OPT_InitialPressure_Head.Name = "OPT_InitialPressure_Head"
		Me.OPT_InitialPressure_Head.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_InitialPressure_Head.Size = New System.Drawing.Size(82, 17)
		Me.OPT_InitialPressure_Head.TabIndex = 0
		Me.OPT_InitialPressure_Head.TabStop = True
		Me.OPT_InitialPressure_Head.Tag = "0"
		Me.OPT_InitialPressure_Head.Text = "Hea&d (HGL)"
		Me.OPT_InitialPressure_Head.UseVisualStyleBackColor = False
		'
		'FRM_Icon
		'
		Me.FRM_Icon.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_Icon.Controls.Add(Me.BTN_ChangeIcon)
		Me.FRM_Icon.Controls.Add(Me.CMB_IconSize)
		Me.FRM_Icon.Controls.Add(Me.CHK_DefaultIconSize)
		Me.FRM_Icon.Controls.Add(Me.IMG_Icon)
		Me.FRM_Icon.Controls.Add(Me.LBL_IconSize)
		Me.FRM_Icon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_Icon.Location = New System.Drawing.Point(14, 94)
		Me.FRM_Icon.Name = "FRM_Icon"
		Me.FRM_Icon.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_Icon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_Icon.Size = New System.Drawing.Size(204, 54)
		Me.FRM_Icon.TabIndex = 1
		Me.FRM_Icon.TabStop = False
		Me.FRM_Icon.Text = "Workspace Icon"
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
		'CHK_DefaultIconSize
		'
		Me.CHK_DefaultIconSize.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_DefaultIconSize.Checked = True
		Me.CHK_DefaultIconSize.CheckState = System.Windows.Forms.CheckState.Checked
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
		'IMG_Icon
		'
		Me.IMG_Icon.Cursor = System.Windows.Forms.Cursors.Default
		Me.IMG_Icon.Location = New System.Drawing.Point(16, 17)
		Me.IMG_Icon.Name = "IMG_Icon"
		Me.IMG_Icon.Size = New System.Drawing.Size(42, 32)
		Me.IMG_Icon.TabIndex = 83
		Me.IMG_Icon.TabStop = False
		'
		'LBL_IconSize
		'
		Me.LBL_IconSize.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_IconSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_IconSize.Enabled = False
		Me.LBL_IconSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_IconSize.Location = New System.Drawing.Point(33, 75)
		Me.LBL_IconSize.Name = "LBL_IconSize"
		Me.LBL_IconSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_IconSize.Size = New System.Drawing.Size(97, 14)
		Me.LBL_IconSize.TabIndex = 2
		Me.LBL_IconSize.Text = "Custom Icon Si&ze:"
		'
		'FRM_Display
		'
		Me.FRM_Display.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_Display.Controls.Add(Me.CHK_DisplayNumber)
		Me.FRM_Display.Controls.Add(Me.CHK_DisplayName)
		Me.FRM_Display.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_Display.Location = New System.Drawing.Point(421, 13)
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
		'TAB_DesignAlerts
		'
		Me.TAB_DesignAlerts.Controls.Add(Me._FRM_DesignAlerts)
		Me.TAB_DesignAlerts.Name = "TAB_DesignAlerts"
		Me.TAB_DesignAlerts.Size = New System.Drawing.Size(642, 357)
		Me.TAB_DesignAlerts.TabVisible = True
		Me.TAB_DesignAlerts.Text = "&Design Alerts"
		'
		'_FRM_DesignAlerts
		'
		Me._FRM_DesignAlerts.BackColor = System.Drawing.SystemColors.Control
		Me._FRM_DesignAlerts.Controls.Add(Me.Label3)
		Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAInvert)
		Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAAll)
		Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DANone)
		Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAManager)
		Me._FRM_DesignAlerts.Controls.Add(Me.LST_DesignAlerts)
		Me._FRM_DesignAlerts.Cursor = System.Windows.Forms.Cursors.Default
		Me._FRM_DesignAlerts.Dock = System.Windows.Forms.DockStyle.Fill
		Me._FRM_DesignAlerts.ForeColor = System.Drawing.SystemColors.ControlText
		Me._FRM_DesignAlerts.Location = New System.Drawing.Point(0, 0)
		Me._FRM_DesignAlerts.Name = "_FRM_DesignAlerts"
		Me._FRM_DesignAlerts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FRM_DesignAlerts.Size = New System.Drawing.Size(642, 357)
		Me._FRM_DesignAlerts.TabIndex = 0
		Me._FRM_DesignAlerts.Text = "Frame1"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(26, 16)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(185, 14)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "D&efined Design Alerts:"
		'
		'BTN_DAInvert
		'
		Me.BTN_DAInvert.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_DAInvert.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_DAInvert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_DAInvert.Location = New System.Drawing.Point(110, 183)
		Me.BTN_DAInvert.Name = "BTN_DAInvert"
		Me.BTN_DAInvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_DAInvert.Size = New System.Drawing.Size(48, 21)
		Me.BTN_DAInvert.TabIndex = 4
		Me.BTN_DAInvert.Text = "Invert"
		Me.BTN_DAInvert.UseVisualStyleBackColor = False
		'
		'BTN_DAAll
		'
		Me.BTN_DAAll.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_DAAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_DAAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_DAAll.Location = New System.Drawing.Point(28, 183)
		Me.BTN_DAAll.Name = "BTN_DAAll"
		Me.BTN_DAAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_DAAll.Size = New System.Drawing.Size(41, 21)
		Me.BTN_DAAll.TabIndex = 2
		Me.BTN_DAAll.Text = "All"
		Me.BTN_DAAll.UseVisualStyleBackColor = False
		'
		'BTN_DANone
		'
		Me.BTN_DANone.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_DANone.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_DANone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_DANone.Location = New System.Drawing.Point(69, 183)
		Me.BTN_DANone.Name = "BTN_DANone"
		Me.BTN_DANone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_DANone.Size = New System.Drawing.Size(41, 21)
		Me.BTN_DANone.TabIndex = 3
		Me.BTN_DANone.Text = "None"
		Me.BTN_DANone.UseVisualStyleBackColor = False
		'
		'BTN_DAManager
		'
		Me.BTN_DAManager.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_DAManager.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_DAManager.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_DAManager.Image = My.Resources.Resources.DesignAlertBlack_16
		Me.BTN_DAManager.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_DAManager.Location = New System.Drawing.Point(320, 183)
		Me.BTN_DAManager.Name = "BTN_DAManager"
		Me.BTN_DAManager.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_DAManager.Size = New System.Drawing.Size(156, 27)
		Me.BTN_DAManager.TabIndex = 5
		Me.BTN_DAManager.Text = "     Design Alert &Manager..."
		Me.BTN_DAManager.UseVisualStyleBackColor = False
		'
		'LST_DesignAlerts
		'
		Me.LST_DesignAlerts.BackColor = System.Drawing.SystemColors.Window
		Me.LST_DesignAlerts.CheckOnClick = True
		Me.LST_DesignAlerts.Cursor = System.Windows.Forms.Cursors.Default
		Me.LST_DesignAlerts.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_DesignAlerts.HorizontalScrollbar = True
		Me.LST_DesignAlerts.Location = New System.Drawing.Point(28, 33)
		Me.LST_DesignAlerts.Name = "LST_DesignAlerts"
		Me.LST_DesignAlerts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_DesignAlerts.SelectedIndexLast = 0
		Me.LST_DesignAlerts.Size = New System.Drawing.Size(448, 124)
		Me.LST_DesignAlerts.TabIndex = 1
		'
		'TAB_Notes
		'
		Me.TAB_Notes.Controls.Add(Me._FRM_TabFolder_2)
		Me.TAB_Notes.Name = "TAB_Notes"
		Me.TAB_Notes.Size = New System.Drawing.Size(642, 357)
		Me.TAB_Notes.TabVisible = True
		Me.TAB_Notes.Text = "No&tes"
		'
		'_FRM_TabFolder_2
		'
		Me._FRM_TabFolder_2.BackColor = System.Drawing.SystemColors.Control
		Me._FRM_TabFolder_2.Controls.Add(Me.BTN_ClearText)
		Me._FRM_TabFolder_2.Controls.Add(Me.TXT_Notes)
		Me._FRM_TabFolder_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._FRM_TabFolder_2.Dock = System.Windows.Forms.DockStyle.Fill
		Me._FRM_TabFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._FRM_TabFolder_2.Location = New System.Drawing.Point(0, 0)
		Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
		Me._FRM_TabFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FRM_TabFolder_2.Size = New System.Drawing.Size(642, 357)
		Me._FRM_TabFolder_2.TabIndex = 0
		Me._FRM_TabFolder_2.Text = "Frame1"
		'
		'BTN_ClearText
		'
		Me.BTN_ClearText.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ClearText.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ClearText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ClearText.Location = New System.Drawing.Point(268, 317)
		Me.BTN_ClearText.Name = "BTN_ClearText"
		Me.BTN_ClearText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ClearText.Size = New System.Drawing.Size(105, 21)
		Me.BTN_ClearText.TabIndex = 1
		Me.BTN_ClearText.Text = "Clear Te&xt"
		Me.BTN_ClearText.UseVisualStyleBackColor = False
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
		Me.TXT_Notes.Size = New System.Drawing.Size(600, 274)
		Me.TXT_Notes.TabIndex = 0
		'
		'TAB_Status
		'
		Me.TAB_Status.Controls.Add(Me._FRM_TabFolder_3)
		Me.TAB_Status.Name = "TAB_Status"
		Me.TAB_Status.Size = New System.Drawing.Size(642, 357)
		Me.TAB_Status.TabVisible = True
		Me.TAB_Status.Text = "S&tatus"
		'
		'_FRM_TabFolder_3
		'
		Me._FRM_TabFolder_3.BackColor = System.Drawing.SystemColors.Control
		Me._FRM_TabFolder_3.Controls.Add(Me.LST_Undefined)
		Me._FRM_TabFolder_3.Controls.Add(Me.LBL_Undefined)
		Me._FRM_TabFolder_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._FRM_TabFolder_3.Dock = System.Windows.Forms.DockStyle.Fill
		Me._FRM_TabFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._FRM_TabFolder_3.Location = New System.Drawing.Point(0, 0)
		Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
		Me._FRM_TabFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._FRM_TabFolder_3.Size = New System.Drawing.Size(642, 357)
		Me._FRM_TabFolder_3.TabIndex = 0
		Me._FRM_TabFolder_3.Text = "Frame1"
		'
		'LST_Undefined
		'
		Me.LST_Undefined.BackColor = System.Drawing.SystemColors.Window
		Me.LST_Undefined.Cursor = System.Windows.Forms.Cursors.Default
		Me.LST_Undefined.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_Undefined.Location = New System.Drawing.Point(20, 36)
		Me.LST_Undefined.Name = "LST_Undefined"
		Me.LST_Undefined.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_Undefined.SelectedIndexLast = 0
		Me.LST_Undefined.Size = New System.Drawing.Size(600, 251)
		Me.LST_Undefined.TabIndex = 1
		'
		'LBL_Undefined
		'
		Me.LBL_Undefined.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_Undefined.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Undefined.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Undefined.Location = New System.Drawing.Point(17, 17)
		Me.LBL_Undefined.Name = "LBL_Undefined"
		Me.LBL_Undefined.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Undefined.Size = New System.Drawing.Size(208, 13)
		Me.LBL_Undefined.TabIndex = 0
		Me.LBL_Undefined.Text = "Undefined Items:"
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
		'AirValve_Form
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.BTN_Cancel
		Me.ClientSize = New System.Drawing.Size(660, 516)
		Me.Controls.Add(Me.TAB_Specs)
		Me.Controls.Add(Me.FRM_Pipes)
		Me.Controls.Add(Me.FRM_Elevation)
		Me.Controls.Add(Me.TXT_Check)
		Me.Controls.Add(Me.CMB_SameAs)
		Me.Controls.Add(Me.BTN_Jump)
		Me.Controls.Add(Me.CMB_Name)
		Me.Controls.Add(Me.BTN_OK)
		Me.Controls.Add(Me.BTN_Cancel)
		Me.Controls.Add(Me.BTN_Help)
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
		Me.Location = New System.Drawing.Point(174, 160)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AirValve_Form"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Air Valve Properties"
		Me.FRM_Pipes.ResumeLayout(False)
		Me.FRM_Pipes.PerformLayout()
		Me.FRM_Elevation.ResumeLayout(False)
		Me.FRM_Elevation.PerformLayout()
		CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TAB_Specs.ResumeLayout(False)
		Me.TAB_ValveModel.ResumeLayout(False)
		Me._FRM_TabFolder_0.ResumeLayout(False)
		Me.FRM_IntermediateOrificeTrigger.ResumeLayout(False)
		Me.FRM_IntermediateOrificeTrigger.PerformLayout()
		Me.FRM_ValveType.ResumeLayout(False)
		Me.FRM_NumPipes.ResumeLayout(False)
		Me.FRM_LiquidTemperature.ResumeLayout(False)
		Me.FRM_LiquidTemperature.PerformLayout()
		Me.FRM_GasProperties.ResumeLayout(False)
		Me.FRM_GasProperties.PerformLayout()
		Me.FRM_CrackPressure.ResumeLayout(False)
		Me.FRM_CrackPressure.PerformLayout()
		Me.FRM_ValveInputs.ResumeLayout(False)
		Me.FRM_ValveInputs.PerformLayout()
		Me.TAB_Optional.ResumeLayout(False)
		Me._FRM_TabFolder_1.ResumeLayout(False)
		Me.FRM_SpecialCondition.ResumeLayout(False)
		Me.FRM_InitialHead.ResumeLayout(False)
		Me.FRM_InitialHead.PerformLayout()
		Me.FRM_Icon.ResumeLayout(False)
		CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FRM_Display.ResumeLayout(False)
		Me.TAB_DesignAlerts.ResumeLayout(False)
		Me._FRM_DesignAlerts.ResumeLayout(False)
		Me.TAB_Notes.ResumeLayout(False)
		Me._FRM_TabFolder_2.ResumeLayout(False)
		Me._FRM_TabFolder_2.PerformLayout()
		Me.TAB_Status.ResumeLayout(False)
		Me._FRM_TabFolder_3.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class

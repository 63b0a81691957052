Partial Class GasAccumulator_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GasAccumulator_Form))
        Me.TT_CalculateGeometryOptions = New System.Windows.Forms.ToolTip(Me.components)
        Me.OPT_Diameter = New System.Windows.Forms.RadioButton()
        Me.OPT_HeightOrLength = New System.Windows.Forms.RadioButton()
        Me.OPT_Volume = New System.Windows.Forms.RadioButton()
        Me.TXT_TankDiameter = New System.Windows.Forms.TextBox()
        Me.TXT_TankVolume = New System.Windows.Forms.TextBox()
        Me.TXT_TankHeightOrLength = New System.Windows.Forms.TextBox()
        Me.FRM_TankGeometry = New CodeBase.AFTCheckedGroupBox()
        Me.BTN_Help_TankGeometry = New System.Windows.Forms.Button()
        Me.LBL_CapType = New System.Windows.Forms.Label()
        Me.LBL_TankType = New System.Windows.Forms.Label()
        Me.CMB_CapType = New CodeBase.AFTUnitComboBox()
        Me.CMB_TankType = New CodeBase.AFTUnitComboBox()
        Me.BTN_VariableTankDetails = New System.Windows.Forms.Button()
        Me.LBL_CalculateGeometry = New System.Windows.Forms.Label()
        Me.LBL_TankDiameter = New System.Windows.Forms.Label()
        Me.LBL_TankVolume = New System.Windows.Forms.Label()
        Me.CMB_TankDiameterUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_TankVolumeUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_TankHeightOrLength = New System.Windows.Forms.Label()
        Me.CMB_TankHeightOrLengthUnits = New CodeBase.AFTUnitComboBox()
        Me.BTN_Jump = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox()
        Me.TAB_Specs = New CodeBase.AFTTab()
        Me.TAB_GasAccumulator = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel()
        Me.TXT_Polytropic = New System.Windows.Forms.TextBox()
        Me.FRM_MaxMinGasVolume = New CodeBase.AFTCheckedGroupBox()
        Me.CMB_MaxMinGasVolumeUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_MaxGasVolume = New System.Windows.Forms.Label()
        Me.LBL_MinGasVolume = New System.Windows.Forms.Label()
        Me.TXT_MaxGasVolume = New System.Windows.Forms.TextBox()
        Me.TXT_MinGasVolume = New System.Windows.Forms.TextBox()
        Me.FRM_GasInitialPressure = New System.Windows.Forms.GroupBox()
        Me.BTN_Help_GasInitialPressure = New System.Windows.Forms.Button()
        Me.TXT_KnownInitialPressure = New System.Windows.Forms.TextBox()
        Me.CMB_KnownInitialPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.OPT_KnownGasPressure = New System.Windows.Forms.RadioButton()
        Me.OPT_CalculateGasPressure = New System.Windows.Forms.RadioButton()
        Me.LBL_TransientPolytropic = New System.Windows.Forms.Label()
        Me.IMG_Orifice = New System.Windows.Forms.PictureBox()
        Me.FRM_ShortPipe = New CodeBase.AFTCheckedGroupBox()
        Me.BTN_Help_ShortConnectorPipe = New System.Windows.Forms.Button()
        Me.CHK_SpecifyPipeElevChange = New System.Windows.Forms.CheckBox()
        Me.TXT_ElevChange = New System.Windows.Forms.TextBox()
        Me.CMB_ElevChangeUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_PipeDiameterUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_Length = New System.Windows.Forms.TextBox()
        Me.TXT_PipeDiameter = New System.Windows.Forms.TextBox()
        Me.CMB_LengthUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_FrictionFactor = New System.Windows.Forms.TextBox()
        Me.LBL_ElevChange = New System.Windows.Forms.Label()
        Me.LBL_Length = New System.Windows.Forms.Label()
        Me.LBL_FrictionFactor = New System.Windows.Forms.Label()
        Me.LBL_PipeDiameter = New System.Windows.Forms.Label()
        Me.FRM_FlowRestrictor = New CodeBase.AFTCheckedGroupBox()
        Me.CMB_FlowAreaUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_FlowArea = New System.Windows.Forms.TextBox()
        Me.TXT_Cd_In = New System.Windows.Forms.TextBox()
        Me.TXT_Cd_Out = New System.Windows.Forms.TextBox()
        Me.LBL_FlowArea = New System.Windows.Forms.Label()
        Me.LBL_Cd_In = New System.Windows.Forms.Label()
        Me.LBL_Cd_Out = New System.Windows.Forms.Label()
        Me.LBL_JctElevation = New System.Windows.Forms.Label()
        Me.IMG_DetailView = New System.Windows.Forms.PictureBox()
        Me.CMB_ElevationUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_Elevation = New System.Windows.Forms.TextBox()
        Me.FRM_Volume = New System.Windows.Forms.GroupBox()
        Me.OPT_CalcFromPrecharge = New System.Windows.Forms.RadioButton()
        Me.FRM_CalcFromPrecharge = New System.Windows.Forms.GroupBox()
        Me.BTN_Help_Precharge = New System.Windows.Forms.Button()
        Me.FRM_LiquidTemperature = New System.Windows.Forms.GroupBox()
        Me.OPT_LiquidTemperatureType_SystemProperties = New System.Windows.Forms.RadioButton()
        Me.OPT_LiquidTemperatureType_UserSpecified = New System.Windows.Forms.RadioButton()
        Me.CMB_LiquidTemperatureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_LiquidTemperature = New System.Windows.Forms.TextBox()
        Me.TXT_RefGasVolume = New System.Windows.Forms.TextBox()
        Me.CMB_RefGasVolumeUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_RefGasVolume = New System.Windows.Forms.Label()
        Me.TXT_RefGasTemperature = New System.Windows.Forms.TextBox()
        Me.CMB_RefGasTemperatureUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_RefGasTemperature = New System.Windows.Forms.Label()
        Me.TXT_RefGasPressure = New System.Windows.Forms.TextBox()
        Me.CMB_RefGasPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_RefGasPressure = New System.Windows.Forms.Label()
        Me.OPT_NonIsothermal = New System.Windows.Forms.RadioButton()
        Me.OPT_RefIsothermal = New System.Windows.Forms.RadioButton()
        Me.OPT_GasVolume_ActualInitial = New System.Windows.Forms.RadioButton()
        Me.TXT_InitialGasVolume = New System.Windows.Forms.TextBox()
        Me.CMB_InitialGasVolumeUnits = New CodeBase.AFTUnitComboBox()
        Me.IMG_TankSimple = New System.Windows.Forms.PictureBox()
        Me.IMG_TankHorizontal = New System.Windows.Forms.PictureBox()
        Me.IMG_VariableTankAreaDiagram = New System.Windows.Forms.PictureBox()
        Me.TAB_Pipes = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel()
        Me.FRM_VariableGeometry = New System.Windows.Forms.GroupBox()
        Me.BTN_EditAreaGrid = New CodeBase.AFTButtonSplit()
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBL_VariableGeometryHeightUnits = New System.Windows.Forms.Label()
        Me.CMB_VariableGeometryHeightUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_VariableGeometryVolumeUnits = New System.Windows.Forms.Label()
        Me.CMB_VariableGeometryVolumeUnits = New CodeBase.AFTUnitComboBox()
        Me.GRD_VariableGeometry = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.TAB_Optional = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel()
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel()
        Me.CHK_ReliefValve = New System.Windows.Forms.CheckBox()
        Me.FRM_ReliefValve = New System.Windows.Forms.GroupBox()
        Me.LBL_ReliefPressure = New System.Windows.Forms.Label()
        Me.TXT_ReliefPressure = New System.Windows.Forms.TextBox()
        Me.CMB_ReliefPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox()
        Me.OPT_SpecialCondition_Ignore = New System.Windows.Forms.RadioButton()
        Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton()
        Me.FRM_Icon = New System.Windows.Forms.GroupBox()
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button()
        Me.CMB_IconSize = New CodeBase.AFTComboBox()
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox()
        Me.IMG_Icon = New System.Windows.Forms.PictureBox()
        Me.LBL_IconSize = New System.Windows.Forms.Label()
        Me.FRM_Display = New System.Windows.Forms.GroupBox()
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox()
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox()
        Me.FRM_InitialHead = New System.Windows.Forms.GroupBox()
        Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton()
        Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton()
        Me.CMB_InitialPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_InitialPressure = New System.Windows.Forms.TextBox()
        Me.TAB_DesignAlerts = New CodeBase.AFTTabPage()
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BTN_DAInvert = New System.Windows.Forms.Button()
        Me.BTN_DAAll = New System.Windows.Forms.Button()
        Me.BTN_DANone = New System.Windows.Forms.Button()
        Me.BTN_DAManager = New System.Windows.Forms.Button()
        Me.LST_DesignAlerts = New CodeBase.AFTCheckedListBox()
        Me.TAB_Notes = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel()
        Me.BTN_ClearText = New System.Windows.Forms.Button()
        Me.TXT_Notes = New System.Windows.Forms.TextBox()
        Me.TAB_Status = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel()
        Me.LST_Undefined = New CodeBase.AFTListBox()
        Me.LBL_Undefined = New System.Windows.Forms.Label()
        Me.LBL_ReadOnly = New System.Windows.Forms.Label()
        Me.LBL_JctNumber = New System.Windows.Forms.Label()
        Me.LBL_SameAs = New System.Windows.Forms.Label()
        Me.LBL_Name = New System.Windows.Forms.Label()
        Me.LBL_CustomList = New System.Windows.Forms.Label()
        Me.LBL_NeededPipes = New System.Windows.Forms.Label()
        Me.CMB_SameAs = New CodeBase.AFTComboBox()
        Me.CMB_Name = New CodeBase.AFTComboBox()
        Me.CMB_CustomList = New CodeBase.AFTComboBox()
        Me.TT_TankGeometryFrame = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_TankGeometry.SuspendLayout()
        CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Specs.SuspendLayout()
        Me.TAB_GasAccumulator.SuspendLayout()
        Me._FRM_TabFolder_0.SuspendLayout()
        Me.FRM_MaxMinGasVolume.SuspendLayout()
        Me.FRM_GasInitialPressure.SuspendLayout()
        CType(Me.IMG_Orifice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_ShortPipe.SuspendLayout()
        Me.FRM_FlowRestrictor.SuspendLayout()
        CType(Me.IMG_DetailView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_Volume.SuspendLayout()
        Me.FRM_CalcFromPrecharge.SuspendLayout()
        Me.FRM_LiquidTemperature.SuspendLayout()
        CType(Me.IMG_TankSimple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMG_TankHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMG_VariableTankAreaDiagram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Pipes.SuspendLayout()
        Me._FRM_TabFolder_1.SuspendLayout()
        Me.FRM_VariableGeometry.SuspendLayout()
        Me.mEditGrid.SuspendLayout()
        CType(Me.GRD_VariableGeometry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRD_PipeData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TAB_Optional.SuspendLayout()
        Me._FRM_TabFolder_2.SuspendLayout()
        Me.FRM_ReliefValve.SuspendLayout()
        Me.FRM_SpecialCondition.SuspendLayout()
        Me.FRM_Icon.SuspendLayout()
        CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_Display.SuspendLayout()
        Me.FRM_InitialHead.SuspendLayout()
        Me.TAB_DesignAlerts.SuspendLayout()
        Me._FRM_DesignAlerts.SuspendLayout()
        Me.TAB_Notes.SuspendLayout()
        Me._FRM_TabFolder_3.SuspendLayout()
        Me.TAB_Status.SuspendLayout()
        Me._FRM_TabFolder_4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TT_CalculateGeometryOptions
        '
        Me.TT_CalculateGeometryOptions.AutoPopDelay = 5000
        Me.TT_CalculateGeometryOptions.InitialDelay = 100
        Me.TT_CalculateGeometryOptions.ReshowDelay = 100
        '
        'OPT_Diameter
        '
        Me.OPT_Diameter.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Diameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Diameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Diameter.Location = New System.Drawing.Point(136, 125)
        Me.OPT_Diameter.Name = "OPT_Diameter"
        Me.OPT_Diameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Diameter.Size = New System.Drawing.Size(69, 19)
        Me.OPT_Diameter.TabIndex = 218
        Me.OPT_Diameter.Tag = "1"
        Me.OPT_Diameter.Text = "Diameter"
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.OPT_Diameter, "Calculate diameter from volume and height")
        Me.OPT_Diameter.UseVisualStyleBackColor = False
        '
        'OPT_HeightOrLength
        '
        Me.OPT_HeightOrLength.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_HeightOrLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_HeightOrLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_HeightOrLength.Location = New System.Drawing.Point(77, 125)
        Me.OPT_HeightOrLength.Name = "OPT_HeightOrLength"
        Me.OPT_HeightOrLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_HeightOrLength.Size = New System.Drawing.Size(59, 19)
        Me.OPT_HeightOrLength.TabIndex = 217
        Me.OPT_HeightOrLength.Tag = "0"
        Me.OPT_HeightOrLength.Text = "Height"
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.OPT_HeightOrLength, "Calculate height from volume and diameter")
        Me.OPT_HeightOrLength.UseVisualStyleBackColor = False
        '
        'OPT_Volume
        '
        Me.OPT_Volume.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Volume.Checked = True
        Me.OPT_Volume.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Volume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Volume.Location = New System.Drawing.Point(14, 125)
        Me.OPT_Volume.Name = "OPT_Volume"
        Me.OPT_Volume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Volume.Size = New System.Drawing.Size(62, 19)
        Me.OPT_Volume.TabIndex = 216
        Me.OPT_Volume.TabStop = True
        Me.OPT_Volume.Tag = "0"
        Me.OPT_Volume.Text = "Volume"
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.OPT_Volume, "Calculate volume from height and diameter")
        Me.OPT_Volume.UseVisualStyleBackColor = False
        '
        'TXT_TankDiameter
        '
        Me.TXT_TankDiameter.AcceptsReturn = True
        Me.TXT_TankDiameter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TankDiameter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_TankDiameter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_TankDiameter.Location = New System.Drawing.Point(62, 201)
        Me.TXT_TankDiameter.MaxLength = 0
        Me.TXT_TankDiameter.Name = "TXT_TankDiameter"
        Me.TXT_TankDiameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_TankDiameter.Size = New System.Drawing.Size(55, 20)
        Me.TXT_TankDiameter.TabIndex = 212
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.TXT_TankDiameter, "Internal diameter of tank's cylindrical region")
        '
        'TXT_TankVolume
        '
        Me.TXT_TankVolume.AcceptsReturn = True
        Me.TXT_TankVolume.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TankVolume.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_TankVolume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_TankVolume.Location = New System.Drawing.Point(62, 149)
        Me.TXT_TankVolume.MaxLength = 0
        Me.TXT_TankVolume.Name = "TXT_TankVolume"
        Me.TXT_TankVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_TankVolume.Size = New System.Drawing.Size(55, 20)
        Me.TXT_TankVolume.TabIndex = 210
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.TXT_TankVolume, "Internal volume of tank")
        '
        'TXT_TankHeightOrLength
        '
        Me.TXT_TankHeightOrLength.AcceptsReturn = True
        Me.TXT_TankHeightOrLength.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TankHeightOrLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_TankHeightOrLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_TankHeightOrLength.Location = New System.Drawing.Point(62, 175)
        Me.TXT_TankHeightOrLength.MaxLength = 0
        Me.TXT_TankHeightOrLength.Name = "TXT_TankHeightOrLength"
        Me.TXT_TankHeightOrLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_TankHeightOrLength.Size = New System.Drawing.Size(55, 20)
        Me.TXT_TankHeightOrLength.TabIndex = 207
        Me.TT_CalculateGeometryOptions.SetToolTip(Me.TXT_TankHeightOrLength, "Total internal height from end to end of tank")
        '
        'FRM_TankGeometry
        '
        Me.FRM_TankGeometry.AFTLineColor = System.Drawing.Color.LightGray
        Me.FRM_TankGeometry.AFTText = "Tank Geometry"
        Me.FRM_TankGeometry.Controls.Add(Me.BTN_Help_TankGeometry)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_CapType)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_TankType)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_CapType)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_TankType)
        Me.FRM_TankGeometry.Controls.Add(Me.BTN_VariableTankDetails)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_CalculateGeometry)
        Me.FRM_TankGeometry.Controls.Add(Me.OPT_Diameter)
        Me.FRM_TankGeometry.Controls.Add(Me.OPT_HeightOrLength)
        Me.FRM_TankGeometry.Controls.Add(Me.OPT_Volume)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_TankDiameter)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_TankVolume)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_TankDiameterUnits)
        Me.FRM_TankGeometry.Controls.Add(Me.TXT_TankDiameter)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_TankVolumeUnits)
        Me.FRM_TankGeometry.Controls.Add(Me.TXT_TankVolume)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_TankHeightOrLength)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_TankHeightOrLengthUnits)
        Me.FRM_TankGeometry.Controls.Add(Me.TXT_TankHeightOrLength)
        Me.FRM_TankGeometry.Location = New System.Drawing.Point(8, 2)
        Me.FRM_TankGeometry.Name = "FRM_TankGeometry"
        Me.FRM_TankGeometry.Size = New System.Drawing.Size(214, 230)
        Me.FRM_TankGeometry.TabIndex = 174
        '
        'BTN_Help_TankGeometry
        '
        Me.BTN_Help_TankGeometry.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help_TankGeometry.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help_TankGeometry.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Help_TankGeometry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help_TankGeometry.Location = New System.Drawing.Point(190, 17)
        Me.BTN_Help_TankGeometry.Name = "BTN_Help_TankGeometry"
        Me.BTN_Help_TankGeometry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help_TankGeometry.Size = New System.Drawing.Size(20, 20)
        Me.BTN_Help_TankGeometry.TabIndex = 222
        Me.BTN_Help_TankGeometry.Text = "?"
        Me.BTN_Help_TankGeometry.UseVisualStyleBackColor = False
        '
        'LBL_CapType
        '
        Me.LBL_CapType.BackColor = System.Drawing.Color.Transparent
        Me.LBL_CapType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_CapType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_CapType.Location = New System.Drawing.Point(11, 65)
        Me.LBL_CapType.Name = "LBL_CapType"
        Me.LBL_CapType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_CapType.Size = New System.Drawing.Size(63, 13)
        Me.LBL_CapType.TabIndex = 221
        Me.LBL_CapType.Text = "Cap Type:"
        '
        'LBL_TankType
        '
        Me.LBL_TankType.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TankType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TankType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TankType.Location = New System.Drawing.Point(11, 24)
        Me.LBL_TankType.Name = "LBL_TankType"
        Me.LBL_TankType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TankType.Size = New System.Drawing.Size(63, 13)
        Me.LBL_TankType.TabIndex = 206
        Me.LBL_TankType.Text = "Tank Type:"
        '
        'CMB_CapType
        '
        Me.CMB_CapType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_CapType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_CapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_CapType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_CapType.Location = New System.Drawing.Point(14, 81)
        Me.CMB_CapType.Name = "CMB_CapType"
        Me.CMB_CapType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_CapType.Size = New System.Drawing.Size(138, 21)
        Me.CMB_CapType.TabIndex = 205
        '
        'CMB_TankType
        '
        Me.CMB_TankType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TankType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TankType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TankType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TankType.Location = New System.Drawing.Point(14, 40)
        Me.CMB_TankType.Name = "CMB_TankType"
        Me.CMB_TankType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TankType.Size = New System.Drawing.Size(138, 21)
        Me.CMB_TankType.TabIndex = 204
        '
        'BTN_VariableTankDetails
        '
        Me.BTN_VariableTankDetails.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_VariableTankDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_VariableTankDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_VariableTankDetails.Location = New System.Drawing.Point(36, 88)
        Me.BTN_VariableTankDetails.Name = "BTN_VariableTankDetails"
        Me.BTN_VariableTankDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_VariableTankDetails.Size = New System.Drawing.Size(148, 22)
        Me.BTN_VariableTankDetails.TabIndex = 220
        Me.BTN_VariableTankDetails.Text = "Tank Volume Details..."
        Me.BTN_VariableTankDetails.UseVisualStyleBackColor = False
        Me.BTN_VariableTankDetails.Visible = False
        '
        'LBL_CalculateGeometry
        '
        Me.LBL_CalculateGeometry.BackColor = System.Drawing.Color.Transparent
        Me.LBL_CalculateGeometry.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_CalculateGeometry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_CalculateGeometry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_CalculateGeometry.Location = New System.Drawing.Point(13, 109)
        Me.LBL_CalculateGeometry.Name = "LBL_CalculateGeometry"
        Me.LBL_CalculateGeometry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_CalculateGeometry.Size = New System.Drawing.Size(154, 14)
        Me.LBL_CalculateGeometry.TabIndex = 219
        Me.LBL_CalculateGeometry.Text = "Calculate:"
        '
        'LBL_TankDiameter
        '
        Me.LBL_TankDiameter.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TankDiameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TankDiameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TankDiameter.Location = New System.Drawing.Point(8, 204)
        Me.LBL_TankDiameter.Name = "LBL_TankDiameter"
        Me.LBL_TankDiameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TankDiameter.Size = New System.Drawing.Size(52, 20)
        Me.LBL_TankDiameter.TabIndex = 215
        Me.LBL_TankDiameter.Text = "Diameter:"
        '
        'LBL_TankVolume
        '
        Me.LBL_TankVolume.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TankVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TankVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TankVolume.Location = New System.Drawing.Point(7, 152)
        Me.LBL_TankVolume.Name = "LBL_TankVolume"
        Me.LBL_TankVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TankVolume.Size = New System.Drawing.Size(45, 17)
        Me.LBL_TankVolume.TabIndex = 214
        Me.LBL_TankVolume.Text = "Volume:"
        '
        'CMB_TankDiameterUnits
        '
        Me.CMB_TankDiameterUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TankDiameterUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TankDiameterUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TankDiameterUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TankDiameterUnits.Location = New System.Drawing.Point(124, 201)
        Me.CMB_TankDiameterUnits.Name = "CMB_TankDiameterUnits"
        Me.CMB_TankDiameterUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TankDiameterUnits.Size = New System.Drawing.Size(81, 21)
        Me.CMB_TankDiameterUnits.TabIndex = 213
        '
        'CMB_TankVolumeUnits
        '
        Me.CMB_TankVolumeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TankVolumeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TankVolumeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TankVolumeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TankVolumeUnits.Location = New System.Drawing.Point(124, 149)
        Me.CMB_TankVolumeUnits.Name = "CMB_TankVolumeUnits"
        Me.CMB_TankVolumeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TankVolumeUnits.Size = New System.Drawing.Size(81, 21)
        Me.CMB_TankVolumeUnits.TabIndex = 211
        '
        'LBL_TankHeightOrLength
        '
        Me.LBL_TankHeightOrLength.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TankHeightOrLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TankHeightOrLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TankHeightOrLength.Location = New System.Drawing.Point(8, 179)
        Me.LBL_TankHeightOrLength.Name = "LBL_TankHeightOrLength"
        Me.LBL_TankHeightOrLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TankHeightOrLength.Size = New System.Drawing.Size(44, 18)
        Me.LBL_TankHeightOrLength.TabIndex = 209
        Me.LBL_TankHeightOrLength.Text = "Height:"
        '
        'CMB_TankHeightOrLengthUnits
        '
        Me.CMB_TankHeightOrLengthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TankHeightOrLengthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TankHeightOrLengthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TankHeightOrLengthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TankHeightOrLengthUnits.Location = New System.Drawing.Point(124, 175)
        Me.CMB_TankHeightOrLengthUnits.Name = "CMB_TankHeightOrLengthUnits"
        Me.CMB_TankHeightOrLengthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TankHeightOrLengthUnits.Size = New System.Drawing.Size(81, 21)
        Me.CMB_TankHeightOrLengthUnits.TabIndex = 208
        '
        'BTN_Jump
        '
        Me.BTN_Jump.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Jump.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Jump.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Jump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Jump.Image = My.Resources.Resources.renvevia16_object_rotate_right
        Me.BTN_Jump.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Jump.Location = New System.Drawing.Point(825, 61)
        Me.BTN_Jump.Name = "BTN_Jump"
        Me.BTN_Jump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Jump.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Jump.TabIndex = 2
        Me.BTN_Jump.Text = "     &Jump..."
        Me.BTN_Jump.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(825, 5)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(85, 27)
        Me.BTN_OK.TabIndex = 0
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(825, 33)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_Help
        '
        Me.BTN_Help.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(825, 89)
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
        'TAB_Specs
        '
        Me.TAB_Specs.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.TAB_Specs.Controls.Add(Me.TAB_GasAccumulator)
        Me.TAB_Specs.Controls.Add(Me.TAB_Pipes)
        Me.TAB_Specs.Controls.Add(Me.TAB_Optional)
        Me.TAB_Specs.Controls.Add(Me.TAB_DesignAlerts)
        Me.TAB_Specs.Controls.Add(Me.TAB_Notes)
        Me.TAB_Specs.Controls.Add(Me.TAB_Status)
        Me.TAB_Specs.ImageList = Nothing
        Me.TAB_Specs.Location = New System.Drawing.Point(10, 122)
        Me.TAB_Specs.Name = "TAB_Specs"
        Me.TAB_Specs.SelectedIndex = 2
        Me.TAB_Specs.SelectedTab = Me.TAB_Optional
        Me.TAB_Specs.SelectedTabPage = Me.TAB_Status
        Me.TAB_Specs.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.TAB_Specs.ShowTabs = True
        Me.TAB_Specs.Size = New System.Drawing.Size(899, 595)
        Me.TAB_Specs.TabIndex = 15
        Me.TAB_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_GasAccumulator, Me.TAB_Pipes, Me.TAB_Optional, Me.TAB_DesignAlerts, Me.TAB_Notes, Me.TAB_Status})
        Me.TAB_Specs.TabsSpacing = 0
        '
        'TAB_GasAccumulator
        '
        Me.TAB_GasAccumulator.Controls.Add(Me._FRM_TabFolder_0)
        Me.TAB_GasAccumulator.Name = "TAB_GasAccumulator"
        Me.TAB_GasAccumulator.Size = New System.Drawing.Size(897, 570)
        Me.TAB_GasAccumulator.TabVisible = True
        Me.TAB_GasAccumulator.Text = "  Gas Accumu&lator  "
        '
        '_FRM_TabFolder_0
        '
        Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_Polytropic)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_TankGeometry)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_MaxMinGasVolume)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_GasInitialPressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_TransientPolytropic)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_Orifice)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ShortPipe)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_FlowRestrictor)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_JctElevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_DetailView)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_ElevationUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_Elevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_Volume)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_TankSimple)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_TankHorizontal)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_VariableTankAreaDiagram)
        Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_0.Size = New System.Drawing.Size(897, 571)
        Me._FRM_TabFolder_0.TabIndex = 0
        '
        'TXT_Polytropic
        '
        Me.TXT_Polytropic.AcceptsReturn = True
        Me.TXT_Polytropic.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Polytropic.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Polytropic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Polytropic.Location = New System.Drawing.Point(388, 82)
        Me.TXT_Polytropic.MaxLength = 0
        Me.TXT_Polytropic.Name = "TXT_Polytropic"
        Me.TXT_Polytropic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Polytropic.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Polytropic.TabIndex = 173
        '
        'FRM_MaxMinGasVolume
        '
        Me.FRM_MaxMinGasVolume.AFTLineColor = System.Drawing.Color.LightGray
        Me.FRM_MaxMinGasVolume.AFTText = "Max/Min Gas Volume"
        Me.FRM_MaxMinGasVolume.Controls.Add(Me.CMB_MaxMinGasVolumeUnits)
        Me.FRM_MaxMinGasVolume.Controls.Add(Me.LBL_MaxGasVolume)
        Me.FRM_MaxMinGasVolume.Controls.Add(Me.LBL_MinGasVolume)
        Me.FRM_MaxMinGasVolume.Controls.Add(Me.TXT_MaxGasVolume)
        Me.FRM_MaxMinGasVolume.Controls.Add(Me.TXT_MinGasVolume)
        Me.FRM_MaxMinGasVolume.Location = New System.Drawing.Point(231, 99)
        Me.FRM_MaxMinGasVolume.Name = "FRM_MaxMinGasVolume"
        Me.FRM_MaxMinGasVolume.Size = New System.Drawing.Size(261, 74)
        Me.FRM_MaxMinGasVolume.TabIndex = 170
        '
        'CMB_MaxMinGasVolumeUnits
        '
        Me.CMB_MaxMinGasVolumeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_MaxMinGasVolumeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_MaxMinGasVolumeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_MaxMinGasVolumeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_MaxMinGasVolumeUnits.Location = New System.Drawing.Point(152, 31)
        Me.CMB_MaxMinGasVolumeUnits.Name = "CMB_MaxMinGasVolumeUnits"
        Me.CMB_MaxMinGasVolumeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_MaxMinGasVolumeUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_MaxMinGasVolumeUnits.TabIndex = 173
        '
        'LBL_MaxGasVolume
        '
        Me.LBL_MaxGasVolume.BackColor = System.Drawing.Color.Transparent
        Me.LBL_MaxGasVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MaxGasVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MaxGasVolume.Location = New System.Drawing.Point(25, 25)
        Me.LBL_MaxGasVolume.Name = "LBL_MaxGasVolume"
        Me.LBL_MaxGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MaxGasVolume.Size = New System.Drawing.Size(54, 19)
        Me.LBL_MaxGasVolume.TabIndex = 171
        Me.LBL_MaxGasVolume.Text = "Maximum:"
        '
        'LBL_MinGasVolume
        '
        Me.LBL_MinGasVolume.BackColor = System.Drawing.Color.Transparent
        Me.LBL_MinGasVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_MinGasVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MinGasVolume.Location = New System.Drawing.Point(25, 49)
        Me.LBL_MinGasVolume.Name = "LBL_MinGasVolume"
        Me.LBL_MinGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_MinGasVolume.Size = New System.Drawing.Size(52, 19)
        Me.LBL_MinGasVolume.TabIndex = 172
        Me.LBL_MinGasVolume.Text = "Minimum:"
        '
        'TXT_MaxGasVolume
        '
        Me.TXT_MaxGasVolume.AcceptsReturn = True
        Me.TXT_MaxGasVolume.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxGasVolume.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxGasVolume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxGasVolume.Location = New System.Drawing.Point(79, 22)
        Me.TXT_MaxGasVolume.MaxLength = 0
        Me.TXT_MaxGasVolume.Name = "TXT_MaxGasVolume"
        Me.TXT_MaxGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxGasVolume.Size = New System.Drawing.Size(67, 20)
        Me.TXT_MaxGasVolume.TabIndex = 169
        '
        'TXT_MinGasVolume
        '
        Me.TXT_MinGasVolume.AcceptsReturn = True
        Me.TXT_MinGasVolume.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinGasVolume.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MinGasVolume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MinGasVolume.Location = New System.Drawing.Point(79, 46)
        Me.TXT_MinGasVolume.MaxLength = 0
        Me.TXT_MinGasVolume.Name = "TXT_MinGasVolume"
        Me.TXT_MinGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MinGasVolume.Size = New System.Drawing.Size(67, 20)
        Me.TXT_MinGasVolume.TabIndex = 170
        '
        'FRM_GasInitialPressure
        '
        Me.FRM_GasInitialPressure.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_GasInitialPressure.Controls.Add(Me.BTN_Help_GasInitialPressure)
        Me.FRM_GasInitialPressure.Controls.Add(Me.TXT_KnownInitialPressure)
        Me.FRM_GasInitialPressure.Controls.Add(Me.CMB_KnownInitialPressureUnits)
        Me.FRM_GasInitialPressure.Controls.Add(Me.OPT_KnownGasPressure)
        Me.FRM_GasInitialPressure.Controls.Add(Me.OPT_CalculateGasPressure)
        Me.FRM_GasInitialPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_GasInitialPressure.Location = New System.Drawing.Point(231, 7)
        Me.FRM_GasInitialPressure.Name = "FRM_GasInitialPressure"
        Me.FRM_GasInitialPressure.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_GasInitialPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_GasInitialPressure.Size = New System.Drawing.Size(261, 71)
        Me.FRM_GasInitialPressure.TabIndex = 32
        Me.FRM_GasInitialPressure.TabStop = False
        Me.FRM_GasInitialPressure.Text = "Initial Gas Pressure"
        '
        'BTN_Help_GasInitialPressure
        '
        Me.BTN_Help_GasInitialPressure.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help_GasInitialPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help_GasInitialPressure.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Help_GasInitialPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help_GasInitialPressure.Location = New System.Drawing.Point(234, 11)
        Me.BTN_Help_GasInitialPressure.Name = "BTN_Help_GasInitialPressure"
        Me.BTN_Help_GasInitialPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help_GasInitialPressure.Size = New System.Drawing.Size(20, 20)
        Me.BTN_Help_GasInitialPressure.TabIndex = 44
        Me.BTN_Help_GasInitialPressure.Text = "?"
        Me.BTN_Help_GasInitialPressure.UseVisualStyleBackColor = False
        '
        'TXT_KnownInitialPressure
        '
        Me.TXT_KnownInitialPressure.AcceptsReturn = True
        Me.TXT_KnownInitialPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_KnownInitialPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_KnownInitialPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_KnownInitialPressure.Location = New System.Drawing.Point(79, 41)
        Me.TXT_KnownInitialPressure.MaxLength = 0
        Me.TXT_KnownInitialPressure.Name = "TXT_KnownInitialPressure"
        Me.TXT_KnownInitialPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_KnownInitialPressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_KnownInitialPressure.TabIndex = 20
        '
        'CMB_KnownInitialPressureUnits
        '
        Me.CMB_KnownInitialPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_KnownInitialPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_KnownInitialPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_KnownInitialPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_KnownInitialPressureUnits.Location = New System.Drawing.Point(152, 41)
        Me.CMB_KnownInitialPressureUnits.Name = "CMB_KnownInitialPressureUnits"
        Me.CMB_KnownInitialPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_KnownInitialPressureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_KnownInitialPressureUnits.TabIndex = 21
        '
        'OPT_KnownGasPressure
        '
        Me.OPT_KnownGasPressure.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_KnownGasPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_KnownGasPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_KnownGasPressure.Location = New System.Drawing.Point(15, 42)
        Me.OPT_KnownGasPressure.Name = "OPT_KnownGasPressure"
        Me.OPT_KnownGasPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_KnownGasPressure.Size = New System.Drawing.Size(64, 19)
        Me.OPT_KnownGasPressure.TabIndex = 0
        Me.OPT_KnownGasPressure.Tag = "0"
        Me.OPT_KnownGasPressure.Text = "Known:"
        Me.OPT_KnownGasPressure.UseVisualStyleBackColor = False
        '
        'OPT_CalculateGasPressure
        '
        Me.OPT_CalculateGasPressure.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_CalculateGasPressure.Checked = True
        Me.OPT_CalculateGasPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_CalculateGasPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_CalculateGasPressure.Location = New System.Drawing.Point(15, 19)
        Me.OPT_CalculateGasPressure.Name = "OPT_CalculateGasPressure"
        Me.OPT_CalculateGasPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_CalculateGasPressure.Size = New System.Drawing.Size(161, 19)
        Me.OPT_CalculateGasPressure.TabIndex = 19
        Me.OPT_CalculateGasPressure.TabStop = True
        Me.OPT_CalculateGasPressure.Tag = "0"
        Me.OPT_CalculateGasPressure.Text = "Calculate From Steady State"
        Me.OPT_CalculateGasPressure.UseVisualStyleBackColor = False
        '
        'LBL_TransientPolytropic
        '
        Me.LBL_TransientPolytropic.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TransientPolytropic.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TransientPolytropic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TransientPolytropic.Location = New System.Drawing.Point(228, 84)
        Me.LBL_TransientPolytropic.Name = "LBL_TransientPolytropic"
        Me.LBL_TransientPolytropic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TransientPolytropic.Size = New System.Drawing.Size(160, 19)
        Me.LBL_TransientPolytropic.TabIndex = 172
        Me.LBL_TransientPolytropic.Text = "Polytropic Constant in Transient:"
        '
        'IMG_Orifice
        '
        Me.IMG_Orifice.Image = My.Resources.Resources.SurgeTank_Orifice
        Me.IMG_Orifice.Location = New System.Drawing.Point(521, 357)
        Me.IMG_Orifice.Name = "IMG_Orifice"
        Me.IMG_Orifice.Size = New System.Drawing.Size(80, 15)
        Me.IMG_Orifice.TabIndex = 171
        Me.IMG_Orifice.TabStop = False
        Me.IMG_Orifice.Visible = False
        '
        'FRM_ShortPipe
        '
        Me.FRM_ShortPipe.AFTLineColor = System.Drawing.Color.LightGray
        Me.FRM_ShortPipe.AFTText = "Short Connector Pipe"
        Me.FRM_ShortPipe.Controls.Add(Me.BTN_Help_ShortConnectorPipe)
        Me.FRM_ShortPipe.Controls.Add(Me.CHK_SpecifyPipeElevChange)
        Me.FRM_ShortPipe.Controls.Add(Me.TXT_ElevChange)
        Me.FRM_ShortPipe.Controls.Add(Me.CMB_ElevChangeUnits)
        Me.FRM_ShortPipe.Controls.Add(Me.CMB_PipeDiameterUnits)
        Me.FRM_ShortPipe.Controls.Add(Me.TXT_Length)
        Me.FRM_ShortPipe.Controls.Add(Me.TXT_PipeDiameter)
        Me.FRM_ShortPipe.Controls.Add(Me.CMB_LengthUnits)
        Me.FRM_ShortPipe.Controls.Add(Me.TXT_FrictionFactor)
        Me.FRM_ShortPipe.Controls.Add(Me.LBL_ElevChange)
        Me.FRM_ShortPipe.Controls.Add(Me.LBL_Length)
        Me.FRM_ShortPipe.Controls.Add(Me.LBL_FrictionFactor)
        Me.FRM_ShortPipe.Controls.Add(Me.LBL_PipeDiameter)
        Me.FRM_ShortPipe.Location = New System.Drawing.Point(689, 372)
        Me.FRM_ShortPipe.Name = "FRM_ShortPipe"
        Me.FRM_ShortPipe.Size = New System.Drawing.Size(196, 189)
        Me.FRM_ShortPipe.TabIndex = 170
        '
        'BTN_Help_ShortConnectorPipe
        '
        Me.BTN_Help_ShortConnectorPipe.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help_ShortConnectorPipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help_ShortConnectorPipe.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Help_ShortConnectorPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help_ShortConnectorPipe.Location = New System.Drawing.Point(170, 21)
        Me.BTN_Help_ShortConnectorPipe.Name = "BTN_Help_ShortConnectorPipe"
        Me.BTN_Help_ShortConnectorPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help_ShortConnectorPipe.Size = New System.Drawing.Size(20, 20)
        Me.BTN_Help_ShortConnectorPipe.TabIndex = 223
        Me.BTN_Help_ShortConnectorPipe.Text = "?"
        Me.BTN_Help_ShortConnectorPipe.UseVisualStyleBackColor = False
        '
        'CHK_SpecifyPipeElevChange
        '
        Me.CHK_SpecifyPipeElevChange.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SpecifyPipeElevChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SpecifyPipeElevChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SpecifyPipeElevChange.Location = New System.Drawing.Point(15, 125)
        Me.CHK_SpecifyPipeElevChange.Name = "CHK_SpecifyPipeElevChange"
        Me.CHK_SpecifyPipeElevChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SpecifyPipeElevChange.Size = New System.Drawing.Size(163, 17)
        Me.CHK_SpecifyPipeElevChange.TabIndex = 26
        Me.CHK_SpecifyPipeElevChange.Text = "Specify Elevation Change"
        Me.CHK_SpecifyPipeElevChange.UseVisualStyleBackColor = False
        '
        'TXT_ElevChange
        '
        Me.TXT_ElevChange.AcceptsReturn = True
        Me.TXT_ElevChange.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ElevChange.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ElevChange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ElevChange.Location = New System.Drawing.Point(15, 161)
        Me.TXT_ElevChange.MaxLength = 0
        Me.TXT_ElevChange.Name = "TXT_ElevChange"
        Me.TXT_ElevChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ElevChange.Size = New System.Drawing.Size(62, 20)
        Me.TXT_ElevChange.TabIndex = 22
        Me.TXT_ElevChange.Visible = False
        '
        'CMB_ElevChangeUnits
        '
        Me.CMB_ElevChangeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ElevChangeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ElevChangeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ElevChangeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ElevChangeUnits.Location = New System.Drawing.Point(83, 161)
        Me.CMB_ElevChangeUnits.Name = "CMB_ElevChangeUnits"
        Me.CMB_ElevChangeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ElevChangeUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ElevChangeUnits.TabIndex = 23
        Me.CMB_ElevChangeUnits.Visible = False
        '
        'CMB_PipeDiameterUnits
        '
        Me.CMB_PipeDiameterUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PipeDiameterUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PipeDiameterUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PipeDiameterUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PipeDiameterUnits.Location = New System.Drawing.Point(83, 58)
        Me.CMB_PipeDiameterUnits.Name = "CMB_PipeDiameterUnits"
        Me.CMB_PipeDiameterUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PipeDiameterUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_PipeDiameterUnits.TabIndex = 17
        '
        'TXT_Length
        '
        Me.TXT_Length.AcceptsReturn = True
        Me.TXT_Length.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Length.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Length.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Length.Location = New System.Drawing.Point(15, 98)
        Me.TXT_Length.MaxLength = 0
        Me.TXT_Length.Name = "TXT_Length"
        Me.TXT_Length.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Length.Size = New System.Drawing.Size(62, 20)
        Me.TXT_Length.TabIndex = 19
        '
        'TXT_PipeDiameter
        '
        Me.TXT_PipeDiameter.AcceptsReturn = True
        Me.TXT_PipeDiameter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PipeDiameter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PipeDiameter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PipeDiameter.Location = New System.Drawing.Point(15, 58)
        Me.TXT_PipeDiameter.MaxLength = 0
        Me.TXT_PipeDiameter.Name = "TXT_PipeDiameter"
        Me.TXT_PipeDiameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PipeDiameter.Size = New System.Drawing.Size(62, 20)
        Me.TXT_PipeDiameter.TabIndex = 16
        '
        'CMB_LengthUnits
        '
        Me.CMB_LengthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_LengthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_LengthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_LengthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_LengthUnits.Location = New System.Drawing.Point(83, 98)
        Me.CMB_LengthUnits.Name = "CMB_LengthUnits"
        Me.CMB_LengthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_LengthUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_LengthUnits.TabIndex = 20
        '
        'TXT_FrictionFactor
        '
        Me.TXT_FrictionFactor.AcceptsReturn = True
        Me.TXT_FrictionFactor.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FrictionFactor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_FrictionFactor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_FrictionFactor.Location = New System.Drawing.Point(95, 21)
        Me.TXT_FrictionFactor.MaxLength = 0
        Me.TXT_FrictionFactor.Name = "TXT_FrictionFactor"
        Me.TXT_FrictionFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_FrictionFactor.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FrictionFactor.TabIndex = 25
        '
        'LBL_ElevChange
        '
        Me.LBL_ElevChange.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ElevChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ElevChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ElevChange.Location = New System.Drawing.Point(12, 145)
        Me.LBL_ElevChange.Name = "LBL_ElevChange"
        Me.LBL_ElevChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ElevChange.Size = New System.Drawing.Size(107, 13)
        Me.LBL_ElevChange.TabIndex = 21
        Me.LBL_ElevChange.Text = "Elevation Cha&nge:"
        Me.LBL_ElevChange.Visible = False
        '
        'LBL_Length
        '
        Me.LBL_Length.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Length.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Length.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Length.Location = New System.Drawing.Point(12, 82)
        Me.LBL_Length.Name = "LBL_Length"
        Me.LBL_Length.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Length.Size = New System.Drawing.Size(107, 13)
        Me.LBL_Length.TabIndex = 18
        Me.LBL_Length.Text = "Pipe Length:"
        '
        'LBL_FrictionFactor
        '
        Me.LBL_FrictionFactor.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_FrictionFactor.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FrictionFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FrictionFactor.Location = New System.Drawing.Point(12, 23)
        Me.LBL_FrictionFactor.Name = "LBL_FrictionFactor"
        Me.LBL_FrictionFactor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FrictionFactor.Size = New System.Drawing.Size(107, 19)
        Me.LBL_FrictionFactor.TabIndex = 24
        Me.LBL_FrictionFactor.Text = "&Friction Factor:"
        '
        'LBL_PipeDiameter
        '
        Me.LBL_PipeDiameter.BackColor = System.Drawing.Color.Transparent
        Me.LBL_PipeDiameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PipeDiameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PipeDiameter.Location = New System.Drawing.Point(12, 42)
        Me.LBL_PipeDiameter.Name = "LBL_PipeDiameter"
        Me.LBL_PipeDiameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PipeDiameter.Size = New System.Drawing.Size(60, 13)
        Me.LBL_PipeDiameter.TabIndex = 15
        Me.LBL_PipeDiameter.Text = "Diameter:"
        '
        'FRM_FlowRestrictor
        '
        Me.FRM_FlowRestrictor.AFTLineColor = System.Drawing.Color.LightGray
        Me.FRM_FlowRestrictor.AFTText = "Flow Restrictor"
        Me.FRM_FlowRestrictor.Controls.Add(Me.CMB_FlowAreaUnits)
        Me.FRM_FlowRestrictor.Controls.Add(Me.TXT_FlowArea)
        Me.FRM_FlowRestrictor.Controls.Add(Me.TXT_Cd_In)
        Me.FRM_FlowRestrictor.Controls.Add(Me.TXT_Cd_Out)
        Me.FRM_FlowRestrictor.Controls.Add(Me.LBL_FlowArea)
        Me.FRM_FlowRestrictor.Controls.Add(Me.LBL_Cd_In)
        Me.FRM_FlowRestrictor.Controls.Add(Me.LBL_Cd_Out)
        Me.FRM_FlowRestrictor.Location = New System.Drawing.Point(689, 252)
        Me.FRM_FlowRestrictor.Name = "FRM_FlowRestrictor"
        Me.FRM_FlowRestrictor.Size = New System.Drawing.Size(196, 118)
        Me.FRM_FlowRestrictor.TabIndex = 169
        '
        'CMB_FlowAreaUnits
        '
        Me.CMB_FlowAreaUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_FlowAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_FlowAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_FlowAreaUnits.Enabled = False
        Me.CMB_FlowAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_FlowAreaUnits.Location = New System.Drawing.Point(89, 89)
        Me.CMB_FlowAreaUnits.Name = "CMB_FlowAreaUnits"
        Me.CMB_FlowAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_FlowAreaUnits.Size = New System.Drawing.Size(96, 21)
        Me.CMB_FlowAreaUnits.TabIndex = 13
        '
        'TXT_FlowArea
        '
        Me.TXT_FlowArea.AcceptsReturn = True
        Me.TXT_FlowArea.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FlowArea.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_FlowArea.Enabled = False
        Me.TXT_FlowArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_FlowArea.Location = New System.Drawing.Point(17, 89)
        Me.TXT_FlowArea.MaxLength = 0
        Me.TXT_FlowArea.Name = "TXT_FlowArea"
        Me.TXT_FlowArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_FlowArea.Size = New System.Drawing.Size(67, 20)
        Me.TXT_FlowArea.TabIndex = 12
        '
        'TXT_Cd_In
        '
        Me.TXT_Cd_In.AcceptsReturn = True
        Me.TXT_Cd_In.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Cd_In.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Cd_In.Enabled = False
        Me.TXT_Cd_In.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Cd_In.Location = New System.Drawing.Point(79, 23)
        Me.TXT_Cd_In.MaxLength = 0
        Me.TXT_Cd_In.Name = "TXT_Cd_In"
        Me.TXT_Cd_In.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Cd_In.Size = New System.Drawing.Size(53, 20)
        Me.TXT_Cd_In.TabIndex = 8
        '
        'TXT_Cd_Out
        '
        Me.TXT_Cd_Out.AcceptsReturn = True
        Me.TXT_Cd_Out.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Cd_Out.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Cd_Out.Enabled = False
        Me.TXT_Cd_Out.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Cd_Out.Location = New System.Drawing.Point(79, 47)
        Me.TXT_Cd_Out.MaxLength = 0
        Me.TXT_Cd_Out.Name = "TXT_Cd_Out"
        Me.TXT_Cd_Out.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Cd_Out.Size = New System.Drawing.Size(53, 20)
        Me.TXT_Cd_Out.TabIndex = 10
        '
        'LBL_FlowArea
        '
        Me.LBL_FlowArea.BackColor = System.Drawing.Color.Transparent
        Me.LBL_FlowArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_FlowArea.Enabled = False
        Me.LBL_FlowArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FlowArea.Location = New System.Drawing.Point(15, 73)
        Me.LBL_FlowArea.Name = "LBL_FlowArea"
        Me.LBL_FlowArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_FlowArea.Size = New System.Drawing.Size(142, 13)
        Me.LBL_FlowArea.TabIndex = 11
        Me.LBL_FlowArea.Text = "Restrictor Flow Area:"
        '
        'LBL_Cd_In
        '
        Me.LBL_Cd_In.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Cd_In.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Cd_In.Enabled = False
        Me.LBL_Cd_In.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Cd_In.Location = New System.Drawing.Point(15, 27)
        Me.LBL_Cd_In.Name = "LBL_Cd_In"
        Me.LBL_Cd_In.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Cd_In.Size = New System.Drawing.Size(63, 19)
        Me.LBL_Cd_In.TabIndex = 7
        Me.LBL_Cd_In.Text = "Cd &Inflow:"
        '
        'LBL_Cd_Out
        '
        Me.LBL_Cd_Out.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Cd_Out.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Cd_Out.Enabled = False
        Me.LBL_Cd_Out.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Cd_Out.Location = New System.Drawing.Point(15, 49)
        Me.LBL_Cd_Out.Name = "LBL_Cd_Out"
        Me.LBL_Cd_Out.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Cd_Out.Size = New System.Drawing.Size(78, 19)
        Me.LBL_Cd_Out.TabIndex = 9
        Me.LBL_Cd_Out.Text = "Cd O&utflow:"
        '
        'LBL_JctElevation
        '
        Me.LBL_JctElevation.BackColor = System.Drawing.Color.Transparent
        Me.LBL_JctElevation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_JctElevation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_JctElevation.Location = New System.Drawing.Point(3, 527)
        Me.LBL_JctElevation.Name = "LBL_JctElevation"
        Me.LBL_JctElevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_JctElevation.Size = New System.Drawing.Size(97, 14)
        Me.LBL_JctElevation.TabIndex = 163
        Me.LBL_JctElevation.Text = "Junction Elevation:"
        '
        'IMG_DetailView
        '
        Me.IMG_DetailView.Image = My.Resources.Resources.SurgeTank_DetailView_WithConnectorPipe
        Me.IMG_DetailView.Location = New System.Drawing.Point(475, 287)
        Me.IMG_DetailView.Name = "IMG_DetailView"
        Me.IMG_DetailView.Size = New System.Drawing.Size(216, 268)
        Me.IMG_DetailView.TabIndex = 162
        Me.IMG_DetailView.TabStop = False
        '
        'CMB_ElevationUnits
        '
        Me.CMB_ElevationUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ElevationUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ElevationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ElevationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ElevationUnits.Location = New System.Drawing.Point(170, 525)
        Me.CMB_ElevationUnits.Name = "CMB_ElevationUnits"
        Me.CMB_ElevationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ElevationUnits.Size = New System.Drawing.Size(72, 21)
        Me.CMB_ElevationUnits.TabIndex = 9
        '
        'TXT_Elevation
        '
        Me.TXT_Elevation.AcceptsReturn = True
        Me.TXT_Elevation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Elevation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Elevation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Elevation.Location = New System.Drawing.Point(101, 525)
        Me.TXT_Elevation.MaxLength = 0
        Me.TXT_Elevation.Name = "TXT_Elevation"
        Me.TXT_Elevation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Elevation.Size = New System.Drawing.Size(63, 20)
        Me.TXT_Elevation.TabIndex = 8
        '
        'FRM_Volume
        '
        Me.FRM_Volume.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Volume.Controls.Add(Me.OPT_CalcFromPrecharge)
        Me.FRM_Volume.Controls.Add(Me.FRM_CalcFromPrecharge)
        Me.FRM_Volume.Controls.Add(Me.OPT_GasVolume_ActualInitial)
        Me.FRM_Volume.Controls.Add(Me.TXT_InitialGasVolume)
        Me.FRM_Volume.Controls.Add(Me.CMB_InitialGasVolumeUnits)
        Me.FRM_Volume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Volume.Location = New System.Drawing.Point(498, 7)
        Me.FRM_Volume.Name = "FRM_Volume"
        Me.FRM_Volume.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Volume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Volume.Size = New System.Drawing.Size(388, 245)
        Me.FRM_Volume.TabIndex = 2
        Me.FRM_Volume.TabStop = False
        Me.FRM_Volume.Text = "Initial Gas Volume"
        '
        'OPT_CalcFromPrecharge
        '
        Me.OPT_CalcFromPrecharge.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_CalcFromPrecharge.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_CalcFromPrecharge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_CalcFromPrecharge.Location = New System.Drawing.Point(15, 43)
        Me.OPT_CalcFromPrecharge.Name = "OPT_CalcFromPrecharge"
        Me.OPT_CalcFromPrecharge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_CalcFromPrecharge.Size = New System.Drawing.Size(204, 19)
        Me.OPT_CalcFromPrecharge.TabIndex = 35
        Me.OPT_CalcFromPrecharge.Tag = "0"
        Me.OPT_CalcFromPrecharge.Text = "Calculate From Precharge Conditions"
        Me.OPT_CalcFromPrecharge.UseVisualStyleBackColor = False
        '
        'FRM_CalcFromPrecharge
        '
        Me.FRM_CalcFromPrecharge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FRM_CalcFromPrecharge.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.BTN_Help_Precharge)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.FRM_LiquidTemperature)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.TXT_RefGasVolume)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.CMB_RefGasVolumeUnits)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.LBL_RefGasVolume)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.TXT_RefGasTemperature)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.CMB_RefGasTemperatureUnits)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.LBL_RefGasTemperature)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.TXT_RefGasPressure)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.CMB_RefGasPressureUnits)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.LBL_RefGasPressure)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.OPT_NonIsothermal)
        Me.FRM_CalcFromPrecharge.Controls.Add(Me.OPT_RefIsothermal)
        Me.FRM_CalcFromPrecharge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_CalcFromPrecharge.Location = New System.Drawing.Point(6, 45)
        Me.FRM_CalcFromPrecharge.Name = "FRM_CalcFromPrecharge"
        Me.FRM_CalcFromPrecharge.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_CalcFromPrecharge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_CalcFromPrecharge.Size = New System.Drawing.Size(375, 190)
        Me.FRM_CalcFromPrecharge.TabIndex = 33
        Me.FRM_CalcFromPrecharge.TabStop = False
        '
        'BTN_Help_Precharge
        '
        Me.BTN_Help_Precharge.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help_Precharge.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help_Precharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Help_Precharge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help_Precharge.Location = New System.Drawing.Point(352, 10)
        Me.BTN_Help_Precharge.Name = "BTN_Help_Precharge"
        Me.BTN_Help_Precharge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help_Precharge.Size = New System.Drawing.Size(20, 20)
        Me.BTN_Help_Precharge.TabIndex = 36
        Me.BTN_Help_Precharge.Text = "?"
        Me.BTN_Help_Precharge.UseVisualStyleBackColor = False
        '
        'FRM_LiquidTemperature
        '
        Me.FRM_LiquidTemperature.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_LiquidTemperature.Controls.Add(Me.OPT_LiquidTemperatureType_SystemProperties)
        Me.FRM_LiquidTemperature.Controls.Add(Me.OPT_LiquidTemperatureType_UserSpecified)
        Me.FRM_LiquidTemperature.Controls.Add(Me.CMB_LiquidTemperatureUnits)
        Me.FRM_LiquidTemperature.Controls.Add(Me.TXT_LiquidTemperature)
        Me.FRM_LiquidTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_LiquidTemperature.Location = New System.Drawing.Point(29, 114)
        Me.FRM_LiquidTemperature.Name = "FRM_LiquidTemperature"
        Me.FRM_LiquidTemperature.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_LiquidTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_LiquidTemperature.Size = New System.Drawing.Size(335, 68)
        Me.FRM_LiquidTemperature.TabIndex = 43
        Me.FRM_LiquidTemperature.TabStop = False
        Me.FRM_LiquidTemperature.Text = "Liquid Temperature"
        '
        'OPT_LiquidTemperatureType_SystemProperties
        '
        Me.OPT_LiquidTemperatureType_SystemProperties.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_LiquidTemperatureType_SystemProperties.Checked = True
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
        Me.CMB_LiquidTemperatureUnits.Location = New System.Drawing.Point(222, 39)
        Me.CMB_LiquidTemperatureUnits.Name = "CMB_LiquidTemperatureUnits"
        Me.CMB_LiquidTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_LiquidTemperatureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_LiquidTemperatureUnits.TabIndex = 3
        '
        'TXT_LiquidTemperature
        '
        Me.TXT_LiquidTemperature.AcceptsReturn = True
        Me.TXT_LiquidTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LiquidTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_LiquidTemperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_LiquidTemperature.Location = New System.Drawing.Point(149, 39)
        Me.TXT_LiquidTemperature.MaxLength = 0
        Me.TXT_LiquidTemperature.Name = "TXT_LiquidTemperature"
        Me.TXT_LiquidTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_LiquidTemperature.Size = New System.Drawing.Size(67, 20)
        Me.TXT_LiquidTemperature.TabIndex = 2
        '
        'TXT_RefGasVolume
        '
        Me.TXT_RefGasVolume.AcceptsReturn = True
        Me.TXT_RefGasVolume.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RefGasVolume.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RefGasVolume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RefGasVolume.Location = New System.Drawing.Point(178, 64)
        Me.TXT_RefGasVolume.MaxLength = 0
        Me.TXT_RefGasVolume.Name = "TXT_RefGasVolume"
        Me.TXT_RefGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RefGasVolume.Size = New System.Drawing.Size(67, 20)
        Me.TXT_RefGasVolume.TabIndex = 41
        '
        'CMB_RefGasVolumeUnits
        '
        Me.CMB_RefGasVolumeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_RefGasVolumeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_RefGasVolumeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RefGasVolumeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_RefGasVolumeUnits.Location = New System.Drawing.Point(251, 64)
        Me.CMB_RefGasVolumeUnits.Name = "CMB_RefGasVolumeUnits"
        Me.CMB_RefGasVolumeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_RefGasVolumeUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_RefGasVolumeUnits.TabIndex = 42
        '
        'LBL_RefGasVolume
        '
        Me.LBL_RefGasVolume.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RefGasVolume.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RefGasVolume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RefGasVolume.Location = New System.Drawing.Point(27, 67)
        Me.LBL_RefGasVolume.Name = "LBL_RefGasVolume"
        Me.LBL_RefGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RefGasVolume.Size = New System.Drawing.Size(139, 19)
        Me.LBL_RefGasVolume.TabIndex = 40
        Me.LBL_RefGasVolume.Text = "Precharge Gas Volume:"
        '
        'TXT_RefGasTemperature
        '
        Me.TXT_RefGasTemperature.AcceptsReturn = True
        Me.TXT_RefGasTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RefGasTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RefGasTemperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RefGasTemperature.Location = New System.Drawing.Point(178, 90)
        Me.TXT_RefGasTemperature.MaxLength = 0
        Me.TXT_RefGasTemperature.Name = "TXT_RefGasTemperature"
        Me.TXT_RefGasTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RefGasTemperature.Size = New System.Drawing.Size(67, 20)
        Me.TXT_RefGasTemperature.TabIndex = 38
        '
        'CMB_RefGasTemperatureUnits
        '
        Me.CMB_RefGasTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_RefGasTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_RefGasTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RefGasTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_RefGasTemperatureUnits.Location = New System.Drawing.Point(251, 90)
        Me.CMB_RefGasTemperatureUnits.Name = "CMB_RefGasTemperatureUnits"
        Me.CMB_RefGasTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_RefGasTemperatureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_RefGasTemperatureUnits.TabIndex = 39
        '
        'LBL_RefGasTemperature
        '
        Me.LBL_RefGasTemperature.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RefGasTemperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RefGasTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RefGasTemperature.Location = New System.Drawing.Point(27, 94)
        Me.LBL_RefGasTemperature.Name = "LBL_RefGasTemperature"
        Me.LBL_RefGasTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RefGasTemperature.Size = New System.Drawing.Size(145, 19)
        Me.LBL_RefGasTemperature.TabIndex = 37
        Me.LBL_RefGasTemperature.Text = "Precharge Gas Temperature:"
        '
        'TXT_RefGasPressure
        '
        Me.TXT_RefGasPressure.AcceptsReturn = True
        Me.TXT_RefGasPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RefGasPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_RefGasPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_RefGasPressure.Location = New System.Drawing.Point(178, 38)
        Me.TXT_RefGasPressure.MaxLength = 0
        Me.TXT_RefGasPressure.Name = "TXT_RefGasPressure"
        Me.TXT_RefGasPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_RefGasPressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_RefGasPressure.TabIndex = 35
        '
        'CMB_RefGasPressureUnits
        '
        Me.CMB_RefGasPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_RefGasPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_RefGasPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_RefGasPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_RefGasPressureUnits.Location = New System.Drawing.Point(251, 38)
        Me.CMB_RefGasPressureUnits.Name = "CMB_RefGasPressureUnits"
        Me.CMB_RefGasPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_RefGasPressureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_RefGasPressureUnits.TabIndex = 36
        '
        'LBL_RefGasPressure
        '
        Me.LBL_RefGasPressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RefGasPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RefGasPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RefGasPressure.Location = New System.Drawing.Point(27, 41)
        Me.LBL_RefGasPressure.Name = "LBL_RefGasPressure"
        Me.LBL_RefGasPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RefGasPressure.Size = New System.Drawing.Size(139, 19)
        Me.LBL_RefGasPressure.TabIndex = 34
        Me.LBL_RefGasPressure.Text = "Precharge Gas Pressure:"
        '
        'OPT_NonIsothermal
        '
        Me.OPT_NonIsothermal.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_NonIsothermal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_NonIsothermal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_NonIsothermal.Location = New System.Drawing.Point(107, 18)
        Me.OPT_NonIsothermal.Name = "OPT_NonIsothermal"
        Me.OPT_NonIsothermal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_NonIsothermal.Size = New System.Drawing.Size(106, 19)
        Me.OPT_NonIsothermal.TabIndex = 33
        Me.OPT_NonIsothermal.Tag = "1"
        Me.OPT_NonIsothermal.Text = "Non-Isothermal"
        Me.OPT_NonIsothermal.UseVisualStyleBackColor = False
        '
        'OPT_RefIsothermal
        '
        Me.OPT_RefIsothermal.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_RefIsothermal.Checked = True
        Me.OPT_RefIsothermal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_RefIsothermal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_RefIsothermal.Location = New System.Drawing.Point(28, 18)
        Me.OPT_RefIsothermal.Name = "OPT_RefIsothermal"
        Me.OPT_RefIsothermal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_RefIsothermal.Size = New System.Drawing.Size(76, 19)
        Me.OPT_RefIsothermal.TabIndex = 32
        Me.OPT_RefIsothermal.TabStop = True
        Me.OPT_RefIsothermal.Tag = "0"
        Me.OPT_RefIsothermal.Text = "Isothermal"
        Me.OPT_RefIsothermal.UseVisualStyleBackColor = False
        '
        'OPT_GasVolume_ActualInitial
        '
        Me.OPT_GasVolume_ActualInitial.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_GasVolume_ActualInitial.Checked = True
        Me.OPT_GasVolume_ActualInitial.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_GasVolume_ActualInitial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_GasVolume_ActualInitial.Location = New System.Drawing.Point(15, 19)
        Me.OPT_GasVolume_ActualInitial.Name = "OPT_GasVolume_ActualInitial"
        Me.OPT_GasVolume_ActualInitial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_GasVolume_ActualInitial.Size = New System.Drawing.Size(104, 19)
        Me.OPT_GasVolume_ActualInitial.TabIndex = 0
        Me.OPT_GasVolume_ActualInitial.TabStop = True
        Me.OPT_GasVolume_ActualInitial.Tag = "0"
        Me.OPT_GasVolume_ActualInitial.Text = "Known Volume:"
        Me.OPT_GasVolume_ActualInitial.UseVisualStyleBackColor = False
        '
        'TXT_InitialGasVolume
        '
        Me.TXT_InitialGasVolume.AcceptsReturn = True
        Me.TXT_InitialGasVolume.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_InitialGasVolume.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_InitialGasVolume.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_InitialGasVolume.Location = New System.Drawing.Point(119, 19)
        Me.TXT_InitialGasVolume.MaxLength = 0
        Me.TXT_InitialGasVolume.Name = "TXT_InitialGasVolume"
        Me.TXT_InitialGasVolume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_InitialGasVolume.Size = New System.Drawing.Size(67, 20)
        Me.TXT_InitialGasVolume.TabIndex = 3
        '
        'CMB_InitialGasVolumeUnits
        '
        Me.CMB_InitialGasVolumeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_InitialGasVolumeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_InitialGasVolumeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_InitialGasVolumeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_InitialGasVolumeUnits.Location = New System.Drawing.Point(191, 19)
        Me.CMB_InitialGasVolumeUnits.Name = "CMB_InitialGasVolumeUnits"
        Me.CMB_InitialGasVolumeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_InitialGasVolumeUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_InitialGasVolumeUnits.TabIndex = 4
        '
        'IMG_TankSimple
        '
        Me.IMG_TankSimple.Image = My.Resources.Resources.GasAccumulatorSimpleTank
        Me.IMG_TankSimple.Location = New System.Drawing.Point(108, 175)
        Me.IMG_TankSimple.Name = "IMG_TankSimple"
        Me.IMG_TankSimple.Size = New System.Drawing.Size(376, 397)
        Me.IMG_TankSimple.TabIndex = 168
        Me.IMG_TankSimple.TabStop = False
        '
        'IMG_TankHorizontal
        '
        Me.IMG_TankHorizontal.Image = My.Resources.Resources.GasAccumulatorHorizontalTank
        Me.IMG_TankHorizontal.Location = New System.Drawing.Point(17, 287)
        Me.IMG_TankHorizontal.Name = "IMG_TankHorizontal"
        Me.IMG_TankHorizontal.Size = New System.Drawing.Size(442, 284)
        Me.IMG_TankHorizontal.TabIndex = 166
        Me.IMG_TankHorizontal.TabStop = False
        Me.IMG_TankHorizontal.Visible = False
        '
        'IMG_VariableTankAreaDiagram
        '
        Me.IMG_VariableTankAreaDiagram.Image = My.Resources.Resources.GasAccumulatorVariableTank
        Me.IMG_VariableTankAreaDiagram.Location = New System.Drawing.Point(109, 175)
        Me.IMG_VariableTankAreaDiagram.Name = "IMG_VariableTankAreaDiagram"
        Me.IMG_VariableTankAreaDiagram.Size = New System.Drawing.Size(539, 396)
        Me.IMG_VariableTankAreaDiagram.TabIndex = 177
        Me.IMG_VariableTankAreaDiagram.TabStop = False
        '
        'TAB_Pipes
        '
        Me.TAB_Pipes.Controls.Add(Me._FRM_TabFolder_1)
        Me.TAB_Pipes.Name = "TAB_Pipes"
        Me.TAB_Pipes.Size = New System.Drawing.Size(897, 570)
        Me.TAB_Pipes.TabVisible = True
        Me.TAB_Pipes.Text = "  &Pipes  "
        '
        '_FRM_TabFolder_1
        '
        Me._FRM_TabFolder_1.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_VariableGeometry)
        Me._FRM_TabFolder_1.Controls.Add(Me.GRD_PipeData)
        Me._FRM_TabFolder_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_1.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_1.Name = "_FRM_TabFolder_1"
        Me._FRM_TabFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_1.Size = New System.Drawing.Size(897, 570)
        Me._FRM_TabFolder_1.TabIndex = 0
        Me._FRM_TabFolder_1.Text = "Frame1"
        '
        'FRM_VariableGeometry
        '
        Me.FRM_VariableGeometry.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_VariableGeometry.Controls.Add(Me.BTN_EditAreaGrid)
        Me.FRM_VariableGeometry.Controls.Add(Me.LBL_VariableGeometryHeightUnits)
        Me.FRM_VariableGeometry.Controls.Add(Me.CMB_VariableGeometryHeightUnits)
        Me.FRM_VariableGeometry.Controls.Add(Me.LBL_VariableGeometryVolumeUnits)
        Me.FRM_VariableGeometry.Controls.Add(Me.CMB_VariableGeometryVolumeUnits)
        Me.FRM_VariableGeometry.Controls.Add(Me.GRD_VariableGeometry)
        Me.FRM_VariableGeometry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_VariableGeometry.Location = New System.Drawing.Point(12, 142)
        Me.FRM_VariableGeometry.Name = "FRM_VariableGeometry"
        Me.FRM_VariableGeometry.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_VariableGeometry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_VariableGeometry.Size = New System.Drawing.Size(284, 416)
        Me.FRM_VariableGeometry.TabIndex = 3
        Me.FRM_VariableGeometry.TabStop = False
        Me.FRM_VariableGeometry.Text = "Tank Geometry Details"
        '
        'BTN_EditAreaGrid
        '
        Me.BTN_EditAreaGrid.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditAreaGrid.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_EditAreaGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditAreaGrid.Location = New System.Drawing.Point(14, 384)
        Me.BTN_EditAreaGrid.Name = "BTN_EditAreaGrid"
        Me.BTN_EditAreaGrid.Size = New System.Drawing.Size(103, 23)
        Me.BTN_EditAreaGrid.SplitMenu = Nothing
        Me.BTN_EditAreaGrid.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditAreaGrid.TabIndex = 165
        Me.BTN_EditAreaGrid.Text = "          EditTable"
        Me.BTN_EditAreaGrid.UseVisualStyleBackColor = True
        '
        'mEditGrid
        '
        Me.mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.ToolStripSeparator1, Me.mAddTime, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(288, 6)
        '
        'mAddTime
        '
        Me.mAddTime.Name = "mAddTime"
        Me.mAddTime.Size = New System.Drawing.Size(291, 22)
        Me.mAddTime.Text = "Add Time Offset..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(288, 6)
        '
        'mChangeMaxDataPoints
        '
        Me.mChangeMaxDataPoints.Name = "mChangeMaxDataPoints"
        Me.mChangeMaxDataPoints.Size = New System.Drawing.Size(291, 22)
        Me.mChangeMaxDataPoints.Text = "Change Maximum Allowed Data Points..."
        '
        'LBL_VariableGeometryHeightUnits
        '
        Me.LBL_VariableGeometryHeightUnits.AutoSize = True
        Me.LBL_VariableGeometryHeightUnits.Location = New System.Drawing.Point(83, 51)
        Me.LBL_VariableGeometryHeightUnits.Name = "LBL_VariableGeometryHeightUnits"
        Me.LBL_VariableGeometryHeightUnits.Size = New System.Drawing.Size(96, 13)
        Me.LBL_VariableGeometryHeightUnits.TabIndex = 163
        Me.LBL_VariableGeometryHeightUnits.Text = "Tank Height Units:"
        '
        'CMB_VariableGeometryHeightUnits
        '
        Me.CMB_VariableGeometryHeightUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_VariableGeometryHeightUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_VariableGeometryHeightUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VariableGeometryHeightUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VariableGeometryHeightUnits.Location = New System.Drawing.Point(188, 47)
        Me.CMB_VariableGeometryHeightUnits.Name = "CMB_VariableGeometryHeightUnits"
        Me.CMB_VariableGeometryHeightUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_VariableGeometryHeightUnits.Size = New System.Drawing.Size(80, 21)
        Me.CMB_VariableGeometryHeightUnits.TabIndex = 164
        '
        'LBL_VariableGeometryVolumeUnits
        '
        Me.LBL_VariableGeometryVolumeUnits.AutoSize = True
        Me.LBL_VariableGeometryVolumeUnits.Location = New System.Drawing.Point(83, 24)
        Me.LBL_VariableGeometryVolumeUnits.Name = "LBL_VariableGeometryVolumeUnits"
        Me.LBL_VariableGeometryVolumeUnits.Size = New System.Drawing.Size(100, 13)
        Me.LBL_VariableGeometryVolumeUnits.TabIndex = 0
        Me.LBL_VariableGeometryVolumeUnits.Text = "Tank Volume Units:"
        '
        'CMB_VariableGeometryVolumeUnits
        '
        Me.CMB_VariableGeometryVolumeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_VariableGeometryVolumeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_VariableGeometryVolumeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VariableGeometryVolumeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VariableGeometryVolumeUnits.Location = New System.Drawing.Point(188, 20)
        Me.CMB_VariableGeometryVolumeUnits.Name = "CMB_VariableGeometryVolumeUnits"
        Me.CMB_VariableGeometryVolumeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_VariableGeometryVolumeUnits.Size = New System.Drawing.Size(80, 21)
        Me.CMB_VariableGeometryVolumeUnits.TabIndex = 1
        '
        'GRD_VariableGeometry
        '
        Me.GRD_VariableGeometry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GRD_VariableGeometry.ColumnInfo = "10,1,0,0,0,95,Columns:0{StyleFixed:""Margins:1, 0, 0, 0;TextAlign:CenterCenter;Te" &
    "xtEffect:Flat;TextDirection:Normal;Trimming:None;"";}" & vbTab
        Me.GRD_VariableGeometry.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_VariableGeometry.ExtendLastCol = True
        Me.GRD_VariableGeometry.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.GRD_VariableGeometry.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_VariableGeometry.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_VariableGeometry.Location = New System.Drawing.Point(14, 74)
        Me.GRD_VariableGeometry.Name = "GRD_VariableGeometry"
        Me.GRD_VariableGeometry.NodeClosedPicture = Nothing
        Me.GRD_VariableGeometry.NodeOpenPicture = Nothing
        Me.GRD_VariableGeometry.OutlineCol = -1
        Me.GRD_VariableGeometry.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_VariableGeometry.Size = New System.Drawing.Size(255, 304)
        Me.GRD_VariableGeometry.StyleInfo = resources.GetString("GRD_VariableGeometry.StyleInfo")
        Me.GRD_VariableGeometry.TabIndex = 3
        Me.GRD_VariableGeometry.TreeColor = System.Drawing.Color.DarkGray
        '
        'GRD_PipeData
        '
        Me.GRD_PipeData.ColumnInfo = "10,1,0,0,0,100,Columns:"
        Me.GRD_PipeData.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GRD_PipeData.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_PipeData.Location = New System.Drawing.Point(12, 15)
        Me.GRD_PipeData.Name = "GRD_PipeData"
        Me.GRD_PipeData.NodeClosedPicture = Nothing
        Me.GRD_PipeData.NodeOpenPicture = Nothing
        Me.GRD_PipeData.OutlineCol = -1
        Me.GRD_PipeData.Size = New System.Drawing.Size(583, 121)
        Me.GRD_PipeData.StyleInfo = resources.GetString("GRD_PipeData.StyleInfo")
        Me.GRD_PipeData.TabIndex = 0
        Me.GRD_PipeData.TreeColor = System.Drawing.Color.DarkGray
        '
        'TAB_Optional
        '
        Me.TAB_Optional.Controls.Add(Me._FRM_TabFolder_2)
        Me.TAB_Optional.Name = "TAB_Optional"
        Me.TAB_Optional.Size = New System.Drawing.Size(897, 570)
        Me.TAB_Optional.TabVisible = True
        Me.TAB_Optional.Text = "  O&ptional  "
        '
        '_FRM_TabFolder_2
        '
        Me._FRM_TabFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_2.Controls.Add(Me.LBL_LayersInfoHelp)
        Me._FRM_TabFolder_2.Controls.Add(Me.CHK_ReliefValve)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_ReliefValve)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_SpecialCondition)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_Icon)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_Display)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_InitialHead)
        Me._FRM_TabFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_2.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
        Me._FRM_TabFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_2.Size = New System.Drawing.Size(897, 570)
        Me._FRM_TabFolder_2.TabIndex = 0
        Me._FRM_TabFolder_2.Text = "Frame1"
        '
        'LBL_LayersInfoHelp
        '
        Me.LBL_LayersInfoHelp.ForeColor = System.Drawing.Color.Blue
        Me.LBL_LayersInfoHelp.LinkArea = New System.Windows.Forms.LinkArea(93, 4)
        Me.LBL_LayersInfoHelp.Location = New System.Drawing.Point(240, 100)
        Me.LBL_LayersInfoHelp.Name = "LBL_LayersInfoHelp"
        Me.LBL_LayersInfoHelp.Size = New System.Drawing.Size(234, 42)
        Me.LBL_LayersInfoHelp.TabIndex = 18
        Me.LBL_LayersInfoHelp.TabStop = True
        Me.LBL_LayersInfoHelp.Text = "The settings for junction color, size, name, etc. are now defined on Workspace La" &
    "yers. Click here for more information."
        Me.LBL_LayersInfoHelp.UseCompatibleTextRendering = True
        '
        'CHK_ReliefValve
        '
        Me.CHK_ReliefValve.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ReliefValve.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ReliefValve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ReliefValve.Location = New System.Drawing.Point(27, 154)
        Me.CHK_ReliefValve.Name = "CHK_ReliefValve"
        Me.CHK_ReliefValve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ReliefValve.Size = New System.Drawing.Size(115, 18)
        Me.CHK_ReliefValve.TabIndex = 2
        Me.CHK_ReliefValve.Text = "Model Relief Valve"
        Me.CHK_ReliefValve.UseVisualStyleBackColor = False
        '
        'FRM_ReliefValve
        '
        Me.FRM_ReliefValve.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ReliefValve.Controls.Add(Me.LBL_ReliefPressure)
        Me.FRM_ReliefValve.Controls.Add(Me.TXT_ReliefPressure)
        Me.FRM_ReliefValve.Controls.Add(Me.CMB_ReliefPressureUnits)
        Me.FRM_ReliefValve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ReliefValve.Location = New System.Drawing.Point(20, 156)
        Me.FRM_ReliefValve.Name = "FRM_ReliefValve"
        Me.FRM_ReliefValve.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ReliefValve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ReliefValve.Size = New System.Drawing.Size(204, 76)
        Me.FRM_ReliefValve.TabIndex = 3
        Me.FRM_ReliefValve.TabStop = False
        '
        'LBL_ReliefPressure
        '
        Me.LBL_ReliefPressure.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReliefPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReliefPressure.Enabled = False
        Me.LBL_ReliefPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ReliefPressure.Location = New System.Drawing.Point(9, 22)
        Me.LBL_ReliefPressure.Name = "LBL_ReliefPressure"
        Me.LBL_ReliefPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReliefPressure.Size = New System.Drawing.Size(97, 14)
        Me.LBL_ReliefPressure.TabIndex = 0
        Me.LBL_ReliefPressure.Text = "Relief Pressure:"
        '
        'TXT_ReliefPressure
        '
        Me.TXT_ReliefPressure.AcceptsReturn = True
        Me.TXT_ReliefPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ReliefPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ReliefPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ReliefPressure.Location = New System.Drawing.Point(12, 42)
        Me.TXT_ReliefPressure.MaxLength = 0
        Me.TXT_ReliefPressure.Name = "TXT_ReliefPressure"
        Me.TXT_ReliefPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ReliefPressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_ReliefPressure.TabIndex = 1
        '
        'CMB_ReliefPressureUnits
        '
        Me.CMB_ReliefPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ReliefPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ReliefPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ReliefPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ReliefPressureUnits.Location = New System.Drawing.Point(86, 42)
        Me.CMB_ReliefPressureUnits.Name = "CMB_ReliefPressureUnits"
        Me.CMB_ReliefPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ReliefPressureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_ReliefPressureUnits.TabIndex = 2
        '
        'FRM_SpecialCondition
        '
        Me.FRM_SpecialCondition.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_Ignore)
        Me.FRM_SpecialCondition.Controls.Add(Me.OPT_SpecialCondition_None)
        Me.FRM_SpecialCondition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SpecialCondition.Location = New System.Drawing.Point(240, 15)
        Me.FRM_SpecialCondition.Name = "FRM_SpecialCondition"
        Me.FRM_SpecialCondition.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SpecialCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SpecialCondition.Size = New System.Drawing.Size(164, 72)
        Me.FRM_SpecialCondition.TabIndex = 5
        Me.FRM_SpecialCondition.TabStop = False
        Me.FRM_SpecialCondition.Text = "Special Condition"
        '
        'OPT_SpecialCondition_Ignore
        '
        Me.OPT_SpecialCondition_Ignore.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SpecialCondition_Ignore.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SpecialCondition_Ignore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SpecialCondition_Ignore.Location = New System.Drawing.Point(16, 42)
        Me.OPT_SpecialCondition_Ignore.Name = "OPT_SpecialCondition_Ignore"
        Me.OPT_SpecialCondition_Ignore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SpecialCondition_Ignore.Size = New System.Drawing.Size(145, 19)
        Me.OPT_SpecialCondition_Ignore.TabIndex = 1
        Me.OPT_SpecialCondition_Ignore.TabStop = True
        Me.OPT_SpecialCondition_Ignore.Tag = "2"
        Me.OPT_SpecialCondition_Ignore.Text = "Ignore Accumulator"
        Me.OPT_SpecialCondition_Ignore.UseVisualStyleBackColor = False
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
        'FRM_Icon
        '
        Me.FRM_Icon.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Icon.Controls.Add(Me.BTN_ChangeIcon)
        Me.FRM_Icon.Controls.Add(Me.CMB_IconSize)
        Me.FRM_Icon.Controls.Add(Me.CHK_DefaultIconSize)
        Me.FRM_Icon.Controls.Add(Me.IMG_Icon)
        Me.FRM_Icon.Controls.Add(Me.LBL_IconSize)
        Me.FRM_Icon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Icon.Location = New System.Drawing.Point(20, 93)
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
        Me.IMG_Icon.TabIndex = 72
        Me.IMG_Icon.TabStop = False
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
        'FRM_Display
        '
        Me.FRM_Display.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayName)
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayNumber)
        Me.FRM_Display.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Display.Location = New System.Drawing.Point(425, 15)
        Me.FRM_Display.Name = "FRM_Display"
        Me.FRM_Display.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Display.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Display.Size = New System.Drawing.Size(149, 72)
        Me.FRM_Display.TabIndex = 4
        Me.FRM_Display.TabStop = False
        Me.FRM_Display.Text = "Display on Workspace"
        Me.FRM_Display.Visible = False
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
        'FRM_InitialHead
        '
        Me.FRM_InitialHead.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Head)
        Me.FRM_InitialHead.Controls.Add(Me.OPT_InitialPressure_Pressure)
        Me.FRM_InitialHead.Controls.Add(Me.CMB_InitialPressureUnits)
        Me.FRM_InitialHead.Controls.Add(Me.TXT_InitialPressure)
        Me.FRM_InitialHead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_InitialHead.Location = New System.Drawing.Point(20, 15)
        Me.FRM_InitialHead.Name = "FRM_InitialHead"
        Me.FRM_InitialHead.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_InitialHead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_InitialHead.Size = New System.Drawing.Size(204, 72)
        Me.FRM_InitialHead.TabIndex = 0
        Me.FRM_InitialHead.TabStop = False
        Me.FRM_InitialHead.Text = "Initial Guess"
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
        'OPT_InitialPressure_Pressure
        '
        Me.OPT_InitialPressure_Pressure.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_InitialPressure_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_InitialPressure_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_InitialPressure_Pressure.Location = New System.Drawing.Point(107, 16)
        Me.OPT_InitialPressure_Pressure.Name = "OPT_InitialPressure_Pressure"
        Me.OPT_InitialPressure_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_InitialPressure_Pressure.Size = New System.Drawing.Size(78, 17)
        Me.OPT_InitialPressure_Pressure.TabIndex = 1
        Me.OPT_InitialPressure_Pressure.TabStop = True
        Me.OPT_InitialPressure_Pressure.Tag = "1"
        Me.OPT_InitialPressure_Pressure.Text = "Pressu&re"
        Me.OPT_InitialPressure_Pressure.UseVisualStyleBackColor = False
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
        Me.CMB_InitialPressureUnits.Size = New System.Drawing.Size(102, 21)
        Me.CMB_InitialPressureUnits.TabIndex = 3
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
        'TAB_DesignAlerts
        '
        Me.TAB_DesignAlerts.Controls.Add(Me._FRM_DesignAlerts)
        Me.TAB_DesignAlerts.Name = "TAB_DesignAlerts"
        Me.TAB_DesignAlerts.Size = New System.Drawing.Size(897, 570)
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
        Me._FRM_DesignAlerts.Size = New System.Drawing.Size(897, 570)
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
        Me.BTN_DAInvert.Location = New System.Drawing.Point(110, 189)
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
        Me.BTN_DAAll.Location = New System.Drawing.Point(28, 189)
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
        Me.BTN_DANone.Location = New System.Drawing.Point(69, 189)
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
        Me.BTN_DAManager.Location = New System.Drawing.Point(326, 189)
        Me.BTN_DAManager.Name = "BTN_DAManager"
        Me.BTN_DAManager.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DAManager.Size = New System.Drawing.Size(150, 27)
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
        Me.LST_DesignAlerts.Size = New System.Drawing.Size(448, 154)
        Me.LST_DesignAlerts.TabIndex = 1
        '
        'TAB_Notes
        '
        Me.TAB_Notes.Controls.Add(Me._FRM_TabFolder_3)
        Me.TAB_Notes.Name = "TAB_Notes"
        Me.TAB_Notes.Size = New System.Drawing.Size(897, 570)
        Me.TAB_Notes.TabVisible = True
        Me.TAB_Notes.Text = "  No&tes  "
        '
        '_FRM_TabFolder_3
        '
        Me._FRM_TabFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_3.Controls.Add(Me.BTN_ClearText)
        Me._FRM_TabFolder_3.Controls.Add(Me.TXT_Notes)
        Me._FRM_TabFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_3.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
        Me._FRM_TabFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_3.Size = New System.Drawing.Size(897, 570)
        Me._FRM_TabFolder_3.TabIndex = 0
        Me._FRM_TabFolder_3.Text = "Frame1"
        '
        'BTN_ClearText
        '
        Me.BTN_ClearText.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ClearText.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ClearText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ClearText.Location = New System.Drawing.Point(250, 321)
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
        Me.TXT_Notes.Location = New System.Drawing.Point(20, 33)
        Me.TXT_Notes.MaxLength = 0
        Me.TXT_Notes.Multiline = True
        Me.TXT_Notes.Name = "TXT_Notes"
        Me.TXT_Notes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Notes.Size = New System.Drawing.Size(565, 277)
        Me.TXT_Notes.TabIndex = 0
        '
        'TAB_Status
        '
        Me.TAB_Status.Controls.Add(Me._FRM_TabFolder_4)
        Me.TAB_Status.Name = "TAB_Status"
        Me.TAB_Status.Size = New System.Drawing.Size(897, 570)
        Me.TAB_Status.TabVisible = True
        Me.TAB_Status.Text = "  &Status  "
        '
        '_FRM_TabFolder_4
        '
        Me._FRM_TabFolder_4.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_4.Controls.Add(Me.LST_Undefined)
        Me._FRM_TabFolder_4.Controls.Add(Me.LBL_Undefined)
        Me._FRM_TabFolder_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_4.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_4.Name = "_FRM_TabFolder_4"
        Me._FRM_TabFolder_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_4.Size = New System.Drawing.Size(897, 570)
        Me._FRM_TabFolder_4.TabIndex = 0
        Me._FRM_TabFolder_4.Text = "Frame1"
        '
        'LST_Undefined
        '
        Me.LST_Undefined.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Undefined.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_Undefined.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_Undefined.Location = New System.Drawing.Point(20, 33)
        Me.LST_Undefined.Name = "LST_Undefined"
        Me.LST_Undefined.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_Undefined.SelectedIndexLast = 0
        Me.LST_Undefined.Size = New System.Drawing.Size(565, 277)
        Me.LST_Undefined.TabIndex = 0
        '
        'LBL_Undefined
        '
        Me.LBL_Undefined.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Undefined.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Undefined.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Undefined.Location = New System.Drawing.Point(17, 16)
        Me.LBL_Undefined.Name = "LBL_Undefined"
        Me.LBL_Undefined.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Undefined.Size = New System.Drawing.Size(208, 13)
        Me.LBL_Undefined.TabIndex = 0
        Me.LBL_Undefined.Text = "Undefined Items:"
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
        'LBL_NeededPipes
        '
        Me.LBL_NeededPipes.AutoSize = True
        Me.LBL_NeededPipes.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_NeededPipes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_NeededPipes.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NeededPipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_NeededPipes.Location = New System.Drawing.Point(338, 6)
        Me.LBL_NeededPipes.Name = "LBL_NeededPipes"
        Me.LBL_NeededPipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NeededPipes.Size = New System.Drawing.Size(196, 15)
        Me.LBL_NeededPipes.TabIndex = 13
        Me.LBL_NeededPipes.Text = "At least one connecting pipe is needed."
        Me.LBL_NeededPipes.Visible = False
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
        Me.CMB_SameAs.Size = New System.Drawing.Size(210, 21)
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
        Me.CMB_Name.Size = New System.Drawing.Size(210, 21)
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
        Me.CMB_CustomList.Size = New System.Drawing.Size(210, 21)
        Me.CMB_CustomList.Sorted = True
        Me.CMB_CustomList.TabIndex = 10
        '
        'TT_TankGeometryFrame
        '
        Me.TT_TankGeometryFrame.AutoPopDelay = 5000
        Me.TT_TankGeometryFrame.InitialDelay = 100
        Me.TT_TankGeometryFrame.ReshowDelay = 100
        '
        'GasAccumulator_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(921, 729)
        Me.Controls.Add(Me.CMB_SameAs)
        Me.Controls.Add(Me.BTN_Jump)
        Me.Controls.Add(Me.CMB_Name)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.TXT_JctNumber)
        Me.Controls.Add(Me.CMB_CustomList)
        Me.Controls.Add(Me.TAB_Specs)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.LBL_JctNumber)
        Me.Controls.Add(Me.LBL_SameAs)
        Me.Controls.Add(Me.LBL_Name)
        Me.Controls.Add(Me.LBL_CustomList)
        Me.Controls.Add(Me.LBL_NeededPipes)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(26, 146)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GasAccumulator_Form"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gas Accumulator Properties"
        Me.FRM_TankGeometry.ResumeLayout(False)
        Me.FRM_TankGeometry.PerformLayout()
        CType(Me.TAB_Specs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Specs.ResumeLayout(False)
        Me.TAB_GasAccumulator.ResumeLayout(False)
        Me._FRM_TabFolder_0.ResumeLayout(False)
        Me._FRM_TabFolder_0.PerformLayout()
        Me.FRM_MaxMinGasVolume.ResumeLayout(False)
        Me.FRM_MaxMinGasVolume.PerformLayout()
        Me.FRM_GasInitialPressure.ResumeLayout(False)
        Me.FRM_GasInitialPressure.PerformLayout()
        CType(Me.IMG_Orifice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_ShortPipe.ResumeLayout(False)
        Me.FRM_ShortPipe.PerformLayout()
        Me.FRM_FlowRestrictor.ResumeLayout(False)
        Me.FRM_FlowRestrictor.PerformLayout()
        CType(Me.IMG_DetailView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_Volume.ResumeLayout(False)
        Me.FRM_Volume.PerformLayout()
        Me.FRM_CalcFromPrecharge.ResumeLayout(False)
        Me.FRM_CalcFromPrecharge.PerformLayout()
        Me.FRM_LiquidTemperature.ResumeLayout(False)
        Me.FRM_LiquidTemperature.PerformLayout()
        CType(Me.IMG_TankSimple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMG_TankHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMG_VariableTankAreaDiagram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Pipes.ResumeLayout(False)
        Me._FRM_TabFolder_1.ResumeLayout(False)
        Me.FRM_VariableGeometry.ResumeLayout(False)
        Me.FRM_VariableGeometry.PerformLayout()
        Me.mEditGrid.ResumeLayout(False)
        CType(Me.GRD_VariableGeometry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRD_PipeData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TAB_Optional.ResumeLayout(False)
        Me._FRM_TabFolder_2.ResumeLayout(False)
        Me.FRM_ReliefValve.ResumeLayout(False)
        Me.FRM_ReliefValve.PerformLayout()
        Me.FRM_SpecialCondition.ResumeLayout(False)
        Me.FRM_Icon.ResumeLayout(False)
        CType(Me.IMG_Icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_Display.ResumeLayout(False)
        Me.FRM_InitialHead.ResumeLayout(False)
        Me.FRM_InitialHead.PerformLayout()
        Me.TAB_DesignAlerts.ResumeLayout(False)
        Me._FRM_DesignAlerts.ResumeLayout(False)
        Me.TAB_Notes.ResumeLayout(False)
        Me._FRM_TabFolder_3.ResumeLayout(False)
        Me._FRM_TabFolder_3.PerformLayout()
        Me.TAB_Status.ResumeLayout(False)
        Me._FRM_TabFolder_4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

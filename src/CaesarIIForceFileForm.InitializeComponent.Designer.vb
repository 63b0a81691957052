Partial Class CaesarIIForceFileForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CaesarIIForceFileForm))
		Me.TT_ForceAnalysisOption = New System.Windows.Forms.ToolTip(components)
		Me.OPT_DisplayPairs_AppliedOnly = New System.Windows.Forms.RadioButton()
		Me.OPT_DisplayPairs_ShowAll = New System.Windows.Forms.RadioButton()
		Me.BTN_ForceDefault = New System.Windows.Forms.Button()
		Me.OPT_SpectrumAnalysis = New System.Windows.Forms.RadioButton()
		Me.OPT_TimeHistoryAnalysis = New System.Windows.Forms.RadioButton()
		Me.CMD_ForceWarningHelp = New System.Windows.Forms.Button()
		Me.FRM_OutputUnits = New System.Windows.Forms.GroupBox()
		Me.FRM_ForceAnalysisType = New System.Windows.Forms.GroupBox()
		Me.CMB_OutputTimeUnits = New CodeBase.AFTUnitComboBox()
		Me.CMB_OutputForceUnits = New CodeBase.AFTUnitComboBox()
		Me.LBL_OutputTimeUnits = New System.Windows.Forms.Label()
		Me.LBL_OutputForceUnits = New System.Windows.Forms.Label()
		Me.FRM_FilterData = New System.Windows.Forms.GroupBox()
		Me.CMB_OutputFrequency = New CodeBase.AFTComboBox()
		Me.OPT_OutFileFrequency_EveryStep = New System.Windows.Forms.RadioButton()
		Me.OPT_OutFileFrequency_IntermediateSteps = New System.Windows.Forms.RadioButton()
		Me.LBL_OutFileFrequency = New System.Windows.Forms.Label()
		Me.FRM_DataPoints = New System.Windows.Forms.GroupBox()
		Me.LBL_NumberDataPoints = New System.Windows.Forms.Label()
		Me.LBL_DataPoints = New System.Windows.Forms.Label()
		Me.LBL_NumberSelected = New System.Windows.Forms.Label()
		Me.LBL_ForcePairsSelected = New System.Windows.Forms.Label()
		Me.FRM_TimeFrameForce = New System.Windows.Forms.GroupBox()
		Me.CMB_TimeUnits = New CodeBase.AFTUnitComboBox()
		Me.OPT_StartStopTimeForce_UserSpecified = New System.Windows.Forms.RadioButton()
		Me.FRM_StartStopTimeForce = New System.Windows.Forms.GroupBox()
		Me.TXT_StopTimeforce = New System.Windows.Forms.TextBox()
		Me.TXT_StartTimeForce = New System.Windows.Forms.TextBox()
		Me.LBL_StopTimeForce = New System.Windows.Forms.Label()
		Me.LBL_StartTimeForce = New System.Windows.Forms.Label()
		Me.OPT_StartStopTimeForce_AllTimes = New System.Windows.Forms.RadioButton()
		Me.LBL_TransientControlFrequency = New System.Windows.Forms.Label()
		Me.LBL_TransientControlStepSize = New System.Windows.Forms.Label()
		Me.LBL_TimeUnits = New System.Windows.Forms.Label()
		Me.LBL_TimeStepSizeHeader = New System.Windows.Forms.Label()
		Me.LBL_TimeStepSize = New System.Windows.Forms.Label()
		Me.FRM_ApplyMomentum = New System.Windows.Forms.GroupBox()
		Me.BTN_IncludeFriction = New System.Windows.Forms.Button()
		Me.CHK_Friction = New System.Windows.Forms.CheckBox()
		Me.CHK_Momentum = New System.Windows.Forms.CheckBox()
		Me.BTN_CreateForceFile = New System.Windows.Forms.Button()
		Me.BTN_Done = New System.Windows.Forms.Button()
		Me.BTN_Help = New System.Windows.Forms.Button()
		Me.BTN_SelectGridPair_Invert = New System.Windows.Forms.Button()
		Me.BTN_SelectGridPair_None = New System.Windows.Forms.Button()
		Me.BTN_SelectGridPair_All = New System.Windows.Forms.Button()
		Me.GRD_ForcePairData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.LBL_ForcePairData = New System.Windows.Forms.Label()
		Me.CHK_Export_Unit_Vector = New System.Windows.Forms.CheckBox()
		Me.LST_ForceWarnings = New CodeBase.AFTListBox()
		Me.FRM_OutputUnits.SuspendLayout()
		Me.FRM_ForceAnalysisType.SuspendLayout()
		Me.FRM_FilterData.SuspendLayout()
		Me.FRM_DataPoints.SuspendLayout()
		Me.FRM_TimeFrameForce.SuspendLayout()
		Me.FRM_StartStopTimeForce.SuspendLayout()
		Me.FRM_ApplyMomentum.SuspendLayout()
		CType(Me.GRD_ForcePairData, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'OPT_DisplayPairs_AppliedOnly
		'
		Me.OPT_DisplayPairs_AppliedOnly.Appearance = System.Windows.Forms.Appearance.Button
		Me.OPT_DisplayPairs_AppliedOnly.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_DisplayPairs_AppliedOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_DisplayPairs_AppliedOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_DisplayPairs_AppliedOnly.Image = CType(resources.GetObject("OPT_DisplayPairs_AppliedOnly.Image"), System.Drawing.Image)
		Me.OPT_DisplayPairs_AppliedOnly.Location = New System.Drawing.Point(178, 201)
		Me.OPT_DisplayPairs_AppliedOnly.Name = "OPT_DisplayPairs_AppliedOnly"
		Me.OPT_DisplayPairs_AppliedOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_DisplayPairs_AppliedOnly.Size = New System.Drawing.Size(24, 22)
		Me.OPT_DisplayPairs_AppliedOnly.TabIndex = 5
		Me.OPT_DisplayPairs_AppliedOnly.TabStop = True
		Me.OPT_DisplayPairs_AppliedOnly.Tag = "1"
		Me.OPT_DisplayPairs_AppliedOnly.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.TT_ForceAnalysisOption.SetToolTip(Me.OPT_DisplayPairs_AppliedOnly, "Show Applied Force Pairs Only")
		Me.OPT_DisplayPairs_AppliedOnly.UseVisualStyleBackColor = False
		'
		'OPT_DisplayPairs_ShowAll
		'
		Me.OPT_DisplayPairs_ShowAll.Appearance = System.Windows.Forms.Appearance.Button
		Me.OPT_DisplayPairs_ShowAll.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_DisplayPairs_ShowAll.Checked = True
		Me.OPT_DisplayPairs_ShowAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_DisplayPairs_ShowAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_DisplayPairs_ShowAll.Image = CType(resources.GetObject("OPT_DisplayPairs_ShowAll.Image"), System.Drawing.Image)
		Me.OPT_DisplayPairs_ShowAll.Location = New System.Drawing.Point(154, 201)
		Me.OPT_DisplayPairs_ShowAll.Name = "OPT_DisplayPairs_ShowAll"
		Me.OPT_DisplayPairs_ShowAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_DisplayPairs_ShowAll.Size = New System.Drawing.Size(24, 22)
		Me.OPT_DisplayPairs_ShowAll.TabIndex = 4
		Me.OPT_DisplayPairs_ShowAll.TabStop = True
		Me.OPT_DisplayPairs_ShowAll.Tag = "0"
		Me.OPT_DisplayPairs_ShowAll.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.TT_ForceAnalysisOption.SetToolTip(Me.OPT_DisplayPairs_ShowAll, "Show All Force Pairs")
		Me.OPT_DisplayPairs_ShowAll.UseVisualStyleBackColor = False
		'
		'BTN_ForceDefault
		'
		Me.BTN_ForceDefault.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ForceDefault.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ForceDefault.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ForceDefault.Location = New System.Drawing.Point(58, 65)
		Me.BTN_ForceDefault.Name = "BTN_ForceDefault"
		Me.BTN_ForceDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ForceDefault.Size = New System.Drawing.Size(87, 21)
		Me.BTN_ForceDefault.TabIndex = 3
		Me.BTN_ForceDefault.Text = "&Set As Default"
		Me.TT_ForceAnalysisOption.SetToolTip(Me.BTN_ForceDefault, "Sets new force component default for future models")
		Me.BTN_ForceDefault.UseVisualStyleBackColor = False
		'
		'OPT_SpectrumAnalysis
		'
		Me.OPT_SpectrumAnalysis.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_SpectrumAnalysis.Checked = True
		Me.OPT_SpectrumAnalysis.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_SpectrumAnalysis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_SpectrumAnalysis.Location = New System.Drawing.Point(8, 16)
		Me.OPT_SpectrumAnalysis.Name = "OPT_SpectrumAnalysis"
		Me.OPT_SpectrumAnalysis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_SpectrumAnalysis.Size = New System.Drawing.Size(140, 19)
		Me.OPT_SpectrumAnalysis.TabIndex = 0
		Me.OPT_SpectrumAnalysis.TabStop = True
		Me.OPT_SpectrumAnalysis.Tag = "0"
		Me.OPT_SpectrumAnalysis.Text = "Spectrum Analysis"
		Me.TT_ForceAnalysisOption.SetToolTip(Me.OPT_SpectrumAnalysis, "Generates a single frc file containing all the selected Force Sets" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
		Me.OPT_SpectrumAnalysis.UseVisualStyleBackColor = False
		'
		'OPT_TimeHistoryAnalysis
		'
		Me.OPT_TimeHistoryAnalysis.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_TimeHistoryAnalysis.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_TimeHistoryAnalysis.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_TimeHistoryAnalysis.Location = New System.Drawing.Point(8, 34)
		Me.OPT_TimeHistoryAnalysis.Name = "OPT_TimeHistoryAnalysis"
		Me.OPT_TimeHistoryAnalysis.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_TimeHistoryAnalysis.Size = New System.Drawing.Size(126, 19)
		Me.OPT_TimeHistoryAnalysis.TabIndex = 1
		Me.OPT_TimeHistoryAnalysis.Tag = "1"
		Me.OPT_TimeHistoryAnalysis.Text = "Time History Analysis"
		Me.TT_ForceAnalysisOption.SetToolTip(Me.OPT_TimeHistoryAnalysis, "Generates an frc file for each selected Force Set")
		Me.OPT_TimeHistoryAnalysis.UseVisualStyleBackColor = False
		'
		'CMD_ForceWarningHelp
		'
		Me.CMD_ForceWarningHelp.BackColor = System.Drawing.SystemColors.Control
		Me.CMD_ForceWarningHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMD_ForceWarningHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CMD_ForceWarningHelp.Location = New System.Drawing.Point(757, 310)
		Me.CMD_ForceWarningHelp.Name = "CMD_ForceWarningHelp"
		Me.CMD_ForceWarningHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMD_ForceWarningHelp.Size = New System.Drawing.Size(21, 20)
		Me.CMD_ForceWarningHelp.TabIndex = 12
		Me.CMD_ForceWarningHelp.Text = "?"
		Me.CMD_ForceWarningHelp.UseVisualStyleBackColor = False
		Me.CMD_ForceWarningHelp.Visible = False
		'
		'FRM_OutputUnits
		'
		Me.FRM_OutputUnits.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_OutputUnits.Controls.Add(Me.CMB_OutputTimeUnits)
		Me.FRM_OutputUnits.Controls.Add(Me.CMB_OutputForceUnits)
		Me.FRM_OutputUnits.Controls.Add(Me.LBL_OutputTimeUnits)
		Me.FRM_OutputUnits.Controls.Add(Me.LBL_OutputForceUnits)
		Me.FRM_OutputUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_OutputUnits.Location = New System.Drawing.Point(447, 296)
		Me.FRM_OutputUnits.Name = "FRM_OutputUnits"
		Me.FRM_OutputUnits.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_OutputUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_OutputUnits.Size = New System.Drawing.Size(174, 94)
		Me.FRM_OutputUnits.TabIndex = 9
		Me.FRM_OutputUnits.TabStop = False
		Me.FRM_OutputUnits.Text = "Force File Output Units"
		'
		'FRM_ForceAnalysisType
		'
		Me.FRM_ForceAnalysisType.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ForceAnalysisType.Controls.Add(Me.OPT_SpectrumAnalysis)
		Me.FRM_ForceAnalysisType.Controls.Add(Me.OPT_TimeHistoryAnalysis)
		Me.FRM_ForceAnalysisType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ForceAnalysisType.Location = New System.Drawing.Point(448, 296)
		Me.FRM_ForceAnalysisType.Name = "FRM_ForceAnalysisType"
		Me.FRM_ForceAnalysisType.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ForceAnalysisType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ForceAnalysisType.Size = New System.Drawing.Size(149, 94)
		Me.FRM_ForceAnalysisType.TabIndex = 8
		Me.FRM_ForceAnalysisType.TabStop = False
		Me.FRM_ForceAnalysisType.Text = "Force Analysis Type"
		'
		'CMB_OutputTimeUnits
		'
		Me.CMB_OutputTimeUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_OutputTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_OutputTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_OutputTimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_OutputTimeUnits.Location = New System.Drawing.Point(46, 43)
		Me.CMB_OutputTimeUnits.Name = "CMB_OutputTimeUnits"
		Me.CMB_OutputTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_OutputTimeUnits.Size = New System.Drawing.Size(87, 21)
		Me.CMB_OutputTimeUnits.TabIndex = 3
		'
		'CMB_OutputForceUnits
		'
		Me.CMB_OutputForceUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_OutputForceUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_OutputForceUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_OutputForceUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_OutputForceUnits.Location = New System.Drawing.Point(46, 18)
		Me.CMB_OutputForceUnits.Name = "CMB_OutputForceUnits"
		Me.CMB_OutputForceUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_OutputForceUnits.Size = New System.Drawing.Size(87, 21)
		Me.CMB_OutputForceUnits.TabIndex = 1
		'
		'LBL_OutputTimeUnits
		'
		Me.LBL_OutputTimeUnits.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_OutputTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_OutputTimeUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_OutputTimeUnits.Location = New System.Drawing.Point(8, 45)
		Me.LBL_OutputTimeUnits.Name = "LBL_OutputTimeUnits"
		Me.LBL_OutputTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_OutputTimeUnits.Size = New System.Drawing.Size(33, 12)
		Me.LBL_OutputTimeUnits.TabIndex = 2
		Me.LBL_OutputTimeUnits.Text = "&Time:"
		'
		'LBL_OutputForceUnits
		'
		Me.LBL_OutputForceUnits.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_OutputForceUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_OutputForceUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_OutputForceUnits.Location = New System.Drawing.Point(8, 21)
		Me.LBL_OutputForceUnits.Name = "LBL_OutputForceUnits"
		Me.LBL_OutputForceUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_OutputForceUnits.Size = New System.Drawing.Size(38, 12)
		Me.LBL_OutputForceUnits.TabIndex = 0
		Me.LBL_OutputForceUnits.Text = "F&orce:"
		'
		'FRM_FilterData
		'
		Me.FRM_FilterData.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_FilterData.Controls.Add(Me.CMB_OutputFrequency)
		Me.FRM_FilterData.Controls.Add(Me.OPT_OutFileFrequency_EveryStep)
		Me.FRM_FilterData.Controls.Add(Me.OPT_OutFileFrequency_IntermediateSteps)
		Me.FRM_FilterData.Controls.Add(Me.LBL_OutFileFrequency)
		Me.FRM_FilterData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_FilterData.Location = New System.Drawing.Point(288, 230)
		Me.FRM_FilterData.Name = "FRM_FilterData"
		Me.FRM_FilterData.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_FilterData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_FilterData.Size = New System.Drawing.Size(333, 62)
		Me.FRM_FilterData.TabIndex = 7
		Me.FRM_FilterData.TabStop = False
		Me.FRM_FilterData.Text = "Filter Force File Data"
		'
		'CMB_OutputFrequency
		'
		Me.CMB_OutputFrequency.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_OutputFrequency.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_OutputFrequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_OutputFrequency.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_OutputFrequency.Location = New System.Drawing.Point(212, 33)
		Me.CMB_OutputFrequency.Name = "CMB_OutputFrequency"
		Me.CMB_OutputFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_OutputFrequency.Size = New System.Drawing.Size(52, 21)
		Me.CMB_OutputFrequency.TabIndex = 2
		'
		'OPT_OutFileFrequency_EveryStep
		'
		Me.OPT_OutFileFrequency_EveryStep.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_OutFileFrequency_EveryStep.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_OutFileFrequency_EveryStep.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_OutFileFrequency_EveryStep.Location = New System.Drawing.Point(8, 16)
		Me.OPT_OutFileFrequency_EveryStep.Name = "OPT_OutFileFrequency_EveryStep"
		Me.OPT_OutFileFrequency_EveryStep.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_OutFileFrequency_EveryStep.Size = New System.Drawing.Size(240, 19)
		Me.OPT_OutFileFrequency_EveryStep.TabIndex = 0
		Me.OPT_OutFileFrequency_EveryStep.TabStop = True
		Me.OPT_OutFileFrequency_EveryStep.Tag = "0"
		Me.OPT_OutFileFrequency_EveryStep.Text = "W&rite Data to File Every Time Step"
		Me.OPT_OutFileFrequency_EveryStep.UseVisualStyleBackColor = False
		'
		'OPT_OutFileFrequency_IntermediateSteps
		'
		Me.OPT_OutFileFrequency_IntermediateSteps.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_OutFileFrequency_IntermediateSteps.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_OutFileFrequency_IntermediateSteps.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_OutFileFrequency_IntermediateSteps.Location = New System.Drawing.Point(8, 34)
		Me.OPT_OutFileFrequency_IntermediateSteps.Name = "OPT_OutFileFrequency_IntermediateSteps"
		Me.OPT_OutFileFrequency_IntermediateSteps.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_OutFileFrequency_IntermediateSteps.Size = New System.Drawing.Size(204, 19)
		Me.OPT_OutFileFrequency_IntermediateSteps.TabIndex = 1
		Me.OPT_OutFileFrequency_IntermediateSteps.TabStop = True
		Me.OPT_OutFileFrequency_IntermediateSteps.Tag = "1"
		Me.OPT_OutFileFrequency_IntermediateSteps.Text = "&Write Intermediate Data To File Every"
		Me.OPT_OutFileFrequency_IntermediateSteps.UseVisualStyleBackColor = False
		'
		'LBL_OutFileFrequency
		'
		Me.LBL_OutFileFrequency.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_OutFileFrequency.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_OutFileFrequency.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_OutFileFrequency.Location = New System.Drawing.Point(268, 37)
		Me.LBL_OutFileFrequency.Name = "LBL_OutFileFrequency"
		Me.LBL_OutFileFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_OutFileFrequency.Size = New System.Drawing.Size(60, 19)
		Me.LBL_OutFileFrequency.TabIndex = 3
		Me.LBL_OutFileFrequency.Text = "Time Steps"
		'
		'FRM_DataPoints
		'
		Me.FRM_DataPoints.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_DataPoints.Controls.Add(Me.LBL_NumberDataPoints)
		Me.FRM_DataPoints.Controls.Add(Me.LBL_DataPoints)
		Me.FRM_DataPoints.Controls.Add(Me.LBL_NumberSelected)
		Me.FRM_DataPoints.Controls.Add(Me.LBL_ForcePairsSelected)
		Me.FRM_DataPoints.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_DataPoints.Location = New System.Drawing.Point(288, 393)
		Me.FRM_DataPoints.Name = "FRM_DataPoints"
		Me.FRM_DataPoints.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_DataPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_DataPoints.Size = New System.Drawing.Size(333, 51)
		Me.FRM_DataPoints.TabIndex = 10
		Me.FRM_DataPoints.TabStop = False
		Me.FRM_DataPoints.Text = "Force File Data Points"
		'
		'LBL_NumberDataPoints
		'
		Me.LBL_NumberDataPoints.BackColor = System.Drawing.Color.Transparent
		Me.LBL_NumberDataPoints.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_NumberDataPoints.ForeColor = System.Drawing.Color.Blue
		Me.LBL_NumberDataPoints.Location = New System.Drawing.Point(292, 24)
		Me.LBL_NumberDataPoints.Name = "LBL_NumberDataPoints"
		Me.LBL_NumberDataPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_NumberDataPoints.Size = New System.Drawing.Size(47, 13)
		Me.LBL_NumberDataPoints.TabIndex = 3
		Me.LBL_NumberDataPoints.Text = "2000"
		'
		'LBL_DataPoints
		'
		Me.LBL_DataPoints.BackColor = System.Drawing.Color.Transparent
		Me.LBL_DataPoints.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_DataPoints.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_DataPoints.Location = New System.Drawing.Point(173, 24)
		Me.LBL_DataPoints.Name = "LBL_DataPoints"
		Me.LBL_DataPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_DataPoints.Size = New System.Drawing.Size(118, 13)
		Me.LBL_DataPoints.TabIndex = 2
		Me.LBL_DataPoints.Text = "Number of Data Points:"
		'
		'LBL_NumberSelected
		'
		Me.LBL_NumberSelected.BackColor = System.Drawing.Color.Transparent
		Me.LBL_NumberSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_NumberSelected.ForeColor = System.Drawing.Color.Blue
		Me.LBL_NumberSelected.Location = New System.Drawing.Point(124, 24)
		Me.LBL_NumberSelected.Name = "LBL_NumberSelected"
		Me.LBL_NumberSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_NumberSelected.Size = New System.Drawing.Size(33, 14)
		Me.LBL_NumberSelected.TabIndex = 1
		Me.LBL_NumberSelected.Text = "0"
		'
		'LBL_ForcePairsSelected
		'
		Me.LBL_ForcePairsSelected.BackColor = System.Drawing.Color.Transparent
		Me.LBL_ForcePairsSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_ForcePairsSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_ForcePairsSelected.Location = New System.Drawing.Point(9, 24)
		Me.LBL_ForcePairsSelected.Name = "LBL_ForcePairsSelected"
		Me.LBL_ForcePairsSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_ForcePairsSelected.Size = New System.Drawing.Size(113, 14)
		Me.LBL_ForcePairsSelected.TabIndex = 0
		Me.LBL_ForcePairsSelected.Text = "Force Pairs Selected:"
		'
		'FRM_TimeFrameForce
		'
		Me.FRM_TimeFrameForce.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_TimeFrameForce.Controls.Add(Me.CMB_TimeUnits)
		Me.FRM_TimeFrameForce.Controls.Add(Me.OPT_StartStopTimeForce_UserSpecified)
		Me.FRM_TimeFrameForce.Controls.Add(Me.FRM_StartStopTimeForce)
		Me.FRM_TimeFrameForce.Controls.Add(Me.OPT_StartStopTimeForce_AllTimes)
		Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TransientControlFrequency)
		Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TransientControlStepSize)
		Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeUnits)
		Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeStepSizeHeader)
		Me.FRM_TimeFrameForce.Controls.Add(Me.LBL_TimeStepSize)
		Me.FRM_TimeFrameForce.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_TimeFrameForce.Location = New System.Drawing.Point(17, 230)
		Me.FRM_TimeFrameForce.Name = "FRM_TimeFrameForce"
		Me.FRM_TimeFrameForce.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_TimeFrameForce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_TimeFrameForce.Size = New System.Drawing.Size(261, 190)
		Me.FRM_TimeFrameForce.TabIndex = 6
		Me.FRM_TimeFrameForce.TabStop = False
		Me.FRM_TimeFrameForce.Text = "Force File Time Frame"
		'
		'CMB_TimeUnits
		'
		Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_TimeUnits.Location = New System.Drawing.Point(69, 157)
		Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
		Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_TimeUnits.Size = New System.Drawing.Size(87, 21)
		Me.CMB_TimeUnits.TabIndex = 8
		'
		'OPT_StartStopTimeForce_UserSpecified
		'
		Me.OPT_StartStopTimeForce_UserSpecified.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_StartStopTimeForce_UserSpecified.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_StartStopTimeForce_UserSpecified.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_StartStopTimeForce_UserSpecified.Location = New System.Drawing.Point(15, 40)
		Me.OPT_StartStopTimeForce_UserSpecified.Name = "OPT_StartStopTimeForce_UserSpecified"
		Me.OPT_StartStopTimeForce_UserSpecified.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_StartStopTimeForce_UserSpecified.Size = New System.Drawing.Size(156, 18)
		Me.OPT_StartStopTimeForce_UserSpecified.TabIndex = 2
		Me.OPT_StartStopTimeForce_UserSpecified.TabStop = True
		Me.OPT_StartStopTimeForce_UserSpecified.Tag = "1"
		Me.OPT_StartStopTimeForce_UserSpecified.Text = "&User Specified Time Frame"
		Me.OPT_StartStopTimeForce_UserSpecified.UseVisualStyleBackColor = False
		'
		'FRM_StartStopTimeForce
		'
		Me.FRM_StartStopTimeForce.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_StartStopTimeForce.Controls.Add(Me.TXT_StopTimeforce)
		Me.FRM_StartStopTimeForce.Controls.Add(Me.TXT_StartTimeForce)
		Me.FRM_StartStopTimeForce.Controls.Add(Me.LBL_StopTimeForce)
		Me.FRM_StartStopTimeForce.Controls.Add(Me.LBL_StartTimeForce)
		Me.FRM_StartStopTimeForce.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_StartStopTimeForce.Location = New System.Drawing.Point(9, 43)
		Me.FRM_StartStopTimeForce.Name = "FRM_StartStopTimeForce"
		Me.FRM_StartStopTimeForce.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_StartStopTimeForce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_StartStopTimeForce.Size = New System.Drawing.Size(215, 50)
		Me.FRM_StartStopTimeForce.TabIndex = 1
		Me.FRM_StartStopTimeForce.TabStop = False
		'
		'TXT_StopTimeforce
		'
		Me.TXT_StopTimeforce.AcceptsReturn = True
		Me.TXT_StopTimeforce.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_StopTimeforce.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_StopTimeforce.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_StopTimeforce.Location = New System.Drawing.Point(151, 19)
		Me.TXT_StopTimeforce.MaxLength = 0
		Me.TXT_StopTimeforce.Name = "TXT_StopTimeforce"
		Me.TXT_StopTimeforce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_StopTimeforce.Size = New System.Drawing.Size(49, 20)
		Me.TXT_StopTimeforce.TabIndex = 3
		'
		'TXT_StartTimeForce
		'
		Me.TXT_StartTimeForce.AcceptsReturn = True
		Me.TXT_StartTimeForce.BackColor = System.Drawing.SystemColors.Window
		Me.TXT_StartTimeForce.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TXT_StartTimeForce.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TXT_StartTimeForce.Location = New System.Drawing.Point(49, 19)
		Me.TXT_StartTimeForce.MaxLength = 0
		Me.TXT_StartTimeForce.Name = "TXT_StartTimeForce"
		Me.TXT_StartTimeForce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TXT_StartTimeForce.Size = New System.Drawing.Size(49, 20)
		Me.TXT_StartTimeForce.TabIndex = 1
		'
		'LBL_StopTimeForce
		'
		Me.LBL_StopTimeForce.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_StopTimeForce.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_StopTimeForce.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_StopTimeForce.Location = New System.Drawing.Point(116, 22)
		Me.LBL_StopTimeForce.Name = "LBL_StopTimeForce"
		Me.LBL_StopTimeForce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_StopTimeForce.Size = New System.Drawing.Size(40, 17)
		Me.LBL_StopTimeForce.TabIndex = 2
		Me.LBL_StopTimeForce.Text = "Stop:"
		'
		'LBL_StartTimeForce
		'
		Me.LBL_StartTimeForce.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_StartTimeForce.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_StartTimeForce.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_StartTimeForce.Location = New System.Drawing.Point(15, 22)
		Me.LBL_StartTimeForce.Name = "LBL_StartTimeForce"
		Me.LBL_StartTimeForce.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_StartTimeForce.Size = New System.Drawing.Size(40, 17)
		Me.LBL_StartTimeForce.TabIndex = 0
		Me.LBL_StartTimeForce.Text = "Start:"
		'
		'OPT_StartStopTimeForce_AllTimes
		'
		Me.OPT_StartStopTimeForce_AllTimes.BackColor = System.Drawing.SystemColors.Control
		Me.OPT_StartStopTimeForce_AllTimes.Cursor = System.Windows.Forms.Cursors.Default
		Me.OPT_StartStopTimeForce_AllTimes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OPT_StartStopTimeForce_AllTimes.Location = New System.Drawing.Point(15, 19)
		Me.OPT_StartStopTimeForce_AllTimes.Name = "OPT_StartStopTimeForce_AllTimes"
		Me.OPT_StartStopTimeForce_AllTimes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OPT_StartStopTimeForce_AllTimes.Size = New System.Drawing.Size(120, 17)
		Me.OPT_StartStopTimeForce_AllTimes.TabIndex = 0
		Me.OPT_StartStopTimeForce_AllTimes.TabStop = True
		Me.OPT_StartStopTimeForce_AllTimes.Tag = "0"
		Me.OPT_StartStopTimeForce_AllTimes.Text = "All Tim&es"
		Me.OPT_StartStopTimeForce_AllTimes.UseVisualStyleBackColor = False
		'
		'LBL_TransientControlFrequency
		'
		Me.LBL_TransientControlFrequency.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_TransientControlFrequency.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_TransientControlFrequency.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_TransientControlFrequency.Location = New System.Drawing.Point(10, 117)
		Me.LBL_TransientControlFrequency.Name = "LBL_TransientControlFrequency"
		Me.LBL_TransientControlFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_TransientControlFrequency.Size = New System.Drawing.Size(158, 34)
		Me.LBL_TransientControlFrequency.TabIndex = 5
		Me.LBL_TransientControlFrequency.Text = "Transient Control Frequency"
		'
		'LBL_TransientControlStepSize
		'
		Me.LBL_TransientControlStepSize.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_TransientControlStepSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_TransientControlStepSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_TransientControlStepSize.Location = New System.Drawing.Point(171, 117)
		Me.LBL_TransientControlStepSize.Name = "LBL_TransientControlStepSize"
		Me.LBL_TransientControlStepSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_TransientControlStepSize.Size = New System.Drawing.Size(80, 14)
		Me.LBL_TransientControlStepSize.TabIndex = 6
		Me.LBL_TransientControlStepSize.Text = "Every 25 Steps"
		'
		'LBL_TimeUnits
		'
		Me.LBL_TimeUnits.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_TimeUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_TimeUnits.Location = New System.Drawing.Point(9, 160)
		Me.LBL_TimeUnits.Name = "LBL_TimeUnits"
		Me.LBL_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_TimeUnits.Size = New System.Drawing.Size(75, 18)
		Me.LBL_TimeUnits.TabIndex = 7
		Me.LBL_TimeUnits.Text = "Ti&me Units:"
		'
		'LBL_TimeStepSizeHeader
		'
		Me.LBL_TimeStepSizeHeader.BackColor = System.Drawing.Color.Transparent
		Me.LBL_TimeStepSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_TimeStepSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_TimeStepSizeHeader.Location = New System.Drawing.Point(9, 100)
		Me.LBL_TimeStepSizeHeader.Name = "LBL_TimeStepSizeHeader"
		Me.LBL_TimeStepSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_TimeStepSizeHeader.Size = New System.Drawing.Size(155, 18)
		Me.LBL_TimeStepSizeHeader.TabIndex = 3
		Me.LBL_TimeStepSizeHeader.Text = "Time Step Size (sec.):"
		'
		'LBL_TimeStepSize
		'
		Me.LBL_TimeStepSize.BackColor = System.Drawing.Color.Transparent
		Me.LBL_TimeStepSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_TimeStepSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_TimeStepSize.Location = New System.Drawing.Point(171, 99)
		Me.LBL_TimeStepSize.Name = "LBL_TimeStepSize"
		Me.LBL_TimeStepSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_TimeStepSize.Size = New System.Drawing.Size(78, 18)
		Me.LBL_TimeStepSize.TabIndex = 4
		Me.LBL_TimeStepSize.Text = "Time Step"
		'
		'FRM_ApplyMomentum
		'
		Me.FRM_ApplyMomentum.BackColor = System.Drawing.SystemColors.Control
		Me.FRM_ApplyMomentum.Controls.Add(Me.BTN_IncludeFriction)
		Me.FRM_ApplyMomentum.Controls.Add(Me.BTN_ForceDefault)
		Me.FRM_ApplyMomentum.Controls.Add(Me.CHK_Friction)
		Me.FRM_ApplyMomentum.Controls.Add(Me.CHK_Momentum)
		Me.FRM_ApplyMomentum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRM_ApplyMomentum.Location = New System.Drawing.Point(288, 296)
		Me.FRM_ApplyMomentum.Name = "FRM_ApplyMomentum"
		Me.FRM_ApplyMomentum.Padding = New System.Windows.Forms.Padding(0)
		Me.FRM_ApplyMomentum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRM_ApplyMomentum.Size = New System.Drawing.Size(154, 94)
		Me.FRM_ApplyMomentum.TabIndex = 8
		Me.FRM_ApplyMomentum.TabStop = False
		Me.FRM_ApplyMomentum.Text = "Force Balance Components"
		'
		'BTN_IncludeFriction
		'
		Me.BTN_IncludeFriction.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_IncludeFriction.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_IncludeFriction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_IncludeFriction.Location = New System.Drawing.Point(9, 66)
		Me.BTN_IncludeFriction.Name = "BTN_IncludeFriction"
		Me.BTN_IncludeFriction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_IncludeFriction.Size = New System.Drawing.Size(21, 19)
		Me.BTN_IncludeFriction.TabIndex = 2
		Me.BTN_IncludeFriction.Text = "?"
		Me.BTN_IncludeFriction.UseVisualStyleBackColor = False
		'
		'CHK_Friction
		'
		Me.CHK_Friction.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_Friction.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_Friction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_Friction.Location = New System.Drawing.Point(9, 41)
		Me.CHK_Friction.Name = "CHK_Friction"
		Me.CHK_Friction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_Friction.Size = New System.Drawing.Size(120, 19)
		Me.CHK_Friction.TabIndex = 1
		Me.CHK_Friction.Text = "Inclu&de Friction"
		Me.CHK_Friction.UseVisualStyleBackColor = False
		'
		'CHK_Momentum
		'
		Me.CHK_Momentum.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_Momentum.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_Momentum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_Momentum.Location = New System.Drawing.Point(9, 19)
		Me.CHK_Momentum.Name = "CHK_Momentum"
		Me.CHK_Momentum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_Momentum.Size = New System.Drawing.Size(128, 19)
		Me.CHK_Momentum.TabIndex = 0
		Me.CHK_Momentum.Text = "&Include Momentum"
		Me.CHK_Momentum.UseVisualStyleBackColor = False
		'
		'BTN_CreateForceFile
		'
		Me.BTN_CreateForceFile.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_CreateForceFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_CreateForceFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_CreateForceFile.Image = My.Resources.Resources.renvevia16_load2
		Me.BTN_CreateForceFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_CreateForceFile.Location = New System.Drawing.Point(658, 351)
		Me.BTN_CreateForceFile.Name = "BTN_CreateForceFile"
		Me.BTN_CreateForceFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_CreateForceFile.Size = New System.Drawing.Size(119, 27)
		Me.BTN_CreateForceFile.TabIndex = 13
		Me.BTN_CreateForceFile.Text = "     Export &Force File..."
		Me.BTN_CreateForceFile.UseVisualStyleBackColor = False
		'
		'BTN_Done
		'
		Me.BTN_Done.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Done.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Done.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BTN_Done.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Done.Image = My.Resources.Resources.renvevia16_close
		Me.BTN_Done.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Done.Location = New System.Drawing.Point(658, 379)
		Me.BTN_Done.Name = "BTN_Done"
		Me.BTN_Done.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Done.Size = New System.Drawing.Size(119, 27)
		Me.BTN_Done.TabIndex = 14
		Me.BTN_Done.Text = "&Close"
		Me.BTN_Done.UseVisualStyleBackColor = False
		'
		'BTN_Help
		'
		Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
		Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Help.Location = New System.Drawing.Point(658, 418)
		Me.BTN_Help.Name = "BTN_Help"
		Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Help.Size = New System.Drawing.Size(119, 27)
		Me.BTN_Help.TabIndex = 15
		Me.BTN_Help.Text = "&Help"
		Me.BTN_Help.UseVisualStyleBackColor = False
		'
		'BTN_SelectGridPair_Invert
		'
		Me.BTN_SelectGridPair_Invert.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_SelectGridPair_Invert.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_SelectGridPair_Invert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_SelectGridPair_Invert.Location = New System.Drawing.Point(101, 201)
		Me.BTN_SelectGridPair_Invert.Name = "BTN_SelectGridPair_Invert"
		Me.BTN_SelectGridPair_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_SelectGridPair_Invert.Size = New System.Drawing.Size(49, 22)
		Me.BTN_SelectGridPair_Invert.TabIndex = 3
		Me.BTN_SelectGridPair_Invert.Text = "In&vert"
		Me.BTN_SelectGridPair_Invert.UseVisualStyleBackColor = False
		'
		'BTN_SelectGridPair_None
		'
		Me.BTN_SelectGridPair_None.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_SelectGridPair_None.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_SelectGridPair_None.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_SelectGridPair_None.Location = New System.Drawing.Point(59, 201)
		Me.BTN_SelectGridPair_None.Name = "BTN_SelectGridPair_None"
		Me.BTN_SelectGridPair_None.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_SelectGridPair_None.Size = New System.Drawing.Size(42, 22)
		Me.BTN_SelectGridPair_None.TabIndex = 2
		Me.BTN_SelectGridPair_None.Text = "&None"
		Me.BTN_SelectGridPair_None.UseVisualStyleBackColor = False
		'
		'BTN_SelectGridPair_All
		'
		Me.BTN_SelectGridPair_All.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_SelectGridPair_All.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_SelectGridPair_All.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_SelectGridPair_All.Location = New System.Drawing.Point(17, 201)
		Me.BTN_SelectGridPair_All.Name = "BTN_SelectGridPair_All"
		Me.BTN_SelectGridPair_All.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_SelectGridPair_All.Size = New System.Drawing.Size(42, 22)
		Me.BTN_SelectGridPair_All.TabIndex = 1
		Me.BTN_SelectGridPair_All.Text = "&All"
		Me.BTN_SelectGridPair_All.UseVisualStyleBackColor = False
		'
		'GRD_ForcePairData
		'
		Me.GRD_ForcePairData.ColumnInfo = "10,1,0,0,0,95,Columns:"
		Me.GRD_ForcePairData.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		Me.GRD_ForcePairData.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.GRD_ForcePairData.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GRD_ForcePairData.Location = New System.Drawing.Point(17, 24)
		Me.GRD_ForcePairData.Name = "GRD_ForcePairData"
		Me.GRD_ForcePairData.NodeClosedPicture = Nothing
		Me.GRD_ForcePairData.NodeOpenPicture = Nothing
		Me.GRD_ForcePairData.OutlineCol = -1
		Me.GRD_ForcePairData.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
		Me.GRD_ForcePairData.Size = New System.Drawing.Size(760, 174)
		Me.GRD_ForcePairData.StyleInfo = resources.GetString("GRD_ForcePairData.StyleInfo")
		Me.GRD_ForcePairData.TabIndex = 16
		Me.GRD_ForcePairData.TreeColor = System.Drawing.Color.DarkGray
		'
		'LBL_ForcePairData
		'
		Me.LBL_ForcePairData.BackColor = System.Drawing.Color.Transparent
		Me.LBL_ForcePairData.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_ForcePairData.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_ForcePairData.Location = New System.Drawing.Point(17, 7)
		Me.LBL_ForcePairData.Name = "LBL_ForcePairData"
		Me.LBL_ForcePairData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_ForcePairData.Size = New System.Drawing.Size(405, 16)
		Me.LBL_ForcePairData.TabIndex = 0
		Me.LBL_ForcePairData.Text = "List of Force Sets:"
		'
		'CHK_Export_Unit_Vector
		'
		Me.CHK_Export_Unit_Vector.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_Export_Unit_Vector.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_Export_Unit_Vector.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_Export_Unit_Vector.Location = New System.Drawing.Point(17, 425)
		Me.CHK_Export_Unit_Vector.Name = "CHK_Export_Unit_Vector"
		Me.CHK_Export_Unit_Vector.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_Export_Unit_Vector.Size = New System.Drawing.Size(128, 19)
		Me.CHK_Export_Unit_Vector.TabIndex = 17
		Me.CHK_Export_Unit_Vector.Text = "&Export Unit Vector"
		Me.CHK_Export_Unit_Vector.UseVisualStyleBackColor = False
		'
		'LST_ForceWarnings
		'
		Me.LST_ForceWarnings.BackColor = System.Drawing.SystemColors.Window
		Me.LST_ForceWarnings.Cursor = System.Windows.Forms.Cursors.Default
		Me.LST_ForceWarnings.ForeColor = System.Drawing.Color.Red
		Me.LST_ForceWarnings.HorizontalScrollbar = True
		Me.LST_ForceWarnings.Location = New System.Drawing.Point(630, 236)
		Me.LST_ForceWarnings.Name = "LST_ForceWarnings"
		Me.LST_ForceWarnings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_ForceWarnings.SelectedIndexLast = 0
		Me.LST_ForceWarnings.Size = New System.Drawing.Size(149, 95)
		Me.LST_ForceWarnings.TabIndex = 11
		Me.LST_ForceWarnings.Visible = False
		'
		'CaesarIIForceFileForm
		'
		Me.AcceptButton = Me.BTN_CreateForceFile
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.BTN_Done
		Me.ClientSize = New System.Drawing.Size(793, 474)
		Me.Controls.Add(Me.FRM_ForceAnalysisType)
		Me.Controls.Add(Me.CHK_Export_Unit_Vector)
		Me.Controls.Add(Me.CMD_ForceWarningHelp)
		Me.Controls.Add(Me.FRM_OutputUnits)
		Me.Controls.Add(Me.FRM_FilterData)
		Me.Controls.Add(Me.FRM_DataPoints)
		Me.Controls.Add(Me.FRM_TimeFrameForce)
		Me.Controls.Add(Me.OPT_DisplayPairs_AppliedOnly)
		Me.Controls.Add(Me.OPT_DisplayPairs_ShowAll)
		Me.Controls.Add(Me.FRM_ApplyMomentum)
		Me.Controls.Add(Me.BTN_CreateForceFile)
		Me.Controls.Add(Me.BTN_Done)
		Me.Controls.Add(Me.BTN_Help)
		Me.Controls.Add(Me.BTN_SelectGridPair_Invert)
		Me.Controls.Add(Me.BTN_SelectGridPair_None)
		Me.Controls.Add(Me.BTN_SelectGridPair_All)
		Me.Controls.Add(Me.GRD_ForcePairData)
		Me.Controls.Add(Me.LBL_ForcePairData)
		Me.Controls.Add(Me.LST_ForceWarnings)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CaesarIIForceFileForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Export CAESAR II® Force File"
		Me.FRM_OutputUnits.ResumeLayout(False)
		Me.FRM_ForceAnalysisType.ResumeLayout(False)
		Me.FRM_FilterData.ResumeLayout(False)
		Me.FRM_DataPoints.ResumeLayout(False)
		Me.FRM_TimeFrameForce.ResumeLayout(False)
		Me.FRM_StartStopTimeForce.ResumeLayout(False)
		Me.FRM_StartStopTimeForce.PerformLayout()
		Me.FRM_ApplyMomentum.ResumeLayout(False)
		CType(Me.GRD_ForcePairData, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class

Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout): the
    'name and number on top, the specification tabs below, each page's controls in its folder panel.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Check Valve Properties"
        Me.LBL_SameAs = New System.Windows.Forms.Label With {.Name = "LBL_SameAs", .Text = "Same As", .AutoSize = True}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name", .AutoSize = True}
        Me.LBL_CustomList = New System.Windows.Forms.Label With {.Name = "LBL_CustomList", .Text = "Custom List", .AutoSize = True}
        Me.TIM_ButtonFlash = New System.Windows.Forms.Timer(Me.components)
        Me.TXT_Elevation = New System.Windows.Forms.TextBox With {.Name = "TXT_Elevation"}
        Me.CMB_ElevationUnits = New AFTUnitComboBox With {.Name = "CMB_ElevationUnits"}
        Me.TXT_ElevationOut = New System.Windows.Forms.TextBox With {.Name = "TXT_ElevationOut"}
        Me.CHK_ElevationSame = New System.Windows.Forms.CheckBox With {.Name = "CHK_ElevationSame", .Text = "Elevation Same", .AutoSize = True}
        Me.LBL_ElevationIn = New System.Windows.Forms.Label With {.Name = "LBL_ElevationIn", .Text = "Elevation In", .AutoSize = True}
        Me.LBL_ElevationOut = New System.Windows.Forms.Label With {.Name = "LBL_ElevationOut", .Text = "Elevation Out", .AutoSize = True}
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox With {.Name = "FRM_Elevation", .Text = "Elevation"}
        Me.LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Downstream", .Text = "Connected Pipe Downstream", .AutoSize = True}
        Me.LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Upstream", .Text = "Connected Pipe Upstream", .AutoSize = True}
        Me.LBL_DownstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_DownstreamPipe", .Text = "Downstream Pipe", .AutoSize = True}
        Me.LBL_UpstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_UpstreamPipe", .Text = "Upstream Pipe", .AutoSize = True}
        Me.FRM_Pipes = New System.Windows.Forms.GroupBox With {.Name = "FRM_Pipes", .Text = "Pipes"}
        Me.CMB_SameAs = New AFTComboBox With {.Name = "CMB_SameAs"}
        Me.BTN_Jump = New System.Windows.Forms.Button With {.Name = "BTN_Jump", .Text = "Jump"}
        Me.CMB_Name = New AFTComboBox With {.Name = "CMB_Name"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox With {.Name = "TXT_JctNumber"}
        Me.CMB_CustomList = New AFTComboBox With {.Name = "CMB_CustomList"}
        Me.TXT_CloseVelocity = New System.Windows.Forms.TextBox With {.Name = "TXT_CloseVelocity"}
        Me.CMB_CloseVelocityUnits = New AFTUnitComboBox With {.Name = "CMB_CloseVelocityUnits"}
        Me.FRM_CloseVelocity = New System.Windows.Forms.GroupBox With {.Name = "FRM_CloseVelocity", .Text = "Close Velocity"}
        Me.CMB_RestrictedAreaUnits = New AFTUnitComboBox With {.Name = "CMB_RestrictedAreaUnits"}
        Me.TXT_RestrictedArea = New System.Windows.Forms.TextBox With {.Name = "TXT_RestrictedArea"}
        Me.FRM_RestrictedArea = New System.Windows.Forms.GroupBox With {.Name = "FRM_RestrictedArea", .Text = "Restricted Area"}
        Me.TXT_FD = New System.Windows.Forms.TextBox With {.Name = "TXT_FD"}
        Me.TXT_FL = New System.Windows.Forms.TextBox With {.Name = "TXT_FL"}
        Me.TXT_xt = New System.Windows.Forms.TextBox With {.Name = "TXT_xt"}
        Me.CMB_IDUnits = New AFTUnitComboBox With {.Name = "CMB_IDUnits"}
        Me.TXT_ID = New System.Windows.Forms.TextBox With {.Name = "TXT_ID"}
        Me.BTN_IDInfo = New System.Windows.Forms.Button With {.Name = "BTN_IDInfo", .Text = "ID Info"}
        Me.BTN_FDInfo = New System.Windows.Forms.Button With {.Name = "BTN_FDInfo", .Text = "FD Info"}
        Me.BTN_FLInfo = New System.Windows.Forms.Button With {.Name = "BTN_FLInfo", .Text = "FL Info"}
        Me.BTN_CVGuide = New System.Windows.Forms.Button With {.Name = "BTN_CVGuide", .Text = "CV Guide"}
        Me.OPT_DeltaPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Head", .Text = "Delta Pressure Type Head", .AutoSize = True}
        Me.OPT_DeltaPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Pressure", .Text = "Delta Pressure Type Pressure", .AutoSize = True}
        Me.CMB_DeltaPressureUnits = New AFTUnitComboBox With {.Name = "CMB_DeltaPressureUnits"}
        Me.TXT_DeltaPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_DeltaPressure"}
        Me.LBL_DeltaPressure = New System.Windows.Forms.Label With {.Name = "LBL_DeltaPressure", .Text = "Delta Pressure", .AutoSize = True}
        Me.FRM_DeltaPressure = New System.Windows.Forms.GroupBox With {.Name = "FRM_DeltaPressure", .Text = "Delta Pressure"}
        Me.CMB_BaseAreaType = New AFTComboBox With {.Name = "CMB_BaseAreaType"}
        Me.TXT_UserBaseArea = New System.Windows.Forms.TextBox With {.Name = "TXT_UserBaseArea"}
        Me.CMB_UserBaseAreaUnits = New AFTUnitComboBox With {.Name = "CMB_UserBaseAreaUnits"}
        Me.FRM_BaseAreaType = New System.Windows.Forms.GroupBox With {.Name = "FRM_BaseAreaType", .Text = "Base Area Type"}
        Me.TXT_Loss = New System.Windows.Forms.TextBox With {.Name = "TXT_Loss"}
        Me.BTN_CVInfo = New System.Windows.Forms.Button With {.Name = "BTN_CVInfo", .Text = "CV Info"}
        Me.BTN_Constants = New System.Windows.Forms.Button With {.Name = "BTN_Constants", .Text = "Constants"}
        Me.OPT_Loss_ResistanceCurve = New System.Windows.Forms.RadioButton With {.Name = "OPT_Loss_ResistanceCurve", .Text = "Loss Resistance Curve", .AutoSize = True}
        Me.OPT_Loss_KConstant = New System.Windows.Forms.RadioButton With {.Name = "OPT_Loss_KConstant", .Text = "Loss K Constant", .AutoSize = True}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.GRA_Curve = New CodeBase.AFTGraph With {.Name = "GRA_Curve", .Size = New Size(360, 180)}
        Me.TXT_BaseArea = New System.Windows.Forms.TextBox With {.Name = "TXT_BaseArea"}
        Me.OPT_Loss_KvConstant = New System.Windows.Forms.RadioButton With {.Name = "OPT_Loss_KvConstant", .Text = "Loss Kv Constant", .AutoSize = True}
        Me.CHK_AllowReopen = New System.Windows.Forms.CheckBox With {.Name = "CHK_AllowReopen", .Text = "Allow Reopen", .AutoSize = True}
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mAddTime", .Text = "Add Time"}
        Me.TAB_DesignAlerts = New CodeBase.AFTTabPage With {.Name = "TAB_DesignAlerts", .Text = "Design Alerts"}
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel With {.Name = "_FRM_DesignAlerts"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label 3", .AutoSize = True}
        Me.BTN_DAInvert = New System.Windows.Forms.Button With {.Name = "BTN_DAInvert", .Text = "DA Invert"}
        Me.BTN_DAAll = New System.Windows.Forms.Button With {.Name = "BTN_DAAll", .Text = "DA All"}
        Me.BTN_DANone = New System.Windows.Forms.Button With {.Name = "BTN_DANone", .Text = "DA None"}
        Me.BTN_DAManager = New System.Windows.Forms.Button With {.Name = "BTN_DAManager", .Text = "DA Manager"}
        Me.LST_DesignAlerts = New AFTCheckedListBox With {.Name = "LST_DesignAlerts", .Size = New Size(360, 180)}
        Me.mCvVsTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCvVsTime", .Text = "Cv Vs Time"}
        Me.OPT_ForceBalance = New System.Windows.Forms.RadioButton With {.Name = "OPT_ForceBalance", .Text = "Force Balance", .AutoSize = True}
        Me.OPT_UserSpecFluidVel = New System.Windows.Forms.RadioButton With {.Name = "OPT_UserSpecFluidVel", .Text = "User Spec Fluid Vel", .AutoSize = True}
        Me.OPT_EstimateFluidVel = New System.Windows.Forms.RadioButton With {.Name = "OPT_EstimateFluidVel", .Text = "Estimate Fluid Vel", .AutoSize = True}
        Me.BTN_ForceBalance_Help = New System.Windows.Forms.Button With {.Name = "BTN_ForceBalance_Help", .Text = "Force Balance Help"}
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.FRM_LossValues = New System.Windows.Forms.Panel With {.Name = "FRM_LossValues"}
        Me.TAB_InertiaModel = New AFTTabPage With {.Name = "TAB_InertiaModel", .Text = "Inertia Model"}
        Me.FRM_ValveCvData = New GroupBox With {.Name = "FRM_ValveCvData", .Text = "Valve Cv Data"}
        Me.BTN_ShowCVThetaGraph = New Button With {.Name = "BTN_ShowCVThetaGraph", .Text = "Show CV Theta Graph"}
        Me.GRD_CvVsTheta = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_CvVsTheta", .Size = New Size(360, 180)}
        Me.FRM_SwingCheck_Model = New GroupBox With {.Name = "FRM_SwingCheck_Model", .Text = "Swing Check Model"}
        Me.BTN_Help_SubmergedWeight = New Button With {.Name = "BTN_Help_SubmergedWeight", .Text = "Help Submerged Weight"}
        Me.BTN_Help_SwingCheckInertia = New Button With {.Name = "BTN_Help_SwingCheckInertia", .Text = "Help Swing Check Inertia"}
        Me.FRM_PipeSlope = New GroupBox With {.Name = "FRM_PipeSlope", .Text = "Pipe Slope"}
        Me.OPT_ValveOrientation_SpecifyAngle = New RadioButton With {.Name = "OPT_ValveOrientation_SpecifyAngle", .Text = "Valve Orientation Specify Angle", .AutoSize = True}
        Me.OPT_ValveOrientation_Vertical = New RadioButton With {.Name = "OPT_ValveOrientation_Vertical", .Text = "Valve Orientation Vertical", .AutoSize = True}
        Me.OPT_ValveOrientation_Horizontal = New RadioButton With {.Name = "OPT_ValveOrientation_Horizontal", .Text = "Valve Orientation Horizontal", .AutoSize = True}
        Me.CMB_ValveOrientationAngle = New ComboBox With {.Name = "CMB_ValveOrientationAngle"}
        Me.PIC_ValveOrientationAngle = New PictureBox With {.Name = "PIC_ValveOrientationAngle"}
        Me.LBL_ValveOrientationAngle = New Label With {.Name = "LBL_ValveOrientationAngle", .Text = "Valve Orientation Angle", .AutoSize = True}
        Me.CMB_ValveClosedTorqueUnits = New AFTUnitComboBox With {.Name = "CMB_ValveClosedTorqueUnits"}
        Me.PIC_CheckValveDiagram = New PictureBox With {.Name = "PIC_CheckValveDiagram"}
        Me.TXT_FullyClosedAngle = New TextBox With {.Name = "TXT_FullyClosedAngle"}
        Me.CMB_SpringConstantUnits = New AFTUnitComboBox With {.Name = "CMB_SpringConstantUnits"}
        Me.LBL_FullyClosedAngle = New Label With {.Name = "LBL_FullyClosedAngle", .Text = "Fully Closed Angle", .AutoSize = True}
        Me.LBL_SpringConstant = New Label With {.Name = "LBL_SpringConstant", .Text = "Spring Constant", .AutoSize = True}
        Me.TXT_FullyOpenAngle = New TextBox With {.Name = "TXT_FullyOpenAngle"}
        Me.TXT_SpringConstant = New TextBox With {.Name = "TXT_SpringConstant"}
        Me.TXT_ValveClosedTorque = New TextBox With {.Name = "TXT_ValveClosedTorque"}
        Me.LBL_ValveClosedTorque = New Label With {.Name = "LBL_ValveClosedTorque", .Text = "Valve Closed Torque", .AutoSize = True}
        Me.CMB_DiskInertiaUnits = New AFTUnitComboBox With {.Name = "CMB_DiskInertiaUnits"}
        Me.CMB_DiskAreaUnits = New AFTUnitComboBox With {.Name = "CMB_DiskAreaUnits"}
        Me.LBL_DiskInertia = New Label With {.Name = "LBL_DiskInertia", .Text = "Disk Inertia", .AutoSize = True}
        Me.CMB_LengthToCGUnits = New AFTUnitComboBox With {.Name = "CMB_LengthToCGUnits"}
        Me.TXT_DiskInertia = New TextBox With {.Name = "TXT_DiskInertia"}
        Me.CMB_DiskWeightUnits = New AFTUnitComboBox With {.Name = "CMB_DiskWeightUnits"}
        Me.TXT_DiskArea = New TextBox With {.Name = "TXT_DiskArea"}
        Me.LBL_DiskArea = New Label With {.Name = "LBL_DiskArea", .Text = "Disk Area", .AutoSize = True}
        Me.TXT_DiskWeight = New TextBox With {.Name = "TXT_DiskWeight"}
        Me.TAB_TransientData = New AFTTab With {.Name = "TAB_TransientData"}
        Me.FRM_TransientData = New GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_ApplyTransient_Ignore = New RadioButton With {.Name = "OPT_ApplyTransient_Ignore", .Text = "Apply Transient Ignore", .AutoSize = True}
        Me.OPT_ApplyTransient_None = New RadioButton With {.Name = "OPT_ApplyTransient_None", .Text = "Apply Transient None", .AutoSize = True}
        Me.FRM_ApplyTransient = New GroupBox With {.Name = "FRM_ApplyTransient", .Text = "Apply Transient"}
        Me._FRM_TabFolder_1 = New Panel With {.Name = "_FRM_TabFolder_1"}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me.OPT_SpecialCondition_Closed = New RadioButton With {.Name = "OPT_SpecialCondition_Closed", .Text = "Special Condition Closed", .AutoSize = True}
        Me.OPT_SpecialCondition_None = New RadioButton With {.Name = "OPT_SpecialCondition_None", .Text = "Special Condition None", .AutoSize = True}
        Me.OPT_SpecialCondition_Open = New RadioButton With {.Name = "OPT_SpecialCondition_Open", .Text = "Special Condition Open", .AutoSize = True}
        Me.FRM_SpecialCondition = New GroupBox With {.Name = "FRM_SpecialCondition", .Text = "Special Condition"}
        Me.CHK_DisplayName = New CheckBox With {.Name = "CHK_DisplayName", .Text = "Display Name", .AutoSize = True}
        Me.CHK_DisplayNumber = New CheckBox With {.Name = "CHK_DisplayNumber", .Text = "Display Number", .AutoSize = True}
        Me.FRM_Display = New GroupBox With {.Name = "FRM_Display", .Text = "Display"}
        Me.OPT_InitialPressure_Head = New RadioButton With {.Name = "OPT_InitialPressure_Head", .Text = "Initial Pressure Head", .AutoSize = True}
        Me.OPT_InitialPressure_Pressure = New RadioButton With {.Name = "OPT_InitialPressure_Pressure", .Text = "Initial Pressure Pressure", .AutoSize = True}
        Me.TXT_InitialPressure = New TextBox With {.Name = "TXT_InitialPressure"}
        Me.CMB_InitialPressureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialPressureUnits"}
        Me.CMB_InitialTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialTemperatureUnits"}
        Me.TXT_InitialTemperature = New TextBox With {.Name = "TXT_InitialTemperature"}
        Me.LBL_InitialTemperature = New Label With {.Name = "LBL_InitialTemperature", .Text = "Initial Temperature", .AutoSize = True}
        Me.LBL_InitialPressure = New Label With {.Name = "LBL_InitialPressure", .Text = "Initial Pressure", .AutoSize = True}
        Me.FRM_InitialPressure = New GroupBox With {.Name = "FRM_InitialPressure", .Text = "Initial Pressure"}
        Me.TXT_DesignFactorJct = New TextBox With {.Name = "TXT_DesignFactorJct"}
        Me.LBL_DesignFactorJct = New Label With {.Name = "LBL_DesignFactorJct", .Text = "Design Factor Jct", .AutoSize = True}
        Me.FRM_Design = New GroupBox With {.Name = "FRM_Design", .Text = "Design"}
        Me.CHK_DefaultIconSize = New CheckBox With {.Name = "CHK_DefaultIconSize", .Text = "Default Icon Size", .AutoSize = True}
        Me.CMB_IconSize = New AFTComboBox With {.Name = "CMB_IconSize"}
        Me.BTN_ChangeIcon = New Button With {.Name = "BTN_ChangeIcon", .Text = "Change Icon"}
        Me.LBL_IconSize = New Label With {.Name = "LBL_IconSize", .Text = "Icon Size", .AutoSize = True}
        Me.IMG_Icon = New PictureBox With {.Name = "IMG_Icon"}
        Me.FRM_Icon = New GroupBox With {.Name = "FRM_Icon", .Text = "Icon"}
        Me._FRM_TabFolder_2 = New Panel With {.Name = "_FRM_TabFolder_2"}
        Me.TAB_Optional = New AFTTabPage With {.Name = "TAB_Optional", .Text = "Optional"}
        Me.LST_Constraints = New AFTCheckedListBox With {.Name = "LST_Constraints", .Size = New Size(360, 180)}
        Me.OPT_IncludeCost_All = New RadioButton With {.Name = "OPT_IncludeCost_All", .Text = "Include Cost All", .AutoSize = True}
        Me.OPT_IncludeCost_CostReportOnly = New RadioButton With {.Name = "OPT_IncludeCost_CostReportOnly", .Text = "Include Cost Cost Report Only", .AutoSize = True}
        Me.OPT_IncludeCost_DoNotInclude = New RadioButton With {.Name = "OPT_IncludeCost_DoNotInclude", .Text = "Include Cost Do Not Include", .AutoSize = True}
        Me.FRM_Sizing = New GroupBox With {.Name = "FRM_Sizing", .Text = "Sizing"}
        Me.BTN_SetJctCost = New Button With {.Name = "BTN_SetJctCost", .Text = "Set Jct Cost"}
        Me.LST_CostsInfo = New AFTListBox With {.Name = "LST_CostsInfo", .Size = New Size(360, 180)}
        Me.BTN_SelectConstraint_Invert = New Button With {.Name = "BTN_SelectConstraint_Invert", .Text = "Select Constraint Invert"}
        Me.BTN_SelectConstraint_All = New Button With {.Name = "BTN_SelectConstraint_All", .Text = "Select Constraint All"}
        Me.BTN_SelectConstraint_None = New Button With {.Name = "BTN_SelectConstraint_None", .Text = "Select Constraint None"}
        Me.BTN_SizingSummary = New Button With {.Name = "BTN_SizingSummary", .Text = "Sizing Summary"}
        Me.BTN_Constraints = New Button With {.Name = "BTN_Constraints", .Text = "Constraints"}
        Me.LBL_Constraints = New Label With {.Name = "LBL_Constraints", .Text = "Constraints", .AutoSize = True}
        Me.LBL_CostDBDesc = New Label With {.Name = "LBL_CostDBDesc", .Text = "Cost DB Desc", .AutoSize = True}
        Me._FRM_TabFolder_3 = New Panel With {.Name = "_FRM_TabFolder_3"}
        Me.TAB_Sizing = New AFTTabPage With {.Name = "TAB_Sizing", .Text = "Sizing"}
        Me.BTN_ClearText = New Button With {.Name = "BTN_ClearText", .Text = "Clear Text"}
        Me.TXT_Notes = New TextBox With {.Name = "TXT_Notes"}
        Me._FRM_TabFolder_4 = New Panel With {.Name = "_FRM_TabFolder_4"}
        Me.TAB_Notes = New AFTTabPage With {.Name = "TAB_Notes", .Text = "Notes"}
        Me.LST_Undefined = New AFTListBox With {.Name = "LST_Undefined", .Size = New Size(360, 180)}
        Me.LBL_Undefined = New Label With {.Name = "LBL_Undefined", .Text = "Undefined", .AutoSize = True}
        Me._FRM_TabFolder_5 = New Panel With {.Name = "_FRM_TabFolder_5"}
        Me.TAB_Status = New AFTTabPage With {.Name = "TAB_Status", .Text = "Status"}
        Me.TAB_Specs = New AFTTab With {.Name = "TAB_Specs"}
        Me.LBL_ReadOnly = New Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True}
        Me.LBL_JctNumber = New Label With {.Name = "LBL_JctNumber", .Text = "Jct Number", .AutoSize = True}
        Me.TXT_LengthToCG = New System.Windows.Forms.TextBox With {.Name = "TXT_LengthToCG"}
        Me.LBL_DiskWeight = New System.Windows.Forms.Label With {.Name = "LBL_DiskWeight", .Text = "Disk Weight", .AutoSize = True}
        Me.LBL_LengthToCG = New System.Windows.Forms.Label With {.Name = "LBL_LengthToCG", .Text = "Length To CG", .AutoSize = True}
        Me.LBL_FullyOpenAngle = New System.Windows.Forms.Label With {.Name = "LBL_FullyOpenAngle", .Text = "Fully Open Angle", .AutoSize = True}
        Me.OPT_PerfData_Dim = New System.Windows.Forms.RadioButton With {.Name = "OPT_PerfData_Dim", .Text = "Perf Data Dim", .AutoSize = True}
        Me.OPT_PerfData_User = New System.Windows.Forms.RadioButton With {.Name = "OPT_PerfData_User", .Text = "Perf Data User", .AutoSize = True}
        Me.OPT_PerfData_NonDim = New System.Windows.Forms.RadioButton With {.Name = "OPT_PerfData_NonDim", .Text = "Perf Data Non Dim", .AutoSize = True}
        Me.CMB_DynPerformance = New AFTComboBox With {.Name = "CMB_DynPerformance"}
        Me.LBL_ValveType = New System.Windows.Forms.Label With {.Name = "LBL_ValveType", .Text = "Valve Type", .AutoSize = True}
        Me.BTN_ValvePerformanceHelp = New System.Windows.Forms.Button With {.Name = "BTN_ValvePerformanceHelp", .Text = "Valve Performance Help"}
        Me.BTN_UserPerfData = New System.Windows.Forms.Button With {.Name = "BTN_UserPerfData", .Text = "User Perf Data"}
        Me.TIM_ButtonFlash2 = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox With {.Name = "TextBox1"}
        Me.RadioButton1 = New System.Windows.Forms.RadioButton With {.Name = "RadioButton1", .Text = "Radio Button 1", .AutoSize = True}
        Me.RadioButton2 = New System.Windows.Forms.RadioButton With {.Name = "RadioButton2", .Text = "Radio Button 2", .AutoSize = True}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Text = "Label 1", .AutoSize = True}
        Me.CMB_MinFullOpenVelocityUnits = New AFTUnitComboBox With {.Name = "CMB_MinFullOpenVelocityUnits"}
        Me.LBL_MinFullOpenVelocity = New System.Windows.Forms.Label With {.Name = "LBL_MinFullOpenVelocity", .Text = "Min Full Open Velocity", .AutoSize = True}
        Me.TXT_MinFullOpenVelocity = New System.Windows.Forms.TextBox With {.Name = "TXT_MinFullOpenVelocity"}
        Me.BTN_ForceBalanceData = New System.Windows.Forms.Button With {.Name = "BTN_ForceBalanceData", .Text = "Force Balance Data"}
        Me.TIM_ButtonFlash3_DefineInertiaModel = New System.Windows.Forms.Timer(Me.components)
        Me.OPT_Loss_Cv = New RadioButton With {.Name = "OPT_Loss_Cv", .Text = "Loss Cv", .AutoSize = True}
        Me.FRM_LossModel = New GroupBox With {.Name = "FRM_LossModel", .Text = "Loss Model"}
        Me.LBL_MultiplierDiameterUnits = New Label With {.Name = "LBL_MultiplierDiameterUnits", .Text = "Multiplier Diameter Units", .AutoSize = True}
        Me.LBL_OptionalColor = New Label With {.Name = "LBL_OptionalColor", .Text = "Optional Color", .AutoSize = True}
        Me.BTN_EditLossGrid = New Button With {.Name = "BTN_EditLossGrid", .Text = "Edit Loss Grid"}
        Me.GRD_LossMultiplier = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_LossMultiplier", .Size = New Size(360, 180)}
        Me.PIC_ButtonImage_EditLossGrid = New PictureBox With {.Name = "PIC_ButtonImage_EditLossGrid"}
        Me.CMB_MultiplierDiameterUnits = New AFTUnitComboBox With {.Name = "CMB_MultiplierDiameterUnits"}
        Me.TXT_Check = New TextBox With {.Name = "TXT_Check"}
        Me.BTN_ScaleMultiplier = New Button With {.Name = "BTN_ScaleMultiplier", .Text = "Scale Multiplier"}
        Me.BTN_GetNominalID = New Button With {.Name = "BTN_GetNominalID", .Text = "Get Nominal ID"}
        Me.TAB_LossMultipliers = New AFTTabPage With {.Name = "TAB_LossMultipliers", .Text = "Loss Multipliers"}
        Me.LBL_MaxAxisValue = New Label With {.Name = "LBL_MaxAxisValue", .Text = "Max Axis Value", .AutoSize = True}
        Me.TXT_MaxAxisValue = New TextBox With {.Name = "TXT_MaxAxisValue"}
        Me.BTN_UpdateGraph = New Button With {.Name = "BTN_UpdateGraph", .Text = "Update Graph"}
        Me.TAB_Curve_Graph = New AFTTabPage With {.Name = "TAB_Curve_Graph", .Text = "Curve Graph"}
        Me.IMG_Equation = New PictureBox With {.Name = "IMG_Equation"}
        Me.GRD_Constants = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_Constants", .Size = New Size(360, 180)}
        Me.TAB_Parameters = New AFTTabPage With {.Name = "TAB_Parameters", .Text = "Parameters"}
        Me.TAB_Curve = New AFTTab With {.Name = "TAB_Curve"}
        Me.LBL_FD = New Label With {.Name = "LBL_FD", .Text = "FD", .AutoSize = True}
        Me.LBL_FL = New Label With {.Name = "LBL_FL", .Text = "FL", .AutoSize = True}
        Me.LBL_xt = New Label With {.Name = "LBL_xt", .Text = "xt", .AutoSize = True}
        Me.LBL_ID = New Label With {.Name = "LBL_ID", .Text = "ID", .AutoSize = True}
        Me.LBL_IDOptional = New Label With {.Name = "LBL_IDOptional", .Text = "ID Optional", .AutoSize = True}
        Me.LBL_FDOptional = New Label With {.Name = "LBL_FDOptional", .Text = "FD Optional", .AutoSize = True}
        Me.LBL_FLOptional = New Label With {.Name = "LBL_FLOptional", .Text = "FL Optional", .AutoSize = True}
        Me.LBL_Loss = New Label With {.Name = "LBL_Loss", .Text = "Loss", .AutoSize = True}
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_0"}
        Me.TAB_ValveModel = New CodeBase.AFTTabPage With {.Name = "TAB_ValveModel", .Text = "Valve Model"}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.BTN_ShowGraph_OpeningTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_OpeningTransient", .Text = "Show Graph Opening Transient"}
        Me.GRD_TransientData_OpeningTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_OpeningTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_OpeningTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_OpeningTransient"}
        Me.TAB_OpeningTransient = New CodeBase.AFTTabPage With {.Name = "TAB_OpeningTransient", .Text = "Opening Transient"}
        Me.BTN_ShowGraph_ClosingTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_ClosingTransient", .Text = "Show Graph Closing Transient"}
        Me.GRD_TransientData_ClosingTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_ClosingTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_ClosingTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_ClosingTransient"}
        Me.TAB_ClosingTransient = New CodeBase.AFTTabPage With {.Name = "TAB_ClosingTransient", .Text = "Closing Transient"}
        Me.LBL_EstimateCloseVelocity = New Global.System.Windows.Forms.Label With {.Name = "LBL_EstimateCloseVelocity", .Text = "Estimate Close Velocity", .AutoSize = True}
        Me.LBL_Traditional = New Global.System.Windows.Forms.Label With {.Name = "LBL_Traditional", .Text = "Traditional", .AutoSize = True}
        Me.LBL_InertiaModel = New Global.System.Windows.Forms.Label With {.Name = "LBL_InertiaModel", .Text = "Inertia Model", .AutoSize = True}
        Me.FRM_PerfDataType = New Global.System.Windows.Forms.GroupBox With {.Name = "FRM_PerfDataType", .Text = "Perf Data Type"}
        Me.LBL_ThorleyReference = New Global.System.Windows.Forms.Label With {.Name = "LBL_ThorleyReference", .Text = "Thorley Reference", .AutoSize = True}
        Me.GroupBox2 = New Global.System.Windows.Forms.GroupBox With {.Name = "GroupBox2", .Text = "Group Box 2"}
        Me.AftCheckedGroupBox1 = New Global.CodeBase.AFTCheckedGroupBox With {.Name = "AftCheckedGroupBox1", .Text = "Aft Checked Group Box 1"}
        Me.AftCheckedGroupBox2 = New Global.CodeBase.AFTCheckedGroupBox With {.Name = "AftCheckedGroupBox2", .Text = "Aft Checked Group Box 2"}
        Me.GRA_DynPerformance = New Global.DevExpress.XtraCharts.ChartControl With {.Name = "GRA_DynPerformance", .Size = New Size(360, 180)}
        Me.btn_GRA_DynPerformanceExpand = New System.Windows.Forms.Button With {.Name = "btn_GRA_DynPerformanceExpand", .Text = "GRA Dyn Performance Expand"}
        Me.TXT_DecelCalcInt = New System.Windows.Forms.TextBox With {.Name = "TXT_DecelCalcInt"}
        Me.LBL_DecelCalcInt = New System.Windows.Forms.Label With {.Name = "LBL_DecelCalcInt", .Text = "Decel Calc Int", .AutoSize = True}
        Me.LBL_DecelCalcIntUnits = New System.Windows.Forms.Label With {.Name = "LBL_DecelCalcIntUnits", .Text = "Decel Calc Int Units", .AutoSize = True}
        Me.LBL_FluidVelValveClosureText = New System.Windows.Forms.Label With {.Name = "LBL_FluidVelValveClosureText", .Text = "Fluid Vel Valve Closure Text", .AutoSize = True}
        Me.LBL_FluidVelValveClosureBar = New System.Windows.Forms.Label With {.Name = "LBL_FluidVelValveClosureBar", .Text = "Fluid Vel Valve Closure Bar", .AutoSize = True}
        Me.LBL_ForwardVelNote = New System.Windows.Forms.Label With {.Name = "LBL_ForwardVelNote", .Text = "Forward Vel Note", .AutoSize = True}
        Me.BTN_EditTransGrid_OpeningTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_OpeningTransient", .Text = "Edit Trans Grid Opening Transient"}
        Me.BTN_EditTransGrid_ClosingTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_ClosingTransient", .Text = "Edit Trans Grid Closing Transient"}
        Me.BTN_EditCvThetaGrid = New AFTButtonSplit With {.Name = "BTN_EditCvThetaGrid", .Text = "Edit Cv Theta Grid"}
        Me.LBL_DimensionalSizeCaution = New System.Windows.Forms.Label With {.Name = "LBL_DimensionalSizeCaution", .Text = "Dimensional Size Caution", .AutoSize = True}
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel With {.Name = "LBL_LayersInfoHelp", .Text = "Layers Info Help", .AutoSize = True}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.mAddTime, Me.mCvVsTime, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
        '
        'The layout: the number, name and library boxes, the pipes and elevation frames and OK, Cancel,
        'Jump and Help at the top, the specification tabs below. Valve Model holds the loss model and
        'its value, the base area, the close velocity and the pressure to reopen in the places the
        'code stacks them; Loss Multipliers the multiplier table; the inertia model's swing check
        'data and graphs stay on their own page, which ArrangeForm hides.
        '
        Me.ClientSize = New Size(821, 712)
        JunctionHeader(Me, 725)
        Put(Me, Me.FRM_Pipes, 353, 2, 250, 48, "")
        'SetPipeLabels writes the pipes' numbers beside their captions.
        Put(Me.FRM_Pipes, Me.LBL_UpstreamPipe, 8, 13, Text:="Upstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Upstream, 112, 13, 130, 15, "")
        Put(Me.FRM_Pipes, Me.LBL_DownstreamPipe, 8, 29, Text:="Downstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Downstream, 112, 29, 130, 15, "")
        Put(Me, Me.FRM_Elevation, 353, 52, 360, 70, "Ele&vation")
        Put(Me.FRM_Elevation, Me.LBL_ElevationIn, 8, 21, Text:="Inlet:")
        Put(Me.FRM_Elevation, Me.TXT_Elevation, 55, 18, 63)
        Put(Me.FRM_Elevation, Me.LBL_ElevationOut, 128, 21, Text:="Outlet:")
        Put(Me.FRM_Elevation, Me.TXT_ElevationOut, 178, 18, 63)
        Put(Me.FRM_Elevation, Me.CMB_ElevationUnits, 250, 18, 91)
        Put(Me.FRM_Elevation, Me.CHK_ElevationSame, 8, 44, Text:="Outlet Same as Inlet")
        Place(Me.TAB_Specs, Me.TAB_ValveModel, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Sizing, Me.TAB_Notes, Me.TAB_Status, Me.TAB_InertiaModel,
            Me.TAB_LossMultipliers, Me.TAB_DesignAlerts)
        Put(Me, Me.TAB_Specs, 10, 126, 801, 580)
        For Each Page In {Tuple.Create(Of Control, Control, String)(Me.TAB_ValveModel, Me._FRM_TabFolder_0, "Valve Mode&l"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Transient, Me._FRM_TabFolder_1, "T&ransient"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Optional, Me._FRM_TabFolder_2, "O&ptional"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Sizing, Me._FRM_TabFolder_3, "Cost"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Notes, Me._FRM_TabFolder_4, "No&tes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Status, Me._FRM_TabFolder_5, "S&tatus")}
            Page.Item1.Text = Page.Item3
            Put(Page.Item1, Page.Item2, 0, 0, 791, 552)
        Next
        Me.TAB_InertiaModel.Text = "Inertia Model"
        Me.TAB_LossMultipliers.Text = "Loss &Multipliers"
        Me.TAB_DesignAlerts.Text = "&Design Alerts"
        Put(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts, 0, 0, 791, 552)
        CommonPages(Me, Me._FRM_DesignAlerts, Me._FRM_TabFolder_4, Me._FRM_TabFolder_5, 791, 552)
        '
        'Valve Model
        '
        Dim F0 As Control = Me._FRM_TabFolder_0
        Put(F0, Me.FRM_LossModel, 10, 10, 250, 77, "Loss Model")
        Put(Me.FRM_LossModel, Me.OPT_Loss_ResistanceCurve, 130, 18, Text:="Resistance Curve")
        Put(Me.FRM_LossModel, Me.OPT_Loss_KConstant, 12, 18, Text:="&K Factor")
        Put(Me.FRM_LossModel, Me.OPT_Loss_KvConstant, 12, 36, Text:="K&v")
        Put(Me.FRM_LossModel, Me.OPT_Loss_Cv, 12, 54, Text:="C&v")
        Put(F0, Me.FRM_LossValues, 270, 10, 300, 77, "Loss")
        Put(Me.FRM_LossValues, Me.LBL_Loss, 10, 23, Text:="Full Open Cv:")
        Put(Me.FRM_LossValues, Me.TXT_Loss, 95, 20, 70)
        Put(Me.FRM_LossValues, Me.BTN_Constants, 10, 18, 120, 23, "Curve Constants...")
        Put(Me.FRM_LossValues, Me.BTN_CVInfo, 180, 18, 24, 23, "?")
        Put(Me.FRM_LossValues, Me.BTN_CVGuide, 210, 18, 80, 23, "Cv Guide...")
        Put(Me.FRM_LossValues, Me.BTN_GetNominalID, 10, 46, 150, 23, "Get Nominal ID")
        Me.BTN_GetNominalID.Visible = False
        Put(F0, Me.FRM_BaseAreaType, 10, 92, 400, 48, "Base Area")
        Put(Me.FRM_BaseAreaType, Me.CMB_BaseAreaType, 10, 18, 170)
        Put(Me.FRM_BaseAreaType, Me.TXT_UserBaseArea, 185, 18, 60)
        Put(Me.FRM_BaseAreaType, Me.CMB_UserBaseAreaUnits, 250, 18, 90)
        Put(F0, Me.TXT_BaseArea, 415, 119, 170)
        Me.TXT_BaseArea.ReadOnly = True
        Me.TXT_BaseArea.BorderStyle = BorderStyle.None
        Me.TXT_BaseArea.BackColor = SystemColors.Control
        Put(F0, Me.FRM_CloseVelocity, 10, 145, 250, 50, "Close Velocity")
        Put(Me.FRM_CloseVelocity, Me.TXT_CloseVelocity, 10, 20, 60)
        Put(Me.FRM_CloseVelocity, Me.CMB_CloseVelocityUnits, 75, 20, 90)
        Put(Me.FRM_CloseVelocity, Me.LBL_ForwardVelNote, 10, 46, 230, 17, "(Forward flow velocity is positive)")
        Put(F0, Me.FRM_DeltaPressure, 270, 145, 300, 70, "Delta Pressure/Head to Reopen")
        Put(Me.FRM_DeltaPressure, Me.OPT_DeltaPressureType_Pressure, 10, 18, Text:="Pressure")
        Put(Me.FRM_DeltaPressure, Me.OPT_DeltaPressureType_Head, 100, 18, Text:="Head")
        Put(Me.FRM_DeltaPressure, Me.LBL_DeltaPressure, 10, 45, Text:="Delta Pressure:")
        Put(Me.FRM_DeltaPressure, Me.TXT_DeltaPressure, 110, 42, 60)
        Put(Me.FRM_DeltaPressure, Me.CMB_DeltaPressureUnits, 175, 42, 90)
        Put(F0, Me.FRM_RestrictedArea, 10, 240, 560, 100, "Restricted Area")
        Put(Me.FRM_RestrictedArea, Me.TXT_RestrictedArea, 10, 20, 60)
        Put(Me.FRM_RestrictedArea, Me.CMB_RestrictedAreaUnits, 75, 20, 90)
        For Each r In {Tuple.Create(Of Control, Control, Control, Control, Integer, String)(Me.LBL_ID, Me.TXT_ID, Me.BTN_IDInfo, Me.LBL_IDOptional, 46, "ID:"),
                       Tuple.Create(Of Control, Control, Control, Control, Integer, String)(Me.LBL_FD, Me.TXT_FD, Me.BTN_FDInfo, Me.LBL_FDOptional, 70, "Fd:")}
            Put(Me.FRM_RestrictedArea, r.Item1, 10, r.Item5 + 3, Text:=r.Item6)
            Put(Me.FRM_RestrictedArea, r.Item2, 60, r.Item5, 60)
            Put(Me.FRM_RestrictedArea, r.Item3, 125, r.Item5 - 1, 24, 23, "?")
            Put(Me.FRM_RestrictedArea, r.Item4, 155, r.Item5 + 3, Text:="(Optional)")
        Next
        Put(Me.FRM_RestrictedArea, Me.CMB_IDUnits, 225, 46, 90)
        Put(Me.FRM_RestrictedArea, Me.LBL_FL, 330, 23, Text:="FL:")
        Put(Me.FRM_RestrictedArea, Me.TXT_FL, 370, 20, 60)
        Put(Me.FRM_RestrictedArea, Me.BTN_FLInfo, 435, 19, 24, 23, "?")
        Put(Me.FRM_RestrictedArea, Me.LBL_FLOptional, 465, 23, Text:="(Optional)")
        Put(Me.FRM_RestrictedArea, Me.LBL_xt, 330, 49, Text:="xT:")
        Put(Me.FRM_RestrictedArea, Me.TXT_xt, 370, 46, 60)
        Put(F0, Me.LBL_DimensionalSizeCaution, 25, 490, 740, 17, "")
        Put(F0, Me.TXT_Check, 600, 10, 60)
        Me.TXT_Check.Visible = False
        '
        'Loss Multipliers
        '
        Dim LM As Control = Me.TAB_LossMultipliers
        Put(LM, Me.LBL_MultiplierDiameterUnits, 10, 13, Text:="Diameter Units:")
        Put(LM, Me.CMB_MultiplierDiameterUnits, 110, 10, 90)
        Put(LM, Me.GRD_LossMultiplier, 10, 40, 420, 300)
        Put(LM, Me.LBL_OptionalColor, 440, 44, 20, 14, "")
        Put(LM, Me.BTN_EditLossGrid, 10, 346, 103, 23, "Edit Table")
        Put(LM, Me.PIC_ButtonImage_EditLossGrid, 120, 346, 20, 20)
        Me.PIC_ButtonImage_EditLossGrid.Visible = False
        Put(LM, Me.BTN_ScaleMultiplier, 150, 346, 150, 23, "Scale Multipliers...")
        '
        'Inertia Model (hidden by ArrangeForm): the swing check valve's model, geometry and
        'performance data with their graphs, and the multiplier curve tabs.
        '
        Place(Me.TAB_Curve, Me.TAB_Curve_Graph, Me.TAB_Parameters)
        Me.TAB_Curve_Graph.Text = "Graph"
        Me.TAB_Parameters.Text = "Parameters"
        Place(Me.TAB_Curve_Graph, Me.GRA_Curve, Me.LBL_MaxAxisValue, Me.TXT_MaxAxisValue, Me.BTN_UpdateGraph)
        Place(Me.TAB_Parameters, Me.IMG_Equation, Me.GRD_Constants)
        Place(Me.FRM_SwingCheck_Model, OptionGroup(Me.OPT_ForceBalance, Me.OPT_UserSpecFluidVel, Me.OPT_EstimateFluidVel), Me.BTN_ForceBalance_Help,
            Me.BTN_ForceBalanceData)
        Place(Me.FRM_PerfDataType, OptionGroup(Me.OPT_PerfData_Dim, Me.OPT_PerfData_User, Me.OPT_PerfData_NonDim), Me.BTN_UserPerfData)
        Place(Me.FRM_ValveCvData, Me.GRD_CvVsTheta, Me.BTN_EditCvThetaGrid, Me.BTN_ShowCVThetaGraph)
        Place(Me.TAB_InertiaModel, Me.FRM_SwingCheck_Model, Me.FRM_PerfDataType, Me.FRM_ValveCvData, Me.BTN_Help_SubmergedWeight,
            Me.BTN_Help_SwingCheckInertia, OptionGroup(Me.OPT_ValveOrientation_SpecifyAngle, Me.OPT_ValveOrientation_Vertical, Me.OPT_ValveOrientation_Horizontal),
            Me.LBL_ValveOrientationAngle, Me.CMB_ValveOrientationAngle, Me.PIC_ValveOrientationAngle, Me.PIC_CheckValveDiagram, Me.LBL_FullyClosedAngle,
            Me.TXT_FullyClosedAngle, Me.LBL_FullyOpenAngle, Me.TXT_FullyOpenAngle, Me.LBL_SpringConstant, Me.TXT_SpringConstant, Me.CMB_SpringConstantUnits,
            Me.LBL_ValveClosedTorque, Me.TXT_ValveClosedTorque, Me.CMB_ValveClosedTorqueUnits, Me.LBL_DiskInertia, Me.TXT_DiskInertia, Me.CMB_DiskInertiaUnits,
            Me.LBL_DiskArea, Me.TXT_DiskArea, Me.CMB_DiskAreaUnits, Me.LBL_DiskWeight, Me.TXT_DiskWeight, Me.CMB_DiskWeightUnits, Me.LBL_LengthToCG,
            Me.TXT_LengthToCG, Me.CMB_LengthToCGUnits, Me.LBL_MinFullOpenVelocity, Me.TXT_MinFullOpenVelocity, Me.CMB_MinFullOpenVelocityUnits,
            Me.LBL_DecelCalcInt, Me.TXT_DecelCalcInt, Me.LBL_DecelCalcIntUnits, Me.LBL_ValveType, Me.CMB_DynPerformance, Me.BTN_ValvePerformanceHelp,
            Me.GRA_DynPerformance, Me.btn_GRA_DynPerformanceExpand, Me.LBL_ThorleyReference, Me.LBL_FluidVelValveClosureText, Me.LBL_FluidVelValveClosureBar,
            Me.LST_Constraints, Me.LBL_Constraints, Me.BTN_SelectConstraint_All, Me.BTN_SelectConstraint_None, Me.BTN_SelectConstraint_Invert,
            Me.BTN_Constraints, Me.TAB_Curve)
        '
        'Transient (hidden by ArrangeForm): the special condition and the opening and closing
        'transient data.
        '
        Dim F1 As Control = Me._FRM_TabFolder_1
        Put(F1, Me.FRM_ApplyTransient, 13, 10, 330, 63, "Transient Special Condition")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, 11, 17, Text:="&None")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_Ignore, 11, 38, Text:="I&gnore Transient Data")
        Put(F1, Me.FRM_TransientData, 360, 10, 300, 450, "Transient Data")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, 16, 18, Text:="Absolute Transient")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Relative, 16, 38, Text:="Relative Transient")
        Place(Me.TAB_TransientData, Me.TAB_OpeningTransient, Me.TAB_ClosingTransient)
        Put(Me.FRM_TransientData, Me.TAB_TransientData, 16, 62, 270, 380)
        Me.TAB_OpeningTransient.Text = "Opening"
        Me.TAB_ClosingTransient.Text = "Closing"
        Put(Me.TAB_OpeningTransient, Me.FRM_TransientTab_OpeningTransient, 0, 0)
        Put(Me.TAB_ClosingTransient, Me.FRM_TransientTab_ClosingTransient, 0, 0)
        TransientDataFields(Me, "OpeningTransient", 262, 355)
        TransientDataFields(Me, "ClosingTransient", 262, 355)
        '
        'Optional, Cost
        '
        Dim F2 As Control = Me._FRM_TabFolder_2
        OptionalFrames(Me, F2)
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, 16, 21, Text:="&None")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_Closed, 16, 42, Text:="Closed (stays closed)")
        Put(Me.FRM_SpecialCondition, Me.CHK_AllowReopen, 34, 62, Text:="Allow Reopen")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_Open, 16, 82, Text:="Open (stays open)")
        Put(F2, Me.FRM_Display, 450, 8, 149, 72)
        Dim F3 As Control = Me._FRM_TabFolder_3
        Put(F3, Me.FRM_Sizing, 17, 100, 268, 60, "Sizing")
        Put(Me.FRM_Sizing, Me.BTN_SizingSummary, 10, 22, 116, 23, "Sizing Summar&y...")
        Me.OPT_IncludeCost_DoNotInclude.Text = "Do Not Inclu&de Cost in Report"
        Me.OPT_IncludeCost_CostReportOnly.Text = "Include Cost in &Report"
        Me.OPT_IncludeCost_All.Text = "&Include in Cost Report and Sizing Calculations"
        Put(F3, OptionGroup(Me.OPT_IncludeCost_DoNotInclude, Me.OPT_IncludeCost_CostReportOnly, Me.OPT_IncludeCost_All), 17, 12)
        Put(F3, Me.LBL_CostDBDesc, 330, 16, Text:="Cost Information:")
        Put(F3, Me.LST_CostsInfo, 330, 32, 334, 200)
        Put(F3, Me.BTN_SetJctCost, 330, 240, 155, 23, "Cost Application...")
    End Sub

End Class

Partial Friend Class AssignedFlow_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout): the
    'name and number on top, the specification tabs below, each page's controls in its folder panel.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Assigned Flow Properties"
        Me.OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualSequential", .Text = "Start Transient Dual Sequential", .AutoSize = True}
        Me.OPT_StartTransient_Single = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Single", .Text = "Start Transient Single", .AutoSize = True}
        Me.OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualCyclic", .Text = "Start Transient Dual Cyclic", .AutoSize = True}
        Me.TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_FirstEvent"}
        Me.TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_SecondEvent"}
        Me.CHK_ReferencePressure = New System.Windows.Forms.CheckBox With {.Name = "CHK_ReferencePressure", .Text = "Reference Pressure", .AutoSize = True}
        Me.TXT_ReferencePressure = New System.Windows.Forms.TextBox With {.Name = "TXT_ReferencePressure"}
        Me.CMB_ReferencePressureUnits = New AFTUnitComboBox With {.Name = "CMB_ReferencePressureUnits"}
        Me.OPT_ReferencePressure_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReferencePressure_Pressure", .Text = "Reference Pressure Pressure", .AutoSize = True}
        Me.CMB_IconSize = New AFTComboBox With {.Name = "CMB_IconSize"}
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox With {.Name = "CHK_DefaultIconSize", .Text = "Default Icon Size", .AutoSize = True}
        Me.LBL_IconSize = New System.Windows.Forms.Label With {.Name = "LBL_IconSize", .Text = "Icon Size", .AutoSize = True}
        Me.TXT_DesignFactorJct = New System.Windows.Forms.TextBox With {.Name = "TXT_DesignFactorJct"}
        Me.CMB_InitialPressureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialPressureUnits"}
        Me.TXT_InitialPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialPressure"}
        Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Pressure", .Text = "Initial Pressure Pressure", .AutoSize = True}
        Me.TXT_Loss = New System.Windows.Forms.TextBox With {.Name = "TXT_Loss"}
        Me.TAB_Specs = New AFTTab With {.Name = "TAB_Specs"}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
        Me.TAB_TransientData_SecondTransient = New AFTTabPage With {.Name = "TAB_TransientData_SecondTransient", .Text = "Transient Data Second Transient"}
        Me.TAB_TransientData = New AFTTab With {.Name = "TAB_TransientData"}
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox With {.Name = "CMB_EventParameter_FirstEvent"}
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_FirstEvent", .Text = "Event Parameter First Event", .AutoSize = True}
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_FirstEvent"}
        Me.TAB_Event_FirstEvent = New AFTTabPage With {.Name = "TAB_Event_FirstEvent", .Text = "Event First Event"}
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox With {.Name = "CMB_EventParameter_SecondEvent"}
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_SecondEvent", .Text = "Event Parameter Second Event", .AutoSize = True}
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_SecondEvent"}
        Me.TAB_Event_SecondEvent = New AFTTabPage With {.Name = "TAB_Event_SecondEvent", .Text = "Event Second Event"}
        Me.TAB_Event = New AFTTab With {.Name = "TAB_Event"}
        Me.LST_DesignAlerts = New AFTCheckedListBox With {.Name = "LST_DesignAlerts", .Size = New Size(360, 180)}
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox With {.Name = "CMB_EventOperator_FirstEvent"}
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox With {.Name = "CMB_EventOperator_SecondEvent"}
        Me.OPT_ApplyTransient_None = New RadioButton With {.Name = "OPT_ApplyTransient_None", .Text = "Apply Transient None", .AutoSize = True}
        Me.CMB_SameAs = New AFTComboBox With {.Name = "CMB_SameAs"}
        Me.BTN_Jump = New System.Windows.Forms.Button With {.Name = "BTN_Jump", .Text = "Jump"}
        Me.CMB_Name = New AFTComboBox With {.Name = "CMB_Name"}
        Me.LBL_UpstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_UpstreamPipe", .Text = "Upstream Pipe", .AutoSize = True}
        Me.LBL_DownstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_DownstreamPipe", .Text = "Downstream Pipe", .AutoSize = True}
        Me.LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Upstream", .Text = "Connected Pipe Upstream", .AutoSize = True}
        Me.LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Downstream", .Text = "Connected Pipe Downstream", .AutoSize = True}
        Me.FRM_Pipes = New System.Windows.Forms.GroupBox With {.Name = "FRM_Pipes", .Text = "Pipes"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox With {.Name = "TXT_JctNumber"}
        Me.CMB_CustomList = New AFTComboBox With {.Name = "CMB_CustomList"}
        Me.CMB_ElevationUnits = New AFTUnitComboBox With {.Name = "CMB_ElevationUnits"}
        Me.TXT_Elevation = New System.Windows.Forms.TextBox With {.Name = "TXT_Elevation"}
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox With {.Name = "FRM_Elevation", .Text = "Elevation"}
        Me.CMB_FlowTypeSlurry = New AFTComboBox With {.Name = "CMB_FlowTypeSlurry"}
        Me.CMB_Fluid = New AFTComboBox With {.Name = "CMB_Fluid"}
        Me.CMB_TemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_TemperatureUnits"}
        Me.TXT_Temperature = New System.Windows.Forms.TextBox With {.Name = "TXT_Temperature"}
        Me.LBL_Temperature = New System.Windows.Forms.Label With {.Name = "LBL_Temperature", .Text = "Temperature", .AutoSize = True}
        Me.LBL_Static = New System.Windows.Forms.Label With {.Name = "LBL_Static", .Text = "Static", .AutoSize = True}
        Me.TXT_Flow = New System.Windows.Forms.TextBox With {.Name = "TXT_Flow"}
        Me.CMB_FlowUnits = New AFTUnitComboBox With {.Name = "CMB_FlowUnits"}
        Me.OPT_Flow_Mass = New System.Windows.Forms.RadioButton With {.Name = "OPT_Flow_Mass", .Text = "Flow Mass", .AutoSize = True}
        Me.OPT_Flow_Volumetric = New System.Windows.Forms.RadioButton With {.Name = "OPT_Flow_Volumetric", .Text = "Flow Volumetric", .AutoSize = True}
        Me.LBL_Fluid = New System.Windows.Forms.Label With {.Name = "LBL_Fluid", .Text = "Fluid", .AutoSize = True}
        Me.LBL_FlowRate = New System.Windows.Forms.Label With {.Name = "LBL_FlowRate", .Text = "Flow Rate", .AutoSize = True}
        Me.FRM_Flow = New System.Windows.Forms.GroupBox With {.Name = "FRM_Flow", .Text = "Flow"}
        Me.OPT_Location_Inflow = New System.Windows.Forms.RadioButton With {.Name = "OPT_Location_Inflow", .Text = "Location Inflow", .AutoSize = True}
        Me.OPT_Location_Outflow = New System.Windows.Forms.RadioButton With {.Name = "OPT_Location_Outflow", .Text = "Location Outflow", .AutoSize = True}
        Me.FRM_Type = New System.Windows.Forms.GroupBox With {.Name = "FRM_Type", .Text = "Type"}
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_0"}
        Me.TAB_FlowModel = New AFTTabPage With {.Name = "TAB_FlowModel", .Text = "Flow Model"}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_FirstTransient", .Text = "Repeat Transient First Transient", .AutoSize = True}
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_FirstTransient", .Text = "Show Graph First Transient"}
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_FirstTransient"}
        Me.TAB_TransientData_FirstTransient = New AFTTabPage With {.Name = "TAB_TransientData_FirstTransient", .Text = "Transient Data First Transient"}
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_SecondTransient", .Text = "Show Graph Second Transient"}
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_SecondTransient", .Text = "Repeat Transient Second Transient", .AutoSize = True}
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_SecondTransient"}
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Time", .Text = "Start Transient Time", .AutoSize = True}
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_FirstEvent"}
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_FirstEvent"}
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_FirstEvent"}
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_FirstEvent"}
        Me.CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_FirstEvent"}
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_FirstEvent", .Text = "Operator First Event", .AutoSize = True}
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_FirstEvent", .Text = "Event Second Object First Event", .AutoSize = True}
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_FirstEvent", .Text = "Event First Object First Event", .AutoSize = True}
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_FirstEvent", .Text = "Event Value First Event", .AutoSize = True}
        Me.CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_SecondEvent"}
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_SecondEvent"}
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_SecondEvent"}
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_SecondEvent"}
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_SecondEvent"}
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_SecondEvent", .Text = "Event Value Second Event", .AutoSize = True}
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_SecondEvent", .Text = "Event First Object Second Event", .AutoSize = True}
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_SecondEvent", .Text = "Event Second Object Second Event", .AutoSize = True}
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_SecondEvent", .Text = "Operator Second Event", .AutoSize = True}
        Me.FRM_Event = New System.Windows.Forms.GroupBox With {.Name = "FRM_Event", .Text = "Event"}
        Me.OPT_ApplyTransient_NoReflections = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_NoReflections", .Text = "Apply Transient No Reflections", .AutoSize = True}
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_Ignore", .Text = "Apply Transient Ignore", .AutoSize = True}
        Me.LBL_InfinitePipe = New System.Windows.Forms.Label With {.Name = "LBL_InfinitePipe", .Text = "Infinite Pipe", .AutoSize = True}
        Me.FRM_ApplyTransient = New System.Windows.Forms.GroupBox With {.Name = "FRM_ApplyTransient", .Text = "Apply Transient"}
        Me.CHK_Periodic = New System.Windows.Forms.CheckBox With {.Name = "CHK_Periodic", .Text = "Periodic", .AutoSize = True}
        Me.CMB_AmplitudeUnits = New AFTUnitComboBox With {.Name = "CMB_AmplitudeUnits"}
        Me.TXT_Amplitude = New System.Windows.Forms.TextBox With {.Name = "TXT_Amplitude"}
        Me.TXT_Frequency = New System.Windows.Forms.TextBox With {.Name = "TXT_Frequency"}
        Me.CHK_ChoppedSine = New System.Windows.Forms.CheckBox With {.Name = "CHK_ChoppedSine", .Text = "Chopped Sine", .AutoSize = True}
        Me.LBL_Amplitude = New System.Windows.Forms.Label With {.Name = "LBL_Amplitude", .Text = "Amplitude", .AutoSize = True}
        Me.LBL_Frequency = New System.Windows.Forms.Label With {.Name = "LBL_Frequency", .Text = "Frequency", .AutoSize = True}
        Me.FRM_Periodic = New System.Windows.Forms.GroupBox With {.Name = "FRM_Periodic", .Text = "Periodic"}
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_1"}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me.OPT_ReferencePressure_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReferencePressure_Head", .Text = "Reference Pressure Head", .AutoSize = True}
        Me.FRM_ReferencePressure = New System.Windows.Forms.GroupBox With {.Name = "FRM_ReferencePressure", .Text = "Reference Pressure"}
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button With {.Name = "BTN_ChangeIcon", .Text = "Change Icon"}
        Me.IMG_Icon = New System.Windows.Forms.PictureBox With {.Name = "IMG_Icon"}
        Me.FRM_Icon = New System.Windows.Forms.GroupBox With {.Name = "FRM_Icon", .Text = "Icon"}
        Me.LBL_DesignFactorJct = New System.Windows.Forms.Label With {.Name = "LBL_DesignFactorJct", .Text = "Design Factor Jct", .AutoSize = True}
        Me.FRM_Design = New System.Windows.Forms.GroupBox With {.Name = "FRM_Design", .Text = "Design"}
        Me.CMB_InitialTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialTemperatureUnits"}
        Me.TXT_InitialTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialTemperature"}
        Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Head", .Text = "Initial Pressure Head", .AutoSize = True}
        Me.LBL_InitialTemperature = New System.Windows.Forms.Label With {.Name = "LBL_InitialTemperature", .Text = "Initial Temperature", .AutoSize = True}
        Me.LBL_InitialPressure = New System.Windows.Forms.Label With {.Name = "LBL_InitialPressure", .Text = "Initial Pressure", .AutoSize = True}
        Me.FRM_InitialPressure = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialPressure", .Text = "Initial Pressure"}
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayNumber", .Text = "Display Number", .AutoSize = True}
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayName", .Text = "Display Name", .AutoSize = True}
        Me.FRM_Display = New System.Windows.Forms.GroupBox With {.Name = "FRM_Display", .Text = "Display"}
        Me.LBL_Loss = New System.Windows.Forms.Label With {.Name = "LBL_Loss", .Text = "Loss", .AutoSize = True}
        Me.FRM_LossFactor = New System.Windows.Forms.GroupBox With {.Name = "FRM_LossFactor", .Text = "Loss Factor"}
        Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_None", .Text = "Special Condition None", .AutoSize = True}
        Me.OPT_SpecialCondition_FlowOff = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_FlowOff", .Text = "Special Condition Flow Off", .AutoSize = True}
        Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox With {.Name = "FRM_SpecialCondition", .Text = "Special Condition"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2"}
        Me.TAB_Optional = New AFTTabPage With {.Name = "TAB_Optional", .Text = "Optional"}
        Me.LST_CostsInfo = New AFTListBox With {.Name = "LST_CostsInfo", .Size = New Size(360, 180)}
        Me.BTN_SetJctCost = New System.Windows.Forms.Button With {.Name = "BTN_SetJctCost", .Text = "Set Jct Cost"}
        Me.OPT_IncludeCost_DoNotInclude = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_DoNotInclude", .Text = "Include Cost Do Not Include", .AutoSize = True}
        Me.OPT_IncludeCost_CostReportOnly = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_CostReportOnly", .Text = "Include Cost Cost Report Only", .AutoSize = True}
        Me.OPT_IncludeCost_All = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_All", .Text = "Include Cost All", .AutoSize = True}
        Me.FRM_Sizing = New System.Windows.Forms.GroupBox With {.Name = "FRM_Sizing", .Text = "Sizing"}
        Me.LBL_CostDBDesc = New System.Windows.Forms.Label With {.Name = "LBL_CostDBDesc", .Text = "Cost DB Desc", .AutoSize = True}
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_3"}
        Me.TAB_Sizing = New AFTTabPage With {.Name = "TAB_Sizing", .Text = "Sizing"}
        Me.BTN_ClearText = New System.Windows.Forms.Button With {.Name = "BTN_ClearText", .Text = "Clear Text"}
        Me.TXT_Notes = New System.Windows.Forms.TextBox With {.Name = "TXT_Notes"}
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_4"}
        Me.TAB_Notes = New AFTTabPage With {.Name = "TAB_Notes", .Text = "Notes"}
        Me.LST_Undefined = New AFTListBox With {.Name = "LST_Undefined", .Size = New Size(360, 180)}
        Me.LBL_Undefined = New System.Windows.Forms.Label With {.Name = "LBL_Undefined", .Text = "Undefined", .AutoSize = True}
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_5"}
        Me.TAB_Status = New AFTTabPage With {.Name = "TAB_Status", .Text = "Status"}
        Me.LBL_ReadOnly = New System.Windows.Forms.Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True}
        Me.LBL_JctNumber = New System.Windows.Forms.Label With {.Name = "LBL_JctNumber", .Text = "Jct Number", .AutoSize = True}
        Me.LBL_SameAs = New System.Windows.Forms.Label With {.Name = "LBL_SameAs", .Text = "Same As", .AutoSize = True}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name", .AutoSize = True}
        Me.LBL_CustomList = New System.Windows.Forms.Label With {.Name = "LBL_CustomList", .Text = "Custom List", .AutoSize = True}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mAddTime", .Text = "Add Time"}
        Me.TAB_DesignAlerts = New AFTTabPage With {.Name = "TAB_DesignAlerts", .Text = "Design Alerts"}
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel With {.Name = "_FRM_DesignAlerts"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label 3", .AutoSize = True}
        Me.BTN_DAInvert = New System.Windows.Forms.Button With {.Name = "BTN_DAInvert", .Text = "DA Invert"}
        Me.BTN_DAAll = New System.Windows.Forms.Button With {.Name = "BTN_DAAll", .Text = "DA All"}
        Me.BTN_DANone = New System.Windows.Forms.Button With {.Name = "BTN_DANone", .Text = "DA None"}
        Me.BTN_DAManager = New System.Windows.Forms.Button With {.Name = "BTN_DAManager", .Text = "DA Manager"}
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.BTN_EditTransGrid_FirstTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_FirstTransient", .Text = "Edit Trans Grid First Transient"}
        Me.BTN_EditTransGrid_SecondTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_SecondTransient", .Text = "Edit Trans Grid Second Transient"}
        Me.FRM_HeatType = New System.Windows.Forms.GroupBox With {.Name = "FRM_HeatType", .Text = "Heat Type"}
        Me.OPT_HeatType_Enthalpy = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatType_Enthalpy", .Text = "Heat Type Enthalpy", .AutoSize = True}
        Me.OPT_HeatType_Temperature = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatType_Temperature", .Text = "Heat Type Temperature", .AutoSize = True}
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel With {.Name = "LBL_LayersInfoHelp", .Text = "Layers Info Help", .AutoSize = True}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.mAddTime, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
        '
        'The layout: the number, name and library boxes, the pipes and elevation frames and OK, Cancel,
        'Jump and Help at the top, the specification tabs below; Flow Model holds the flow location,
        'the flow and the loss factor, Transient the special condition, the periodic flow and the
        'initiation with its events at the left and the transient data at the right.
        '
        Me.ClientSize = New Size(835, 712)
        JunctionHeader(Me, 740)
        Put(Me, Me.FRM_Pipes, 353, 2, 250, 48, "")
        Put(Me.FRM_Pipes, Me.LBL_UpstreamPipe, 8, 13, Text:="Upstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Upstream, 112, 13, Text:="")
        Put(Me.FRM_Pipes, Me.LBL_DownstreamPipe, 8, 29, Text:="Downstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Downstream, 112, 29, Text:="")
        Put(Me, Me.FRM_Elevation, 353, 52, 203, 47, "Ele&vation")
        Put(Me.FRM_Elevation, Me.TXT_Elevation, 12, 19, 63)
        Put(Me.FRM_Elevation, Me.CMB_ElevationUnits, 79, 19, 91)
        Place(Me.TAB_Specs, Me.TAB_FlowModel, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Sizing, Me.TAB_Notes, Me.TAB_Status, Me.TAB_DesignAlerts)
        Put(Me, Me.TAB_Specs, 10, 126, 815, 580)
        For Each Page In {Tuple.Create(Of Control, Control, String)(Me.TAB_FlowModel, Me._FRM_TabFolder_0, "Flow Mode&l"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Transient, Me._FRM_TabFolder_1, "T&ransient"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Optional, Me._FRM_TabFolder_2, "O&ptional"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Sizing, Me._FRM_TabFolder_3, "Cost"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Notes, Me._FRM_TabFolder_4, "No&tes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Status, Me._FRM_TabFolder_5, "S&tatus"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts, "&Design Alerts")}
            Page.Item1.Text = Page.Item3
            Put(Page.Item1, Page.Item2, 0, 0, 805, 552)
        Next
        CommonPages(Me, Me._FRM_DesignAlerts, Me._FRM_TabFolder_4, Me._FRM_TabFolder_5, 805, 552)
        '
        'Flow Model
        '
        Dim F0 As Control = Me._FRM_TabFolder_0
        Put(F0, Me.FRM_Type, 10, 10, 265, 48, "Flow Location")
        Put(Me.FRM_Type, Me.OPT_Location_Inflow, 10, 20, Text:="Inflow")
        Put(Me.FRM_Type, Me.OPT_Location_Outflow, 120, 20, Text:="Outflow")
        Put(F0, Me.FRM_Flow, 10, 65, 265, 93, "Flow")
        Put(Me.FRM_Flow, Me.OPT_Flow_Volumetric, 10, 20, Text:="Volumetric")
        Put(Me.FRM_Flow, Me.OPT_Flow_Mass, 120, 20, Text:="Mass")
        Put(Me.FRM_Flow, Me.LBL_FlowRate, 10, 52, Text:="Flow Rate:")
        Put(Me.FRM_Flow, Me.TXT_Flow, 90, 49, 70)
        Put(Me.FRM_Flow, Me.CMB_FlowUnits, 165, 49, 90)
        Put(Me.FRM_Flow, Me.CMB_FlowTypeSlurry, 261, 49, 100)
        Put(F0, Me.FRM_LossFactor, 10, 165, 265, 48, "Loss Factor")
        Put(Me.FRM_LossFactor, Me.LBL_Loss, 10, 22, Text:="K:")
        Put(Me.FRM_LossFactor, Me.TXT_Loss, 90, 19, 70)
        Put(F0, Me.LBL_Fluid, 300, 13, Text:="Fluid:")
        Put(F0, Me.CMB_Fluid, 400, 10, 160)
        Put(F0, Me.LBL_Temperature, 300, 38, Text:="Temperature:")
        Put(F0, Me.TXT_Temperature, 400, 35, 70)
        Put(F0, Me.CMB_TemperatureUnits, 475, 35, 90)
        Put(F0, Me.LBL_Static, 570, 38, Text:="(Static)")
        '
        'Transient
        '
        Dim F1 As Control = Me._FRM_TabFolder_1
        Put(F1, Me.FRM_ApplyTransient, 13, 10, 330, 80, "Transient Special Condition")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, 11, 17, Text:="&None")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_NoReflections, 11, 37, Text:="No &Reflections (Infinite Pipe)")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_Ignore, 11, 57, Text:="I&gnore Transient Data")
        Put(F1, Me.LBL_InfinitePipe, 13, 94, 330, 17, "")
        Put(F1, Me.CHK_Periodic, 21, 114, Text:="&Periodic Flow")
        Put(F1, Me.FRM_Periodic, 13, 134, 330, 75, "")
        Put(Me.FRM_Periodic, Me.LBL_Amplitude, 10, 15, Text:="Amplitude:")
        Put(Me.FRM_Periodic, Me.TXT_Amplitude, 90, 12, 70)
        Put(Me.FRM_Periodic, Me.CMB_AmplitudeUnits, 165, 12, 90)
        Put(Me.FRM_Periodic, Me.LBL_Frequency, 10, 40, Text:="Frequency (Hz):")
        Put(Me.FRM_Periodic, Me.TXT_Frequency, 110, 37, 70)
        Put(Me.FRM_Periodic, Me.CHK_ChoppedSine, 190, 38, Text:="Chopped Sine")
        Put(F1, Me.FRM_Event, 13, 215, 330, 330, "Initiation of Transient")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Time, 22, 18, Text:="T&ime")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Single, 22, 38, Text:="&Single Event")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualCyclic, 140, 18, Text:="Dual Event C&yclic")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualSequential, 140, 38, Text:="Dual Event Se&quential")
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent)
        Put(Me.FRM_Event, Me.TAB_Event, 16, 62, 300, 260)
        Me.TAB_Event_FirstEvent.Text = "First Event"
        Me.TAB_Event_SecondEvent.Text = "S&econd Event"
        Put(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent, 0, 0)
        Put(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent, 0, 0)
        EventFields(Me, "FirstEvent")
        EventFields(Me, "SecondEvent")
        Put(F1, Me.FRM_TransientData, 360, 10, 300, 450, "Transient Data")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, 16, 18, Text:="Absolute Transient")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Relative, 16, 38, Text:="Relative Transient")
        Place(Me.TAB_TransientData, Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient)
        Put(Me.FRM_TransientData, Me.TAB_TransientData, 16, 62, 270, 380)
        Me.TAB_TransientData_FirstTransient.Text = "Transient"
        Me.TAB_TransientData_SecondTransient.Text = "Second Transient"
        Put(Me.TAB_TransientData_FirstTransient, Me.FRM_TransientTab_FirstTransient, 0, 0)
        Put(Me.TAB_TransientData_SecondTransient, Me.FRM_TransientTab_SecondTransient, 0, 0)
        TransientDataFields(Me, "FirstTransient", 262, 355)
        TransientDataFields(Me, "SecondTransient", 262, 355)
        '
        'Optional, Cost
        '
        Dim F2 As Control = Me._FRM_TabFolder_2
        OptionalFrames(Me, F2)
        Put(F2, Me.LBL_LayersInfoHelp, 14, 300, 234, 56)
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, 16, 21, Text:="&None")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_FlowOff, 16, 42, Text:="Flow Off")
        Put(F2, Me.FRM_ReferencePressure, 250, 192, 300, 66, "")
        Put(F2, Me.CHK_ReferencePressure, 258, 171, Text:="Reference Pressure")
        Put(Me.FRM_ReferencePressure, Me.OPT_ReferencePressure_Head, 16, 12, Text:="Hea&d (HGL)")
        Put(Me.FRM_ReferencePressure, Me.OPT_ReferencePressure_Pressure, 112, 12, Text:="Pressu&re")
        Put(Me.FRM_ReferencePressure, Me.TXT_ReferencePressure, 14, 38, 67)
        Put(Me.FRM_ReferencePressure, Me.CMB_ReferencePressureUnits, 89, 38, 96)
        Put(F2, Me.FRM_HeatType, 250, 264, 250, 45, "Heat Transfer Basis")
        Put(Me.FRM_HeatType, Me.OPT_HeatType_Temperature, 16, 18, Text:="Temperature")
        Put(Me.FRM_HeatType, Me.OPT_HeatType_Enthalpy, 130, 18, Text:="Enthalpy")
        Dim F3 As Control = Me._FRM_TabFolder_3
        Put(F3, Me.FRM_Sizing, 17, 12, 300, 90, "Cost Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_DoNotInclude, 10, 20, Text:="Do Not Inclu&de Cost in Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_CostReportOnly, 10, 42, Text:="Include Cost in &Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_All, 10, 64, Text:="&Include in Cost Report and Sizing Calculations")
        Put(F3, Me.LBL_CostDBDesc, 330, 16, Text:="Cost Information:")
        Put(F3, Me.LST_CostsInfo, 330, 32, 334, 200)
        Put(F3, Me.BTN_SetJctCost, 330, 240, 155, 23, "Cost Application...")
    End Sub

End Class

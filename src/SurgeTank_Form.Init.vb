Partial Friend Class SurgeTank_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout): the
    'name and number on top, the specification tabs below, each page's controls in its folder panel.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Surge Tank Properties"
        Me.LBL_FlowArea = New System.Windows.Forms.Label With {.Name = "LBL_FlowArea", .Text = "Flow Area", .AutoSize = True}
        Me.LBL_TankHeight = New System.Windows.Forms.Label With {.Name = "LBL_TankHeight", .Text = "Tank Height", .AutoSize = True}
        Me.LBL_SurfacePressure = New System.Windows.Forms.Label With {.Name = "LBL_SurfacePressure", .Text = "Surface Pressure", .AutoSize = True}
        Me.TAB_Pipes = New AFTTabPage With {.Name = "TAB_Pipes", .Text = "Pipes"}
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_1"}
        Me.BTN_MakePipesSame = New System.Windows.Forms.Button With {.Name = "BTN_MakePipesSame", .Text = "Make Pipes Same"}
        Me.CMB_ElevDeltaUnits = New AFTUnitComboBox With {.Name = "CMB_ElevDeltaUnits"}
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_PipeData", .Size = New Size(360, 180)}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2"}
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_FirstTransient"}
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_FirstTransient", .Text = "Show Graph First Transient"}
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_FirstTransient", .Text = "Repeat Transient First Transient", .AutoSize = True}
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_SecondTransient"}
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_SecondTransient", .Text = "Repeat Transient Second Transient", .AutoSize = True}
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_SecondTransient", .Text = "Show Graph Second Transient"}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
        Me.FRM_Event = New System.Windows.Forms.GroupBox With {.Name = "FRM_Event", .Text = "Event"}
        Me.OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualCyclic", .Text = "Start Transient Dual Cyclic", .AutoSize = True}
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Time", .Text = "Start Transient Time", .AutoSize = True}
        Me.OPT_StartTransient_Single = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Single", .Text = "Start Transient Single", .AutoSize = True}
        Me.OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualSequential", .Text = "Start Transient Dual Sequential", .AutoSize = True}
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_FirstEvent"}
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox With {.Name = "CMB_EventParameter_FirstEvent"}
        Me.CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_FirstEvent"}
        Me.TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_FirstEvent"}
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_FirstEvent"}
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_FirstEvent"}
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_FirstEvent"}
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_FirstEvent"}
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox With {.Name = "CMB_EventOperator_FirstEvent"}
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_FirstEvent", .Text = "Event Parameter First Event", .AutoSize = True}
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_FirstEvent", .Text = "Event Value First Event", .AutoSize = True}
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_FirstEvent", .Text = "Event First Object First Event", .AutoSize = True}
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_FirstEvent", .Text = "Event Second Object First Event", .AutoSize = True}
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_FirstEvent", .Text = "Operator First Event", .AutoSize = True}
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_SecondEvent"}
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox With {.Name = "CMB_EventOperator_SecondEvent"}
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_SecondEvent"}
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_SecondEvent"}
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_SecondEvent"}
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_SecondEvent"}
        Me.CMB_SameAs = New AFTComboBox With {.Name = "CMB_SameAs"}
        Me.BTN_Jump = New System.Windows.Forms.Button With {.Name = "BTN_Jump", .Text = "Jump"}
        Me.CMB_Name = New AFTComboBox With {.Name = "CMB_Name"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox With {.Name = "TXT_JctNumber"}
        Me.CMB_CustomList = New AFTComboBox With {.Name = "CMB_CustomList"}
        Me.CMB_ElevationUnits = New AFTUnitComboBox With {.Name = "CMB_ElevationUnits"}
        Me.TXT_Elevation = New System.Windows.Forms.TextBox With {.Name = "TXT_Elevation"}
        Me.LBL_ReadOnly = New System.Windows.Forms.Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True}
        Me.LBL_JctNumber = New System.Windows.Forms.Label With {.Name = "LBL_JctNumber", .Text = "Jct Number", .AutoSize = True}
        Me.LBL_SameAs = New System.Windows.Forms.Label With {.Name = "LBL_SameAs", .Text = "Same As", .AutoSize = True}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name", .AutoSize = True}
        Me.LBL_CustomList = New System.Windows.Forms.Label With {.Name = "LBL_CustomList", .Text = "Custom List", .AutoSize = True}
        Me.LBL_NeededPipes = New System.Windows.Forms.Label With {.Name = "LBL_NeededPipes", .Text = "Needed Pipes", .AutoSize = True}
        Me.TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_SecondEvent"}
        Me.CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_SecondEvent"}
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox With {.Name = "CMB_EventParameter_SecondEvent"}
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_SecondEvent", .Text = "Operator Second Event", .AutoSize = True}
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_SecondEvent", .Text = "Event Second Object Second Event", .AutoSize = True}
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_SecondEvent", .Text = "Event First Object Second Event", .AutoSize = True}
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_SecondEvent", .Text = "Event Value Second Event", .AutoSize = True}
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_SecondEvent", .Text = "Event Parameter Second Event", .AutoSize = True}
        Me.FRM_ApplyTransient = New System.Windows.Forms.GroupBox With {.Name = "FRM_ApplyTransient", .Text = "Apply Transient"}
        Me.OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_None", .Text = "Apply Transient None", .AutoSize = True}
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_Ignore", .Text = "Apply Transient Ignore", .AutoSize = True}
        Me.TAB_Optional = New AFTTabPage With {.Name = "TAB_Optional", .Text = "Optional"}
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_3"}
        Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox With {.Name = "FRM_SpecialCondition", .Text = "Special Condition"}
        Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_None", .Text = "Special Condition None", .AutoSize = True}
        Me.OPT_SpecialCondition_IgnoreSurgeTank = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_IgnoreSurgeTank", .Text = "Special Condition Ignore Surge Tank", .AutoSize = True}
        Me.FRM_Display = New System.Windows.Forms.GroupBox With {.Name = "FRM_Display", .Text = "Display"}
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayNumber", .Text = "Display Number", .AutoSize = True}
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayName", .Text = "Display Name", .AutoSize = True}
        Me.FRM_Icon = New System.Windows.Forms.GroupBox With {.Name = "FRM_Icon", .Text = "Icon"}
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox With {.Name = "CHK_DefaultIconSize", .Text = "Default Icon Size", .AutoSize = True}
        Me.CMB_IconSize = New AFTComboBox With {.Name = "CMB_IconSize"}
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button With {.Name = "BTN_ChangeIcon", .Text = "Change Icon"}
        Me.LBL_IconSize = New System.Windows.Forms.Label With {.Name = "LBL_IconSize", .Text = "Icon Size", .AutoSize = True}
        Me.IMG_Icon = New System.Windows.Forms.PictureBox With {.Name = "IMG_Icon"}
        Me.FRM_InitialHead = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialHead", .Text = "Initial Head"}
        Me.TXT_InitialPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialPressure"}
        Me.CMB_InitialPressureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialPressureUnits"}
        Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Pressure", .Text = "Initial Pressure Pressure", .AutoSize = True}
        Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Head", .Text = "Initial Pressure Head", .AutoSize = True}
        Me.TXT_ReferencePressure = New System.Windows.Forms.TextBox With {.Name = "TXT_ReferencePressure"}
        Me.CMB_ReferencePressureUnits = New AFTUnitComboBox With {.Name = "CMB_ReferencePressureUnits"}
        Me.FRM_DippingTube = New AFTCheckedGroupBox With {.Name = "FRM_DippingTube", .Text = "Dipping Tube"}
        Me.TXT_DippingTubeHeight = New System.Windows.Forms.TextBox With {.Name = "TXT_DippingTubeHeight"}
        Me.CMB_DippingTubeHeightUnits = New AFTUnitComboBox With {.Name = "CMB_DippingTubeHeightUnits"}
        Me.TXT_Polytropic = New System.Windows.Forms.TextBox With {.Name = "TXT_Polytropic"}
        Me.LBL_DippingTubeHeight = New System.Windows.Forms.Label With {.Name = "LBL_DippingTubeHeight", .Text = "Dipping Tube Height", .AutoSize = True}
        Me.LBL_Polytropic = New System.Windows.Forms.Label With {.Name = "LBL_Polytropic", .Text = "Polytropic", .AutoSize = True}
        Me.TAB_Notes = New AFTTabPage With {.Name = "TAB_Notes", .Text = "Notes"}
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_4"}
        Me.TXT_Notes = New System.Windows.Forms.TextBox With {.Name = "TXT_Notes"}
        Me.BTN_ClearText = New System.Windows.Forms.Button With {.Name = "BTN_ClearText", .Text = "Clear Text"}
        Me.TAB_Status = New AFTTabPage With {.Name = "TAB_Status", .Text = "Status"}
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_5"}
        Me.LST_Undefined = New AFTListBox With {.Name = "LST_Undefined", .Size = New Size(360, 180)}
        Me.LBL_Undefined = New System.Windows.Forms.Label With {.Name = "LBL_Undefined", .Text = "Undefined", .AutoSize = True}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mAddTime", .Text = "Add Time"}
        Me.TAB_TransientData = New AFTTab With {.Name = "TAB_TransientData"}
        Me.TAB_TransientData_FirstTransient = New AFTTabPage With {.Name = "TAB_TransientData_FirstTransient", .Text = "Transient Data First Transient"}
        Me.TAB_TransientData_SecondTransient = New AFTTabPage With {.Name = "TAB_TransientData_SecondTransient", .Text = "Transient Data Second Transient"}
        Me.TAB_Event = New AFTTab With {.Name = "TAB_Event"}
        Me.TAB_Event_FirstEvent = New AFTTabPage With {.Name = "TAB_Event_FirstEvent", .Text = "Event First Event"}
        Me.TAB_Event_SecondEvent = New AFTTabPage With {.Name = "TAB_Event_SecondEvent", .Text = "Event Second Event"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel With {.Name = "_FRM_DesignAlerts"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label 3", .AutoSize = True}
        Me.BTN_DAInvert = New System.Windows.Forms.Button With {.Name = "BTN_DAInvert", .Text = "DA Invert"}
        Me.BTN_DAAll = New System.Windows.Forms.Button With {.Name = "BTN_DAAll", .Text = "DA All"}
        Me.BTN_DANone = New System.Windows.Forms.Button With {.Name = "BTN_DANone", .Text = "DA None"}
        Me.BTN_DAManager = New System.Windows.Forms.Button With {.Name = "BTN_DAManager", .Text = "DA Manager"}
        Me.LST_DesignAlerts = New CodeBase.AFTCheckedListBox With {.Name = "LST_DesignAlerts", .Size = New Size(360, 180)}
        Me.LBL_JctElevation = New System.Windows.Forms.Label With {.Name = "LBL_JctElevation", .Text = "Jct Elevation", .AutoSize = True}
        Me.LBL_InitialLiquidHeight = New System.Windows.Forms.Label With {.Name = "LBL_InitialLiquidHeight", .Text = "Initial Liquid Height", .AutoSize = True}
        Me.CHK_SpecifyPipeElevChange = New System.Windows.Forms.CheckBox With {.Name = "CHK_SpecifyPipeElevChange", .Text = "Specify Pipe Elev Change", .AutoSize = True}
        Me.FRM_OptionalTab_CrossSectionalArea = New System.Windows.Forms.GroupBox With {.Name = "FRM_OptionalTab_CrossSectionalArea", .Text = "Optional Tab Cross Sectional Area"}
        Me.FRM_CheckValveLoss = New System.Windows.Forms.GroupBox With {.Name = "FRM_CheckValveLoss", .Text = "Check Valve Loss"}
        Me.OPT_ChkValveLossType_Cv = New System.Windows.Forms.RadioButton With {.Name = "OPT_ChkValveLossType_Cv", .Text = "Chk Valve Loss Type Cv", .AutoSize = True}
        Me.OPT_ChkValveLossType_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_ChkValveLossType_None", .Text = "Chk Valve Loss Type None", .AutoSize = True}
        Me.FRM_InitialLiquidHeightSel = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialLiquidHeightSel", .Text = "Initial Liquid Height Sel"}
        Me.OPT_LiquidHeightUnknown = New System.Windows.Forms.RadioButton With {.Name = "OPT_LiquidHeightUnknown", .Text = "Liquid Height Unknown", .AutoSize = True}
        Me.OPT_LiquidHeightKnown_ZeroFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_LiquidHeightKnown_ZeroFlow", .Text = "Liquid Height Known Zero Flow", .AutoSize = True}
        Me.OPT_LiquidHeightKnown_PossibleFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_LiquidHeightKnown_PossibleFlow", .Text = "Liquid Height Known Possible Flow", .AutoSize = True}
        Me.BTN_LiquidHeightKnown_FlowPossible_Info = New System.Windows.Forms.Button With {.Name = "BTN_LiquidHeightKnown_FlowPossible_Info", .Text = "Liquid Height Known Flow Possible Info"}
        Me.BTN_LiquidHeightKnown_FlowZero_Info = New System.Windows.Forms.Button With {.Name = "BTN_LiquidHeightKnown_FlowZero_Info", .Text = "Liquid Height Known Flow Zero Info"}
        Me.BTN_LiquidHeightUnknown_Info = New System.Windows.Forms.Button With {.Name = "BTN_LiquidHeightUnknown_Info", .Text = "Liquid Height Unknown Info"}
        Me.BTN_VariableTankDetails = New System.Windows.Forms.Button With {.Name = "BTN_VariableTankDetails", .Text = "Variable Tank Details"}
        Me.CMB_TankVolumeUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_TankVolumeUnits"}
        Me.TAB_Specs = New AFTTab With {.Name = "TAB_Specs"}
        Me.TAB_TankModel = New AFTTabPage With {.Name = "TAB_TankModel", .Text = "Tank Model"}
        Me._FRM_TabFolder_0 = New Panel With {.Name = "_FRM_TabFolder_0"}
        Me.FRM_SurgeTankArea = New System.Windows.Forms.GroupBox With {.Name = "FRM_SurgeTankArea", .Text = "Surge Tank Area"}
        Me.OPT_TankArea_Constant = New System.Windows.Forms.RadioButton With {.Name = "OPT_TankArea_Constant", .Text = "Tank Area Constant", .AutoSize = True}
        Me.OPT_TankArea_Variable = New System.Windows.Forms.RadioButton With {.Name = "OPT_TankArea_Variable", .Text = "Tank Area Variable", .AutoSize = True}
        Me.CMB_TankAreaUnits = New AFTUnitComboBox With {.Name = "CMB_TankAreaUnits"}
        Me.TXT_TankArea = New System.Windows.Forms.TextBox With {.Name = "TXT_TankArea"}
        Me.GRD_SurgeTankVolume = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_SurgeTankVolume", .Size = New Size(360, 180)}
        Me.FRM_CheckValve = New AFTCheckedGroupBox With {.Name = "FRM_CheckValve", .Text = "Check Valve"}
        Me.FRM_InitialCheckValveState = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialCheckValveState", .Text = "Initial Check Valve State"}
        Me.OPT_InitialCheckValveState_Open = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCheckValveState_Open", .Text = "Initial Check Valve State Open", .AutoSize = True}
        Me.OPT_InitialCheckValveState_Closed = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCheckValveState_Closed", .Text = "Initial Check Valve State Closed", .AutoSize = True}
        Me.FRM_DeltaPressureType = New System.Windows.Forms.GroupBox With {.Name = "FRM_DeltaPressureType", .Text = "Delta Pressure Type"}
        Me.CMB_DeltaPressureUnits = New AFTUnitComboBox With {.Name = "CMB_DeltaPressureUnits"}
        Me.TXT_DeltaPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_DeltaPressure"}
        Me.OPT_DeltaPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Pressure", .Text = "Delta Pressure Type Pressure", .AutoSize = True}
        Me.OPT_DeltaPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Head", .Text = "Delta Pressure Type Head", .AutoSize = True}
        Me.TXT_CheckValveCv = New System.Windows.Forms.TextBox With {.Name = "TXT_CheckValveCv"}
        Me.TXT_TankHeight = New System.Windows.Forms.TextBox With {.Name = "TXT_TankHeight"}
        Me.CMB_TankHeightUnits = New AFTUnitComboBox With {.Name = "CMB_TankHeightUnits"}
        Me.CMB_SurfacePressureUnits = New AFTUnitComboBox With {.Name = "CMB_SurfacePressureUnits"}
        Me.TXT_SurfacePressure = New System.Windows.Forms.TextBox With {.Name = "TXT_SurfacePressure"}
        Me.FRM_ShortPipe = New AFTCheckedGroupBox With {.Name = "FRM_ShortPipe", .Text = "Short Pipe"}
        Me.TXT_FrictionFactor = New System.Windows.Forms.TextBox With {.Name = "TXT_FrictionFactor"}
        Me.CMB_LengthUnits = New AFTUnitComboBox With {.Name = "CMB_LengthUnits"}
        Me.TXT_Length = New System.Windows.Forms.TextBox With {.Name = "TXT_Length"}
        Me.TXT_PipeDiameter = New System.Windows.Forms.TextBox With {.Name = "TXT_PipeDiameter"}
        Me.CMB_PipeDiameterUnits = New AFTUnitComboBox With {.Name = "CMB_PipeDiameterUnits"}
        Me.CMB_ElevChangeUnits = New AFTUnitComboBox With {.Name = "CMB_ElevChangeUnits"}
        Me.TXT_ElevChange = New System.Windows.Forms.TextBox With {.Name = "TXT_ElevChange"}
        Me.LBL_FrictionFactor = New System.Windows.Forms.Label With {.Name = "LBL_FrictionFactor", .Text = "Friction Factor", .AutoSize = True}
        Me.LBL_Length = New System.Windows.Forms.Label With {.Name = "LBL_Length", .Text = "Length", .AutoSize = True}
        Me.LBL_PipeDiameter = New System.Windows.Forms.Label With {.Name = "LBL_PipeDiameter", .Text = "Pipe Diameter", .AutoSize = True}
        Me.LBL_ElevChange = New System.Windows.Forms.Label With {.Name = "LBL_ElevChange", .Text = "Elev Change", .AutoSize = True}
        Me.FRM_FlowRestrictor = New AFTCheckedGroupBox With {.Name = "FRM_FlowRestrictor", .Text = "Flow Restrictor"}
        Me.TXT_Cd_Out = New System.Windows.Forms.TextBox With {.Name = "TXT_Cd_Out"}
        Me.TXT_Cd_In = New System.Windows.Forms.TextBox With {.Name = "TXT_Cd_In"}
        Me.TXT_FlowArea = New System.Windows.Forms.TextBox With {.Name = "TXT_FlowArea"}
        Me.CMB_FlowAreaUnits = New AFTUnitComboBox With {.Name = "CMB_FlowAreaUnits"}
        Me.LBL_Cd_Out = New System.Windows.Forms.Label With {.Name = "LBL_Cd_Out", .Text = "Cd Out", .AutoSize = True}
        Me.LBL_Cd_In = New System.Windows.Forms.Label With {.Name = "LBL_Cd_In", .Text = "Cd In", .AutoSize = True}
        Me.TAB_DesignAlerts = New CodeBase.AFTTabPage With {.Name = "TAB_DesignAlerts", .Text = "Design Alerts"}
        Me.IMG_SurgeTankUpper = New System.Windows.Forms.PictureBox With {.Name = "IMG_SurgeTankUpper"}
        Me.IMG_TankLower = New System.Windows.Forms.PictureBox With {.Name = "IMG_TankLower"}
        Me.IMG_SurfacePressureLeader = New System.Windows.Forms.PictureBox With {.Name = "IMG_SurfacePressureLeader"}
        Me.IMG_DetailView = New System.Windows.Forms.PictureBox With {.Name = "IMG_DetailView"}
        Me.IMG_CheckValve = New System.Windows.Forms.PictureBox With {.Name = "IMG_CheckValve"}
        Me.IMG_Orifice = New System.Windows.Forms.PictureBox With {.Name = "IMG_Orifice"}
        Me.IMG_InitialLiquidHeight = New System.Windows.Forms.PictureBox With {.Name = "IMG_InitialLiquidHeight"}
        Me.IMG_ConstantAreaDippingTube_Highlight = New System.Windows.Forms.PictureBox With {.Name = "IMG_ConstantAreaDippingTube_Highlight"}
        Me.IMG_VariableAreaDippingTube_Highlight = New System.Windows.Forms.PictureBox With {.Name = "IMG_VariableAreaDippingTube_Highlight"}
        Me.IMG_InitialLiquidHeight_Diagram_Unknown = New System.Windows.Forms.PictureBox With {.Name = "IMG_InitialLiquidHeight_Diagram_Unknown"}
        Me.IMG_InitialLiquidHeight_Diagram_KnownZero = New System.Windows.Forms.PictureBox With {.Name = "IMG_InitialLiquidHeight_Diagram_KnownZero"}
        Me.TIP_TankHeightOption = New System.Windows.Forms.ToolTip(Me.components)
        Me.IMG_InitialLiquidHeight_Diagram_KnownPossible = New System.Windows.Forms.PictureBox With {.Name = "IMG_InitialLiquidHeight_Diagram_KnownPossible"}
        Me.IMG_NoConnector_Mask = New System.Windows.Forms.PictureBox With {.Name = "IMG_NoConnector_Mask"}
        Me.LBL_TankDiagramBottom = New System.Windows.Forms.Label With {.Name = "LBL_TankDiagramBottom", .Text = "Tank Diagram Bottom", .AutoSize = True}
        Me.LBL_TankVolume = New System.Windows.Forms.Label With {.Name = "LBL_TankVolume", .Text = "Tank Volume", .AutoSize = True}
        Me.LBL_TankLevel = New System.Windows.Forms.Label With {.Name = "LBL_TankLevel", .Text = "Tank Level", .AutoSize = True}
        Me.IMG_VariableTankAreaDiagram = New System.Windows.Forms.PictureBox With {.Name = "IMG_VariableTankAreaDiagram"}
        Me.LBL_TankVolumeUnits = New System.Windows.Forms.Label With {.Name = "LBL_TankVolumeUnits", .Text = "Tank Volume Units", .AutoSize = True}
        Me.ToolStripSeparator1 = New ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.ToolStripSeparator2 = New ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        Me.mChangeMaxDataPoints = New ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.BTN_EditAreaGrid = New AFTButtonSplit With {.Name = "BTN_EditAreaGrid", .Text = "Edit Area Grid"}
        Me.BTN_EditTransGrid_FirstTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_FirstTransient", .Text = "Edit Trans Grid First Transient"}
        Me.BTN_EditTransGrid_SecondTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_SecondTransient", .Text = "Edit Trans Grid Second Transient"}
        Me.LBL_LayersInfoHelp = New LinkLabel With {.Name = "LBL_LayersInfoHelp", .Text = "Layers Info Help", .AutoSize = True}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.mAddTime, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
        Place(Me.FRM_EventTab_FirstEvent, Me.CMB_EventParameter_FirstEvent, Me.CMB_EventValueUnits_FirstEvent, Me.TXT_EventValue_FirstEvent,
            Me.CMB_EventFirstLocation_FirstEvent, Me.CMB_EventFirstObject_FirstEvent, Me.CMB_EventSecondLocation_FirstEvent,
            Me.CMB_EventSecondObject_FirstEvent, Me.CMB_EventOperator_FirstEvent, Me.LBL_EventParameter_FirstEvent, Me.LBL_EventValue_FirstEvent,
            Me.LBL_EventFirstObject_FirstEvent, Me.LBL_EventSecondObject_FirstEvent, Me.LBL_Operator_FirstEvent)
        Place(Me.FRM_EventTab_SecondEvent, Me.CMB_EventOperator_SecondEvent, Me.CMB_EventSecondObject_SecondEvent,
            Me.CMB_EventSecondLocation_SecondEvent, Me.CMB_EventFirstObject_SecondEvent, Me.CMB_EventFirstLocation_SecondEvent,
            Me.TXT_EventValue_SecondEvent, Me.CMB_EventValueUnits_SecondEvent, Me.CMB_EventParameter_SecondEvent, Me.LBL_Operator_SecondEvent,
            Me.LBL_EventSecondObject_SecondEvent, Me.LBL_EventFirstObject_SecondEvent, Me.LBL_EventValue_SecondEvent, Me.LBL_EventParameter_SecondEvent)
        Place(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent)
        Place(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent)
        Place(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, Me.OPT_AbsoluteTransient_Relative)
        Place(Me.FRM_TransientTab_FirstTransient, Me.BTN_ShowGraph_FirstTransient, Me.CHK_RepeatTransient_FirstTransient,
            Me.GRD_TransientData_FirstTransient, Me.BTN_EditTransGrid_FirstTransient)
        Place(Me.FRM_TransientTab_SecondTransient, Me.CHK_RepeatTransient_SecondTransient, Me.BTN_ShowGraph_SecondTransient,
            Me.GRD_TransientData_SecondTransient, Me.BTN_EditTransGrid_SecondTransient)
        Place(Me.FRM_Event, Me.OPT_StartTransient_Time, Me.OPT_StartTransient_Single, Me.OPT_StartTransient_DualCyclic,
            Me.OPT_StartTransient_DualSequential)
        Place(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, Me.OPT_ApplyTransient_Ignore)
        Place(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, Me.OPT_SpecialCondition_IgnoreSurgeTank)
        Place(Me.FRM_Display, Me.CHK_DisplayNumber, Me.CHK_DisplayName)
        Place(Me.FRM_Icon, Me.CHK_DefaultIconSize, Me.CMB_IconSize, Me.BTN_ChangeIcon, Me.LBL_IconSize, Me.IMG_Icon)
        Place(Me.FRM_DippingTube, Me.TXT_DippingTubeHeight, Me.CMB_DippingTubeHeightUnits, Me.LBL_DippingTubeHeight)
        Place(Me.TAB_TransientData, Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient)
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent)
        Place(Me.FRM_CheckValve, Me.FRM_CheckValveLoss, Me.TXT_CheckValveCv)
        Place(Me.FRM_ShortPipe, Me.LBL_FrictionFactor, Me.TXT_FrictionFactor, Me.LBL_Length, Me.TXT_Length, Me.CMB_LengthUnits, Me.LBL_PipeDiameter,
            Me.TXT_PipeDiameter, Me.CMB_PipeDiameterUnits, Me.LBL_ElevChange, Me.TXT_ElevChange, Me.CMB_ElevChangeUnits)
        Place(Me.FRM_FlowRestrictor, Me.LBL_Cd_In, Me.TXT_Cd_In, Me.LBL_Cd_Out, Me.TXT_Cd_Out, Me.TXT_FlowArea, Me.CMB_FlowAreaUnits)
        Place(Me.FRM_SurgeTankArea, Me.OPT_TankArea_Constant, Me.OPT_TankArea_Variable)
        Place(Me.FRM_InitialCheckValveState, Me.OPT_InitialCheckValveState_Open, Me.OPT_InitialCheckValveState_Closed)
        Place(Me.FRM_DeltaPressureType, Me.OPT_DeltaPressureType_Pressure, Me.OPT_DeltaPressureType_Head)
        Place(Me._FRM_TabFolder_0, Me.LBL_FlowArea, Me.LBL_TankHeight, Me.LBL_SurfacePressure, Me.BTN_MakePipesSame, Me.CMB_ElevDeltaUnits,
            Me.GRD_PipeData, Me.CMB_ElevationUnits, Me.TXT_Elevation, Me.LBL_NeededPipes, Me.FRM_InitialHead, Me.FRM_DippingTube, Me.TXT_Polytropic,
            Me.LBL_Polytropic, Me.Label3, Me.LBL_JctElevation, Me.LBL_InitialLiquidHeight, Me.CHK_SpecifyPipeElevChange,
            Me.FRM_OptionalTab_CrossSectionalArea, OptionGroup(Me.OPT_ChkValveLossType_Cv, Me.OPT_ChkValveLossType_None), Me.FRM_InitialLiquidHeightSel,
            OptionGroup(Me.OPT_LiquidHeightUnknown), OptionGroup(Me.OPT_LiquidHeightKnown_ZeroFlow, Me.OPT_LiquidHeightKnown_PossibleFlow),
            Me.BTN_LiquidHeightKnown_FlowPossible_Info, Me.BTN_LiquidHeightKnown_FlowZero_Info, Me.BTN_LiquidHeightUnknown_Info,
            Me.BTN_VariableTankDetails, Me.CMB_TankVolumeUnits, Me.FRM_SurgeTankArea, Me.CMB_TankAreaUnits, Me.TXT_TankArea, Me.GRD_SurgeTankVolume,
            Me.FRM_CheckValve, Me.FRM_InitialCheckValveState, Me.FRM_DeltaPressureType, Me.CMB_DeltaPressureUnits, Me.TXT_DeltaPressure,
            Me.TXT_TankHeight, Me.CMB_TankHeightUnits, Me.CMB_SurfacePressureUnits, Me.TXT_SurfacePressure, Me.FRM_ShortPipe,
            Me.FRM_FlowRestrictor, Me.IMG_SurgeTankUpper, Me.IMG_TankLower, Me.IMG_SurfacePressureLeader,
            Me.IMG_DetailView, Me.IMG_CheckValve, Me.IMG_Orifice, Me.IMG_InitialLiquidHeight, Me.IMG_ConstantAreaDippingTube_Highlight,
            Me.IMG_VariableAreaDippingTube_Highlight, Me.IMG_InitialLiquidHeight_Diagram_Unknown, Me.IMG_InitialLiquidHeight_Diagram_KnownZero,
            Me.IMG_InitialLiquidHeight_Diagram_KnownPossible, Me.IMG_NoConnector_Mask, Me.LBL_TankDiagramBottom, Me.LBL_TankVolume, Me.LBL_TankLevel,
            Me.IMG_VariableTankAreaDiagram, Me.LBL_TankVolumeUnits, Me.BTN_EditAreaGrid)
        Place(Me._FRM_TabFolder_2, Me.FRM_TransientData, Me.FRM_TransientTab_FirstTransient, Me.FRM_TransientTab_SecondTransient, Me.FRM_Event,
            Me.FRM_ApplyTransient, Me.TAB_TransientData, Me.TAB_Event)
        Place(Me._FRM_TabFolder_3, Me.FRM_SpecialCondition, Me.FRM_Display, Me.FRM_Icon, Me.TXT_InitialPressure, Me.CMB_InitialPressureUnits,
            Me.OPT_InitialPressure_Pressure, Me.OPT_InitialPressure_Head, Me.TXT_ReferencePressure, Me.CMB_ReferencePressureUnits)
        Place(Me._FRM_TabFolder_4, Me.TXT_Notes, Me.BTN_ClearText)
        Place(Me._FRM_TabFolder_5, Me.LST_Undefined, Me.LBL_Undefined)
        Place(Me._FRM_DesignAlerts, Me.BTN_DAInvert, Me.BTN_DAAll, Me.BTN_DANone, Me.BTN_DAManager, Me.LST_DesignAlerts)
        Place(Me.TAB_Pipes, Me._FRM_TabFolder_1)
        Place(Me.TAB_Transient, Me._FRM_TabFolder_2)
        Place(Me.TAB_Optional, Me._FRM_TabFolder_3)
        Place(Me.TAB_Notes, Me._FRM_TabFolder_4)
        Place(Me.TAB_Status, Me._FRM_TabFolder_5)
        Place(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts)
        Place(Me.TAB_TankModel, Me._FRM_TabFolder_0)
        Place(Me.TAB_Specs, Me.TAB_TankModel, Me.TAB_Pipes, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Notes, Me.TAB_Status, Me.TAB_DesignAlerts)
        Place(Me, Me.CMB_SameAs, Me.BTN_Jump, Me.CMB_Name, Me.TXT_JctNumber, Me.CMB_CustomList, Me.LBL_ReadOnly, Me.LBL_JctNumber, Me.LBL_SameAs,
            Me.LBL_Name, Me.LBL_CustomList, Me.LBL_LayersInfoHelp, Me.TAB_Specs, Me.BTN_OK, Me.BTN_Cancel, Me.BTN_Help)
    End Sub

End Class

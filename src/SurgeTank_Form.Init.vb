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
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_PipeData", .Size = New Size(360, 180)}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2"}
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_FirstTransient"}
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_FirstTransient", .Text = "Show Graph First Transient"}
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_FirstTransient", .Text = "Repeat Transient First Transient", .AutoSize = True}
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_SecondTransient"}
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_SecondTransient", .Text = "Repeat Transient Second Transient", .AutoSize = True}
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_SecondTransient", .Text = "Show Graph Second Transient"}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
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
        Me.GRD_SurgeTankVolume = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_SurgeTankVolume", .Size = New Size(360, 180)}
        Me.FRM_CheckValve = New AFTCheckedGroupBox With {.Name = "FRM_CheckValve", .Text = "Check Valve"}
        Me.FRM_InitialCheckValveState = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialCheckValveState", .Text = "Initial Check Valve State"}
        Me.OPT_InitialCheckValveState_Open = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCheckValveState_Open", .Text = "Initial Check Valve State Open", .AutoSize = True}
        Me.OPT_InitialCheckValveState_Closed = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCheckValveState_Closed", .Text = "Initial Check Valve State Closed", .AutoSize = True}
        Me.FRM_DeltaPressureType = New System.Windows.Forms.GroupBox With {.Name = "FRM_DeltaPressureType", .Text = "Delta Pressure Type"}
        Me.CMB_DeltaPressureUnits = New AFTUnitComboBox With {.Name = "CMB_DeltaPressureUnits"}
        Me.TXT_DeltaPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_DeltaPressure"}
        Me.OPT_DeltaPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Pressure", .Text = "Delta Pressure Type Pressure", .AutoSize = True, .Tag = 1}
        Me.OPT_DeltaPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Head", .Text = "Delta Pressure Type Head", .AutoSize = True, .Tag = 0}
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
        '
        'The layout: the number, name and library boxes and OK, Cancel, Jump and Help at the top, the
        'specification tabs below. Tank Model holds the elevation, surface pressure, height, area,
        'dipping tube, check valve, flow restrictor and short pipe at the left (the last three stacked
        'as the code stacks them) and the tank diagram with the initial liquid height choice, whose
        'diagrams the code places, at the right.
        '
        Me.ClientSize = New Size(839, 712)
        JunctionHeader(Me, 740)
        Place(Me.TAB_Specs, Me.TAB_TankModel, Me.TAB_Pipes, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Notes, Me.TAB_DesignAlerts, Me.TAB_Status)
        Put(Me, Me.TAB_Specs, 10, 126, 819, 580)
        For Each Page In {Tuple.Create(Of Control, Control, String)(Me.TAB_TankModel, Me._FRM_TabFolder_0, "Tank Mode&l"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Pipes, Me._FRM_TabFolder_1, "&Pipes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Transient, Me._FRM_TabFolder_2, "T&ransient"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Optional, Me._FRM_TabFolder_3, "O&ptional"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Notes, Me._FRM_TabFolder_4, "No&tes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Status, Me._FRM_TabFolder_5, "S&tatus"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts, "&Design Alerts")}
            Page.Item1.Text = Page.Item3
            Put(Page.Item1, Page.Item2, 0, 0, 809, 552)
        Next
        CommonPages(Me, Me._FRM_DesignAlerts, Me._FRM_TabFolder_4, Me._FRM_TabFolder_5, 809, 552)
        '
        'Tank Model
        '
        Dim F0 As Control = Me._FRM_TabFolder_0
        For Each r In {Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_JctElevation, Me.TXT_Elevation, Me.CMB_ElevationUnits, 10, "Junction Elevation:"),
                       Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_SurfacePressure, Me.TXT_SurfacePressure, Me.CMB_SurfacePressureUnits, 35, "Surface Pressure:"),
                       Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_TankHeight, Me.TXT_TankHeight, Me.CMB_TankHeightUnits, 60, "Tank Height (optional):")}
            Put(F0, r.Item1, 10, r.Item4 + 3, Text:=r.Item5)
            Put(F0, r.Item2, 170, r.Item4, 67)
            Put(F0, r.Item3, 241, r.Item4, 90)
        Next
        Put(F0, Me.FRM_SurgeTankArea, 10, 86, 380, 70, "Tank Cross-Sectional Area")
        Put(Me.FRM_SurgeTankArea, Me.OPT_TankArea_Constant, 10, 20, Text:="Constant:")
        Put(Me.FRM_SurgeTankArea, Me.TXT_TankArea, 160, 19, 67)
        Put(Me.FRM_SurgeTankArea, Me.CMB_TankAreaUnits, 231, 19, 90)
        Put(Me.FRM_SurgeTankArea, Me.OPT_TankArea_Variable, 10, 43, Text:="Variable")
        Put(Me.FRM_SurgeTankArea, Me.BTN_VariableTankDetails, 160, 41, 161, 23, "Variable Area Details...")
        Put(F0, Me.FRM_DippingTube, 10, 161, 380, 72)
        Me.FRM_DippingTube.AFTText = "Dipping Tube"
        Put(Me.FRM_DippingTube, Me.LBL_DippingTubeHeight, 10, 26, Text:="Dipping Tube Height:")
        Put(Me.FRM_DippingTube, Me.TXT_DippingTubeHeight, 160, 23, 67)
        Put(Me.FRM_DippingTube, Me.CMB_DippingTubeHeightUnits, 231, 23, 90)
        Put(Me.FRM_DippingTube, Me.LBL_Polytropic, 10, 50, Text:="Polytropic Constant:")
        Put(Me.FRM_DippingTube, Me.TXT_Polytropic, 160, 47, 67)
        Put(F0, Me.FRM_CheckValve, 10, 238, 380, 110)
        Me.FRM_CheckValve.AFTText = "Check Valve"
        Put(Me.FRM_CheckValve, Me.FRM_InitialCheckValveState, 10, 20, 150, 42, "Initial State")
        Put(Me.FRM_InitialCheckValveState, Me.OPT_InitialCheckValveState_Open, 8, 17, Text:="Open")
        Put(Me.FRM_InitialCheckValveState, Me.OPT_InitialCheckValveState_Closed, 75, 17, Text:="Closed")
        Put(Me.FRM_CheckValve, Me.FRM_CheckValveLoss, 170, 20, 200, 42, "Loss")
        Put(Me.FRM_CheckValveLoss, Me.OPT_ChkValveLossType_None, 8, 17, Text:="None")
        Put(Me.FRM_CheckValveLoss, Me.OPT_ChkValveLossType_Cv, 70, 17, Text:="Cv:")
        Put(Me.FRM_CheckValveLoss, Me.TXT_CheckValveCv, 125, 16, 65)
        Put(Me.FRM_CheckValve, Me.FRM_DeltaPressureType, 10, 64, 360, 42, "Delta Pressure to Reopen")
        Put(Me.FRM_DeltaPressureType, Me.OPT_DeltaPressureType_Pressure, 8, 17, Text:="Pressure")
        Put(Me.FRM_DeltaPressureType, Me.OPT_DeltaPressureType_Head, 90, 17, Text:="Head")
        Put(Me.FRM_DeltaPressureType, Me.TXT_DeltaPressure, 170, 15, 67)
        Put(Me.FRM_DeltaPressureType, Me.CMB_DeltaPressureUnits, 241, 15, 90)
        Put(F0, Me.FRM_FlowRestrictor, 10, 353, 380, 72)
        Me.FRM_FlowRestrictor.AFTText = "Flow Restrictor (Orifice)"
        Put(Me.FRM_FlowRestrictor, Me.LBL_Cd_In, 10, 26, Text:="Cd In:")
        Put(Me.FRM_FlowRestrictor, Me.TXT_Cd_In, 60, 23, 53)
        Put(Me.FRM_FlowRestrictor, Me.LBL_Cd_Out, 130, 26, Text:="Cd Out:")
        Put(Me.FRM_FlowRestrictor, Me.TXT_Cd_Out, 185, 23, 53)
        Put(Me.FRM_FlowRestrictor, Me.LBL_FlowArea, 10, 50, Text:="Flow Area:")
        Put(Me.FRM_FlowRestrictor, Me.TXT_FlowArea, 160, 47, 67)
        Put(Me.FRM_FlowRestrictor, Me.CMB_FlowAreaUnits, 231, 47, 90)
        Put(F0, Me.FRM_ShortPipe, 10, 430, 380, 118)
        Me.FRM_ShortPipe.AFTText = "Short Connector Pipe"
        For Each r In {Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_PipeDiameter, Me.TXT_PipeDiameter, Me.CMB_PipeDiameterUnits, 22, "Diameter:"),
                       Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_Length, Me.TXT_Length, Me.CMB_LengthUnits, 45, "Length:"),
                       Tuple.Create(Of Control, Control, Control, Integer, String)(Me.LBL_FrictionFactor, Me.TXT_FrictionFactor, Nothing, 68, "Friction Factor:")}
            Put(Me.FRM_ShortPipe, r.Item1, 10, r.Item4 + 3, Text:=r.Item5)
            Put(Me.FRM_ShortPipe, r.Item2, 160, r.Item4, 67)
            If r.Item3 IsNot Nothing Then Put(Me.FRM_ShortPipe, r.Item3, 231, r.Item4, 90)
        Next
        Put(Me.FRM_ShortPipe, Me.CHK_SpecifyPipeElevChange, 10, 93, Text:="Elevation Change:")
        Put(Me.FRM_ShortPipe, Me.TXT_ElevChange, 160, 91, 67)
        Put(Me.FRM_ShortPipe, Me.CMB_ElevChangeUnits, 231, 91, 90)
        Put(Me.FRM_ShortPipe, Me.LBL_ElevChange, 330, 94, Text:="")
        Put(F0, Me.IMG_DetailView, 400, 10, 390, 185)
        For Each Layer In {Me.IMG_SurgeTankUpper, Me.IMG_TankLower, Me.IMG_CheckValve, Me.IMG_Orifice, Me.IMG_InitialLiquidHeight, Me.IMG_SurfacePressureLeader,
                           Me.IMG_ConstantAreaDippingTube_Highlight, Me.IMG_VariableAreaDippingTube_Highlight, Me.IMG_NoConnector_Mask}
            Put(Me.IMG_DetailView, Layer, 0, 0, 390, 185)
        Next
        Put(F0, Me.FRM_InitialLiquidHeightSel, 400, 200, 125, 145, "Initial Liquid Height")
        Put(Me.FRM_InitialLiquidHeightSel, Me.OPT_LiquidHeightUnknown, 8, 30, Text:="Unknown")
        Put(Me.FRM_InitialLiquidHeightSel, Me.OPT_LiquidHeightKnown_ZeroFlow, 8, 67, Text:="Known, No Flow")
        Put(Me.FRM_InitialLiquidHeightSel, Me.OPT_LiquidHeightKnown_PossibleFlow, 8, 106, Text:="Known, Flow")
        Put(F0, Me.IMG_InitialLiquidHeight_Diagram_Unknown, 529, 223, 40, 35)
        Put(F0, Me.IMG_InitialLiquidHeight_Diagram_KnownZero, 529, 260, 40, 35)
        Put(F0, Me.IMG_InitialLiquidHeight_Diagram_KnownPossible, 529, 299, 40, 35)
        Put(F0, Me.BTN_LiquidHeightUnknown_Info, 575, 228, 24, 23, "?")
        Put(F0, Me.BTN_LiquidHeightKnown_FlowZero_Info, 575, 265, 24, 23, "?")
        Put(F0, Me.BTN_LiquidHeightKnown_FlowPossible_Info, 575, 304, 24, 23, "?")
        Put(F0, Me.LBL_InitialLiquidHeight, 400, 355, Text:="Initial Liquid Height:")
        Put(F0, Me.TXT_ReferencePressure, 540, 352, 67)
        Put(F0, Me.CMB_ReferencePressureUnits, 611, 352, 90)
        '
        'Pipes: the pipe table with the elevation change units over its column.
        '
        Dim F1 As Control = Me._FRM_TabFolder_1
        Put(F1, Me.CMB_ElevDeltaUnits, 300, 10, 90)
        Put(F1, Me.GRD_PipeData, 10, 38, 600, 300)
        Put(F1, Me.BTN_MakePipesSame, 10, 344, 200, 23, "Make All Pipes Same")
        Put(F1, Me.LBL_NeededPipes, 10, 376, Text:="")
        '
        'Transient
        '
        Dim F2 As Control = Me._FRM_TabFolder_2
        Put(F2, Me.FRM_ApplyTransient, 13, 10, 330, 63, "Transient Special Condition")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, 11, 17, Text:="&None")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_Ignore, 11, 38, Text:="I&gnore Transient Data")
        Put(F2, Me.FRM_Event, 13, 83, 330, 355, "Initiation of Transient")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Time, 22, 18, Text:="T&ime")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Single, 22, 38, Text:="&Single Event")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualCyclic, 140, 18, Text:="Dual Event C&yclic")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualSequential, 140, 38, Text:="Dual Event Se&quential")
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent)
        Put(Me.FRM_Event, Me.TAB_Event, 16, 62, 300, 285)
        Me.TAB_Event_FirstEvent.Text = "First Event"
        Me.TAB_Event_SecondEvent.Text = "S&econd Event"
        Put(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent, 0, 0)
        Put(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent, 0, 0)
        EventFields(Me, "FirstEvent")
        EventFields(Me, "SecondEvent")
        Put(F2, Me.FRM_TransientData, 360, 10, 300, 450, "Transient Data")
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
        'Optional: the initial guess and the usual frames; the variable area table and diagram.
        '
        Dim F3 As Control = Me._FRM_TabFolder_3
        OptionalFrames(Me, F3)
        Put(F3, Me.FRM_InitialHead, 14, 8, 210, 72, "Initial Guesses")
        Put(Me.FRM_InitialHead, Me.OPT_InitialPressure_Head, 16, 16, Text:="Hea&d (HGL)")
        Put(Me.FRM_InitialHead, Me.OPT_InitialPressure_Pressure, 112, 16, Text:="Pressu&re")
        Put(Me.FRM_InitialHead, Me.TXT_InitialPressure, 14, 40, 67)
        Put(Me.FRM_InitialHead, Me.CMB_InitialPressureUnits, 89, 40, 96)
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, 16, 21, Text:="&None")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_IgnoreSurgeTank, 16, 42, Text:="Ignore Surge Tank")
        Put(F3, Me.FRM_OptionalTab_CrossSectionalArea, 500, 8, 300, 530, "Variable Cross-Sectional Area")
        Dim Area As Control = Me.FRM_OptionalTab_CrossSectionalArea
        Put(Area, Me.LBL_TankVolumeUnits, 10, 21, Text:="Volume Units:")
        Put(Area, Me.CMB_TankVolumeUnits, 100, 18, 95)
        Put(Area, Me.GRD_SurgeTankVolume, 10, 45, 280, 200)
        Put(Area, Me.BTN_EditAreaGrid, 10, 250, 103, 23, "Edit Table")
        Put(Area, Me.IMG_VariableTankAreaDiagram, 10, 280, 170, 240)
        Put(Area, Me.LBL_TankLevel, 185, 290, Text:="")
        Put(Area, Me.LBL_TankVolume, 185, 330, Text:="")
        Put(Area, Me.LBL_TankDiagramBottom, 185, 500, Text:="Tank Bottom")
        Area.Visible = False
    End Sub

End Class

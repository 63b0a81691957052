Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout): the
    'name and number on top, the specification tabs below, each page's controls in its folder panel.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Reservoir Properties"
        Me.TAB_TransientData = New AFTTab With {.Name = "TAB_TransientData"}
        Me.TAB_TransientData_FirstTransient = New AFTTabPage With {.Name = "TAB_TransientData_FirstTransient", .Text = "Transient Data First Transient"}
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.TAB_TransientData_SecondTransient = New AFTTabPage With {.Name = "TAB_TransientData_SecondTransient", .Text = "Transient Data Second Transient"}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
        Me.TAB_Event = New AFTTab With {.Name = "TAB_Event"}
        Me.TAB_Event_FirstEvent = New AFTTabPage With {.Name = "TAB_Event_FirstEvent", .Text = "Event First Event"}
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_FirstEvent"}
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox With {.Name = "CMB_EventParameter_FirstEvent"}
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_FirstEvent", .Text = "Event Parameter First Event", .AutoSize = True}
        Me.TAB_Event_SecondEvent = New AFTTabPage With {.Name = "TAB_Event_SecondEvent", .Text = "Event Second Event"}
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_SecondEvent"}
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox With {.Name = "CMB_EventParameter_SecondEvent"}
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_SecondEvent", .Text = "Event Parameter Second Event", .AutoSize = True}
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox With {.Name = "CMB_EventOperator_SecondEvent"}
        Me.OPT_DepthType_Elevation = New System.Windows.Forms.RadioButton With {.Name = "OPT_DepthType_Elevation", .Text = "Depth Type Elevation", .AutoSize = True}
        Me.TXT_TankBottom = New System.Windows.Forms.TextBox With {.Name = "TXT_TankBottom"}
        Me.CMB_TankBottomUnits = New AFTUnitComboBox With {.Name = "CMB_TankBottomUnits"}
        Me.LBL_TankHeight = New System.Windows.Forms.Label With {.Name = "LBL_TankHeight", .Text = "Tank Height", .AutoSize = True}
        Me.FRM_Polytropic = New System.Windows.Forms.GroupBox With {.Name = "FRM_Polytropic", .Text = "Polytropic"}
        Me.TXT_SurfacePressure = New System.Windows.Forms.TextBox With {.Name = "TXT_SurfacePressure"}
        Me.CMB_MinPressureUnits = New AFTUnitComboBox With {.Name = "CMB_MinPressureUnits"}
        Me.CMB_SurfacePressureUnits = New AFTUnitComboBox With {.Name = "CMB_SurfacePressureUnits"}
        Me.TXT_MinPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_MinPressure"}
        Me.CHK_MinPressure = New System.Windows.Forms.CheckBox With {.Name = "CHK_MinPressure", .Text = "Min Pressure", .AutoSize = True}
        Me.CMB_MaxPressureUnits = New AFTUnitComboBox With {.Name = "CMB_MaxPressureUnits"}
        Me.TXT_MaxPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxPressure"}
        Me.CHK_MaxPressure = New System.Windows.Forms.CheckBox With {.Name = "CHK_MaxPressure", .Text = "Max Pressure", .AutoSize = True}
        Me.TXT_Polytropic = New System.Windows.Forms.TextBox With {.Name = "TXT_Polytropic"}
        Me.LBL_Polytropic = New System.Windows.Forms.Label With {.Name = "LBL_Polytropic", .Text = "Polytropic", .AutoSize = True}
        Me.LBL_SurfacePressure = New System.Windows.Forms.Label With {.Name = "LBL_SurfacePressure", .Text = "Surface Pressure", .AutoSize = True}
        Me.FRM_ReservoirModel = New System.Windows.Forms.GroupBox With {.Name = "FRM_ReservoirModel", .Text = "Reservoir Model"}
        Me.OPT_ReservoirModel_FiniteClosed = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReservoirModel_FiniteClosed", .Text = "Reservoir Model Finite Closed", .AutoSize = True}
        Me.OPT_ReservoirModel_FiniteOpen = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReservoirModel_FiniteOpen", .Text = "Reservoir Model Finite Open", .AutoSize = True}
        Me.OPT_ReservoirModel_InfiniteReservoir = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReservoirModel_InfiniteReservoir", .Text = "Reservoir Model Infinite Reservoir", .AutoSize = True}
        Me.FRM_InitialState = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialState", .Text = "Initial State"}
        Me.LBL_TankBottom = New System.Windows.Forms.Label With {.Name = "LBL_TankBottom", .Text = "Tank Bottom", .AutoSize = True}
        Me.CHK_BalanceReservoirEnergy = New System.Windows.Forms.CheckBox With {.Name = "CHK_BalanceReservoirEnergy", .Text = "Balance Reservoir Energy", .AutoSize = True}
        Me.LBL_LiquidElevation = New System.Windows.Forms.Label With {.Name = "LBL_LiquidElevation", .Text = "Liquid Elevation", .AutoSize = True}
        Me.FRM_PipeDepth = New System.Windows.Forms.Panel With {.Name = "FRM_PipeDepth"}
        Me.BTN_PipeDetails = New System.Windows.Forms.Button With {.Name = "BTN_PipeDetails", .Text = "Pipe Details"}
        Me.TXT_PipeDepth = New System.Windows.Forms.TextBox With {.Name = "TXT_PipeDepth"}
        Me.CMB_DepthUnits = New AFTUnitComboBox With {.Name = "CMB_DepthUnits"}
        Me.FRM_LiquidElevation = New System.Windows.Forms.Panel With {.Name = "FRM_LiquidElevation"}
        Me.CMB_LiquidElevationUnits = New AFTUnitComboBox With {.Name = "CMB_LiquidElevationUnits"}
        Me.TXT_LiquidElevation = New System.Windows.Forms.TextBox With {.Name = "TXT_LiquidElevation"}
        Me.FRM_TankHeight = New System.Windows.Forms.Panel With {.Name = "FRM_TankHeight"}
        Me.TXT_TankHeight = New System.Windows.Forms.TextBox With {.Name = "TXT_TankHeight"}
        Me.CMB_TankHeightUnits = New AFTUnitComboBox With {.Name = "CMB_TankHeightUnits"}
        Me.IMG_ReservoirDiagram = New System.Windows.Forms.PictureBox With {.Name = "IMG_ReservoirDiagram"}
        Me.TAB_TankModel = New AFTTabPage With {.Name = "TAB_TankModel", .Text = "Tank Model"}
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_1"}
        Me.CHK_BalanceTankConcentration = New System.Windows.Forms.CheckBox With {.Name = "CHK_BalanceTankConcentration", .Text = "Balance Tank Concentration", .AutoSize = True}
        Me.FRM_TankConditions = New System.Windows.Forms.GroupBox With {.Name = "FRM_TankConditions", .Text = "Tank Conditions"}
        Me.CMB_TankPressureUnits = New AFTUnitComboBox With {.Name = "CMB_TankPressureUnits"}
        Me.TXT_TankPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_TankPressure"}
        Me.TXT_TankTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_TankTemperature"}
        Me.CMB_TankTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_TankTemperatureUnits"}
        Me.CMB_TankFluid = New AFTComboBox With {.Name = "CMB_TankFluid"}
        Me.LBL_TankPressure = New System.Windows.Forms.Label With {.Name = "LBL_TankPressure", .Text = "Tank Pressure", .AutoSize = True}
        Me.LBL_TankTemperature = New System.Windows.Forms.Label With {.Name = "LBL_TankTemperature", .Text = "Tank Temperature", .AutoSize = True}
        Me.LBL_TankFluid = New System.Windows.Forms.Label With {.Name = "LBL_TankFluid", .Text = "Tank Fluid", .AutoSize = True}
        Me.CHK_BalanceTankEnergy = New System.Windows.Forms.CheckBox With {.Name = "CHK_BalanceTankEnergy", .Text = "Balance Tank Energy", .AutoSize = True}
        Me.TAB_Specs = New AFTTab With {.Name = "TAB_Specs"}
        Me.OPT_HeatType_Enthalpy = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatType_Enthalpy", .Text = "Heat Type Enthalpy", .AutoSize = True}
        Me.OPT_HeatType_Temperature = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatType_Temperature", .Text = "Heat Type Temperature", .AutoSize = True}
        Me.LBL_VariableTankArea_Units_Caption = New System.Windows.Forms.Label With {.Name = "LBL_VariableTankArea_Units_Caption", .Text = "Variable Tank Area Units Caption", .AutoSize = True}
        Me.FRM_ThermodynamicProcess = New System.Windows.Forms.GroupBox With {.Name = "FRM_ThermodynamicProcess", .Text = "Thermodynamic Process"}
        Me.OPT_ThermoHeatVol = New System.Windows.Forms.RadioButton With {.Name = "OPT_ThermoHeatVol", .Text = "Thermo Heat Vol", .AutoSize = True}
        Me.OPT_ThermoIsothermal = New System.Windows.Forms.RadioButton With {.Name = "OPT_ThermoIsothermal", .Text = "Thermo Isothermal", .AutoSize = True}
        Me.CMB_SameAs = New AFTComboBox With {.Name = "CMB_SameAs"}
        Me.BTN_Jump = New System.Windows.Forms.Button With {.Name = "BTN_Jump", .Text = "Jump"}
        Me.CMB_Name = New AFTComboBox With {.Name = "CMB_Name"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox With {.Name = "TXT_JctNumber"}
        Me.CMB_CustomList = New AFTComboBox With {.Name = "CMB_CustomList"}
        Me.CMB_ElevationUnits = New AFTUnitComboBox With {.Name = "CMB_ElevationUnits"}
        Me.TXT_Elevation = New System.Windows.Forms.TextBox With {.Name = "TXT_Elevation"}
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox With {.Name = "FRM_Elevation", .Text = "Elevation"}
        Me.LBL_ZeroDepthMessage = New System.Windows.Forms.Label With {.Name = "LBL_ZeroDepthMessage", .Text = "Zero Depth Message", .AutoSize = True}
        Me.LBL_ReadOnly = New System.Windows.Forms.Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True}
        Me.LBL_SameAs = New System.Windows.Forms.Label With {.Name = "LBL_SameAs", .Text = "Same As", .AutoSize = True}
        Me.LBL_JctNumber = New System.Windows.Forms.Label With {.Name = "LBL_JctNumber", .Text = "Jct Number", .AutoSize = True}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name", .AutoSize = True}
        Me.LBL_CustomList = New System.Windows.Forms.Label With {.Name = "LBL_CustomList", .Text = "Custom List", .AutoSize = True}
        Me.LBL_NeededPipes = New System.Windows.Forms.Label With {.Name = "LBL_NeededPipes", .Text = "Needed Pipes", .AutoSize = True}
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_FirstEvent"}
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_FirstEvent"}
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_FirstEvent"}
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_FirstEvent"}
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_SecondEvent"}
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_SecondEvent"}
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_SecondEvent"}
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_SecondEvent"}
        Me.CMB_InitialVolumeUnits = New AFTUnitComboBox With {.Name = "CMB_InitialVolumeUnits"}
        Me.CMB_HeatUnits = New AFTUnitComboBox With {.Name = "CMB_HeatUnits"}
        Me.FRM_TransientAccuracy = New GroupBox With {.Name = "FRM_TransientAccuracy", .Text = "Transient Accuracy"}
        Me.BTN_TransAccInfo = New Button With {.Name = "BTN_TransAccInfo", .Text = "Trans Acc Info"}
        Me.CMB_Known_Initially = New AFTUnitComboBox With {.Name = "CMB_Known_Initially"}
        Me.CMB_IconSize = New AFTComboBox With {.Name = "CMB_IconSize"}
        Me.CHK_DefaultIconSize = New CheckBox With {.Name = "CHK_DefaultIconSize", .Text = "Default Icon Size", .AutoSize = True}
        Me.LBL_IconSize = New Label With {.Name = "LBL_IconSize", .Text = "Icon Size", .AutoSize = True}
        Me.OPT_StartTransient_DualSequential = New RadioButton With {.Name = "OPT_StartTransient_DualSequential", .Text = "Start Transient Dual Sequential", .AutoSize = True}
        Me.OPT_StartTransient_Single = New RadioButton With {.Name = "OPT_StartTransient_Single", .Text = "Start Transient Single", .AutoSize = True}
        Me.OPT_StartTransient_DualCyclic = New RadioButton With {.Name = "OPT_StartTransient_DualCyclic", .Text = "Start Transient Dual Cyclic", .AutoSize = True}
        Me.TXT_EventValue_FirstEvent = New TextBox With {.Name = "TXT_EventValue_FirstEvent"}
        Me.TXT_EventValue_SecondEvent = New TextBox With {.Name = "TXT_EventValue_SecondEvent"}
        Me.LST_Undefined = New CodeBase.AFTListBox With {.Name = "LST_Undefined", .Size = New Size(360, 180)}
        Me.LST_DesignAlerts = New CodeBase.AFTCheckedListBox With {.Name = "LST_DesignAlerts", .Size = New Size(360, 180)}
        Me.TAB_Optional = New CodeBase.AFTTabPage With {.Name = "TAB_Optional", .Text = "Optional"}
        Me.TXT_DesignFactorJct = New System.Windows.Forms.TextBox With {.Name = "TXT_DesignFactorJct"}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me.OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_None", .Text = "Apply Transient None", .AutoSize = True}
        Me.CMB_TransientModel = New AFTComboBox With {.Name = "CMB_TransientModel"}
        Me.LBL_TransientType = New System.Windows.Forms.Label With {.Name = "LBL_TransientType", .Text = "Transient Type", .AutoSize = True}
        Me.TAB_PipeDepthAndLossCoefficiencts = New AFTTabPage With {.Name = "TAB_PipeDepthAndLossCoefficiencts", .Text = "Pipe Depth And Loss Coefficiencts"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2"}
        Me.FRM_DepthType = New System.Windows.Forms.GroupBox With {.Name = "FRM_DepthType", .Text = "Depth Type"}
        Me.OPT_TableTab_DepthType_Depth = New System.Windows.Forms.RadioButton With {.Name = "OPT_TableTab_DepthType_Depth", .Text = "Table Tab Depth Type Depth", .AutoSize = True}
        Me.OPT_TableTab_DepthType_Elevation = New System.Windows.Forms.RadioButton With {.Name = "OPT_TableTab_DepthType_Elevation", .Text = "Table Tab Depth Type Elevation", .AutoSize = True}
        Me.BTN_DepthDefault = New System.Windows.Forms.Button With {.Name = "BTN_DepthDefault", .Text = "Depth Default"}
        Me.LBL_PipeDepthUnits = New System.Windows.Forms.Label With {.Name = "LBL_PipeDepthUnits", .Text = "Pipe Depth Units", .AutoSize = True}
        Me.CMB_PipeDepthUnits = New AFTUnitComboBox With {.Name = "CMB_PipeDepthUnits"}
        Me.FRM_VariableTankDiagram = New System.Windows.Forms.Panel With {.Name = "FRM_VariableTankDiagram"}
        Me.LBL_TankDiagramBottom = New System.Windows.Forms.Label With {.Name = "LBL_TankDiagramBottom", .Text = "Tank Diagram Bottom", .AutoSize = True}
        Me.LBL_TankVolume = New System.Windows.Forms.Label With {.Name = "LBL_TankVolume", .Text = "Tank Volume", .AutoSize = True}
        Me.LBL_TankLevel = New System.Windows.Forms.Label With {.Name = "LBL_TankLevel", .Text = "Tank Level", .AutoSize = True}
        Me.IMG_VariableTankAreaDiagram = New System.Windows.Forms.PictureBox With {.Name = "IMG_VariableTankAreaDiagram"}
        Me.FRM_TankGeometry = New System.Windows.Forms.GroupBox With {.Name = "FRM_TankGeometry", .Text = "Tank Geometry"}
        Me.BTN_EditAreaGrid = New AFTButtonSplit With {.Name = "BTN_EditAreaGrid", .Text = "Edit Area Grid"}
        Me.LBL_TankVolumeUnits = New System.Windows.Forms.Label With {.Name = "LBL_TankVolumeUnits", .Text = "Tank Volume Units", .AutoSize = True}
        Me.CMB_TankVolumeUnits = New AFTUnitComboBox With {.Name = "CMB_TankVolumeUnits"}
        Me.GRD_TankVolume = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_TankVolume", .Size = New Size(360, 180)}
        Me.BTN_MakePipesSame = New System.Windows.Forms.Button With {.Name = "BTN_MakePipesSame", .Text = "Make Pipes Same"}
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_PipeData", .Size = New Size(360, 180)}
        Me.TAB_ReservoirModel = New AFTTabPage With {.Name = "TAB_ReservoirModel", .Text = "Reservoir Model"}
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_0"}
        Me.CHK_SamePipeElev = New System.Windows.Forms.CheckBox With {.Name = "CHK_SamePipeElev", .Text = "Same Pipe Elev", .AutoSize = True}
        Me.LBL_ReferenceElev = New System.Windows.Forms.Label With {.Name = "LBL_ReferenceElev", .Text = "Reference Elev", .AutoSize = True}
        Me.FRM_ReservoirData = New System.Windows.Forms.Panel With {.Name = "FRM_ReservoirData"}
        Me.TXT_LiquidTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_LiquidTemperature"}
        Me.CMB_LiquidTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_LiquidTemperatureUnits"}
        Me.TXT_LiquidDensity = New System.Windows.Forms.TextBox With {.Name = "TXT_LiquidDensity"}
        Me.CMB_LiquidDensityUnits = New AFTUnitComboBox With {.Name = "CMB_LiquidDensityUnits"}
        Me.LBL_LiquidTemperature = New System.Windows.Forms.Label With {.Name = "LBL_LiquidTemperature", .Text = "Liquid Temperature", .AutoSize = True}
        Me.LBL_LiquidDensity = New System.Windows.Forms.Label With {.Name = "LBL_LiquidDensity", .Text = "Liquid Density", .AutoSize = True}
        Me.FRM_LiquidSurfaceBasis = New System.Windows.Forms.Panel With {.Name = "FRM_LiquidSurfaceBasis"}
        Me.OPT_LiquidSurfaceType_HeightFromBottom = New System.Windows.Forms.RadioButton With {.Name = "OPT_LiquidSurfaceType_HeightFromBottom", .Text = "Liquid Surface Type Height From Bottom", .AutoSize = True}
        Me.OPT_LiquidSurfaceType_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_LiquidSurfaceType_Absolute", .Text = "Liquid Surface Type Absolute", .AutoSize = True}
        Me.FRM_TankArea = New System.Windows.Forms.Panel With {.Name = "FRM_TankArea"}
        Me.BTN_VariableTankArea = New System.Windows.Forms.Button With {.Name = "BTN_VariableTankArea", .Text = "Variable Tank Area"}
        Me.CMB_TankAreaUnits = New AFTUnitComboBox With {.Name = "CMB_TankAreaUnits"}
        Me.LBL_CrossSection = New System.Windows.Forms.Label With {.Name = "LBL_CrossSection", .Text = "Cross Section", .AutoSize = True}
        Me.TXT_TankArea = New System.Windows.Forms.TextBox With {.Name = "TXT_TankArea"}
        Me.OPT_TankArea_Constant = New System.Windows.Forms.RadioButton With {.Name = "OPT_TankArea_Constant", .Text = "Tank Area Constant", .AutoSize = True}
        Me.OPT_TankArea_Variable = New System.Windows.Forms.RadioButton With {.Name = "OPT_TankArea_Variable", .Text = "Tank Area Variable", .AutoSize = True}
        Me.CHK_UpdateDensity = New System.Windows.Forms.CheckBox With {.Name = "CHK_UpdateDensity", .Text = "Update Density", .AutoSize = True}
        Me.FRM_PipeLocationBasis = New System.Windows.Forms.Panel With {.Name = "FRM_PipeLocationBasis"}
        Me.OPT_DepthType_Depth = New System.Windows.Forms.RadioButton With {.Name = "OPT_DepthType_Depth", .Text = "Depth Type Depth", .AutoSize = True}
        Me.SSTab = New AFTTab With {.Name = "SSTab"}
        Me.SSTabPage1 = New AFTTabPage With {.Name = "SSTabPage1", .Text = "SS Tab Page 1"}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mAddTime", .Text = "Add Time"}
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.TAB_Status = New AFTTabPage With {.Name = "TAB_Status", .Text = "Status"}
        Me._FRM_TabFolder_7 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_7"}
        Me.LBL_Undefined = New System.Windows.Forms.Label With {.Name = "LBL_Undefined", .Text = "Undefined", .AutoSize = True}
        Me.TAB_Notes = New AFTTabPage With {.Name = "TAB_Notes", .Text = "Notes"}
        Me._FRM_TabFolder_6 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_6"}
        Me.TXT_Notes = New System.Windows.Forms.TextBox With {.Name = "TXT_Notes"}
        Me.BTN_ClearText = New System.Windows.Forms.Button With {.Name = "BTN_ClearText", .Text = "Clear Text"}
        Me.TAB_Sizing = New AFTTabPage With {.Name = "TAB_Sizing", .Text = "Sizing"}
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_5"}
        Me.FRM_Sizing = New System.Windows.Forms.GroupBox With {.Name = "FRM_Sizing", .Text = "Sizing"}
        Me.OPT_IncludeCost_All = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_All", .Text = "Include Cost All", .AutoSize = True}
        Me.OPT_IncludeCost_CostReportOnly = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_CostReportOnly", .Text = "Include Cost Cost Report Only", .AutoSize = True}
        Me.OPT_IncludeCost_DoNotInclude = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_DoNotInclude", .Text = "Include Cost Do Not Include", .AutoSize = True}
        Me.BTN_SetJctCost = New System.Windows.Forms.Button With {.Name = "BTN_SetJctCost", .Text = "Set Jct Cost"}
        Me.LST_CostsInfo = New AFTListBox With {.Name = "LST_CostsInfo", .Size = New Size(360, 180)}
        Me.LBL_CostDBDesc = New System.Windows.Forms.Label With {.Name = "LBL_CostDBDesc", .Text = "Cost DB Desc", .AutoSize = True}
        Me.TAB_DesignAlerts = New AFTTabPage With {.Name = "TAB_DesignAlerts", .Text = "Design Alerts"}
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel With {.Name = "_FRM_DesignAlerts"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label 3", .AutoSize = True}
        Me.BTN_DAInvert = New System.Windows.Forms.Button With {.Name = "BTN_DAInvert", .Text = "DA Invert"}
        Me.BTN_DAAll = New System.Windows.Forms.Button With {.Name = "BTN_DAAll", .Text = "DA All"}
        Me.BTN_DANone = New System.Windows.Forms.Button With {.Name = "BTN_DANone", .Text = "DA None"}
        Me.BTN_DAManager = New System.Windows.Forms.Button With {.Name = "BTN_DAManager", .Text = "DA Manager"}
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_4"}
        Me.FRM_Display = New System.Windows.Forms.GroupBox With {.Name = "FRM_Display", .Text = "Display"}
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayName", .Text = "Display Name", .AutoSize = True}
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayNumber", .Text = "Display Number", .AutoSize = True}
        Me.FRM_Design = New System.Windows.Forms.GroupBox With {.Name = "FRM_Design", .Text = "Design"}
        Me.Label12 = New System.Windows.Forms.Label With {.Name = "Label12", .Text = "Label 12", .AutoSize = True}
        Me.FRM_Icon = New System.Windows.Forms.GroupBox With {.Name = "FRM_Icon", .Text = "Icon"}
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button With {.Name = "BTN_ChangeIcon", .Text = "Change Icon"}
        Me.IMG_Icon = New System.Windows.Forms.PictureBox With {.Name = "IMG_Icon"}
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_3"}
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_FirstTransient"}
        Me.BTN_EditTransGrid_FirstTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_FirstTransient", .Text = "Edit Trans Grid First Transient"}
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_FirstTransient", .Text = "Repeat Transient First Transient", .AutoSize = True}
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_FirstTransient", .Text = "Show Graph First Transient"}
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_SecondTransient"}
        Me.BTN_EditTransGrid_SecondTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_SecondTransient", .Text = "Edit Trans Grid Second Transient"}
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_SecondTransient", .Text = "Show Graph Second Transient"}
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_SecondTransient", .Text = "Repeat Transient Second Transient", .AutoSize = True}
        Me.FRM_Event = New System.Windows.Forms.GroupBox With {.Name = "FRM_Event", .Text = "Event"}
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Time", .Text = "Start Transient Time", .AutoSize = True}
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox With {.Name = "CMB_EventOperator_FirstEvent"}
        Me.CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_FirstEvent"}
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_FirstEvent", .Text = "Operator First Event", .AutoSize = True}
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_FirstEvent", .Text = "Event Second Object First Event", .AutoSize = True}
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_FirstEvent", .Text = "Event First Object First Event", .AutoSize = True}
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_FirstEvent", .Text = "Event Value First Event", .AutoSize = True}
        Me.CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_SecondEvent"}
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_SecondEvent", .Text = "Event Value Second Event", .AutoSize = True}
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_SecondEvent", .Text = "Event First Object Second Event", .AutoSize = True}
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_SecondEvent", .Text = "Event Second Object Second Event", .AutoSize = True}
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_SecondEvent", .Text = "Operator Second Event", .AutoSize = True}
        Me.FRM_ApplyTransient = New System.Windows.Forms.GroupBox With {.Name = "FRM_ApplyTransient", .Text = "Apply Transient"}
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_Ignore", .Text = "Apply Transient Ignore", .AutoSize = True}
        Me.OPT_ThermoAdiabatic = New System.Windows.Forms.RadioButton With {.Name = "OPT_ThermoAdiabatic", .Text = "Thermo Adiabatic", .AutoSize = True}
        Me.LBL_InitialVolume = New System.Windows.Forms.Label With {.Name = "LBL_InitialVolume", .Text = "Initial Volume", .AutoSize = True}
        Me.TXT_InitialVolume = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialVolume"}
        Me.FRM_TankModel = New System.Windows.Forms.GroupBox With {.Name = "FRM_TankModel", .Text = "Tank Model"}
        Me.PNL_TransientTank = New System.Windows.Forms.Panel With {.Name = "PNL_TransientTank"}
        Me.FRM_FiniteTankParameters = New System.Windows.Forms.GroupBox With {.Name = "FRM_FiniteTankParameters", .Text = "Finite Tank Parameters"}
        Me.FRM_InitialConditions = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialConditions", .Text = "Initial Conditions"}
        Me.OPT_InitialCondition_Known = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCondition_Known", .Text = "Initial Condition Known", .AutoSize = True}
        Me.OPT_InitialCondition_SS = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialCondition_SS", .Text = "Initial Condition SS", .AutoSize = True}
        Me.LBL_HeatUnits = New System.Windows.Forms.Label With {.Name = "LBL_HeatUnits", .Text = "Heat Units", .AutoSize = True}
        Me.OPT_TransAcc_High = New System.Windows.Forms.RadioButton With {.Name = "OPT_TransAcc_High", .Text = "Trans Acc High", .AutoSize = True}
        Me.OPT_TransAcc_Standard = New System.Windows.Forms.RadioButton With {.Name = "OPT_TransAcc_Standard", .Text = "Trans Acc Standard", .AutoSize = True}
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel With {.Name = "LBL_LayersInfoHelp", .Text = "Layers Info Help", .AutoSize = True}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.mAddTime, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
        '
        'The layout: the number, name and library boxes and OK, Cancel, Jump and Help at the top, the
        'specification tabs below. The Reservoir Model page holds the surface pressure, the model and
        'liquid surface choices, the liquid level, tank height, bottom and area at the left, the
        'reservoir diagram with the pipe location, pipe depth and closed tank gas frames the code moves
        'at the right; the Tank Model page (taken out by ArrangeForm) the finite tank's own frames.
        '
        Me.ClientSize = New Size(846, 712)
        JunctionHeader(Me, 740)
        Put(Me, Me.FRM_Elevation, 353, 52, 203, 47, "Ele&vation")
        Put(Me.FRM_Elevation, Me.TXT_Elevation, 12, 19, 63)
        Put(Me.FRM_Elevation, Me.CMB_ElevationUnits, 79, 19, 91)
        'Status is the last page: the page change lists the undefined items when the last is chosen.
        Place(Me.TAB_Specs, Me.TAB_ReservoirModel, Me.TAB_TankModel, Me.TAB_PipeDepthAndLossCoefficiencts, Me.TAB_Transient, Me.TAB_Optional,
            Me.TAB_Sizing, Me.TAB_Notes, Me.TAB_DesignAlerts, Me.TAB_Status)
        Put(Me, Me.TAB_Specs, 10, 126, 826, 580)
        For Each Page In {Tuple.Create(Of Control, Control, String)(Me.TAB_ReservoirModel, Me._FRM_TabFolder_1, "Reservoir Mode&l"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_TankModel, Me._FRM_TabFolder_0, "Tank Model"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_PipeDepthAndLossCoefficiencts, Me._FRM_TabFolder_2, "&Pipe Depth and Loss Coefficients"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Transient, Me._FRM_TabFolder_3, "T&ransient"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Optional, Me._FRM_TabFolder_4, "O&ptional"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Sizing, Me._FRM_TabFolder_5, "Cost"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Notes, Me._FRM_TabFolder_6, "No&tes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Status, Me._FRM_TabFolder_7, "S&tatus"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts, "&Design Alerts")}
            Page.Item1.Text = Page.Item3
            Put(Page.Item1, Page.Item2, 0, 0, 816, 552)
        Next
        CommonPages(Me, Me._FRM_DesignAlerts, Me._FRM_TabFolder_6, Me._FRM_TabFolder_7, 816, 552)
        '
        'Reservoir Model
        '
        Dim F1 As Control = Me._FRM_TabFolder_1
        Put(F1, Me.LBL_SurfacePressure, 9, 4, Text:="Surface Pressure:")
        Put(F1, Me.TXT_SurfacePressure, 9, 21, 67)
        Put(F1, Me.CMB_SurfacePressureUnits, 81, 21, 90)
        Put(F1, Me.FRM_ReservoirModel, 4, 50, 200, 80, "Reservoir Model")
        Put(Me.FRM_ReservoirModel, Me.OPT_ReservoirModel_InfiniteReservoir, 10, 18, Text:="Infinite Reservoir")
        Put(Me.FRM_ReservoirModel, Me.OPT_ReservoirModel_FiniteOpen, 10, 38, Text:="Finite Open Tank")
        Put(Me.FRM_ReservoirModel, Me.OPT_ReservoirModel_FiniteClosed, 10, 58, Text:="Finite Closed Tank")
        Put(F1, Me.CHK_BalanceReservoirEnergy, 188, 88, Text:="Balance Reservoir Energy")
        Put(F1, Me.FRM_LiquidSurfaceBasis, 4, 112, 300, 24)
        Put(Me.FRM_LiquidSurfaceBasis, Me.OPT_LiquidSurfaceType_HeightFromBottom, 150, 2, Text:="Height from Tank Bottom")
        Put(Me.FRM_LiquidSurfaceBasis, Me.OPT_LiquidSurfaceType_Absolute, 4, 2, Text:="Elevation from Datum")
        Put(F1, Me.FRM_InitialState, 4, 140, 300, 50, "Known Initially")
        Put(Me.FRM_InitialState, Me.CMB_Known_Initially, 10, 18, 280)
        Put(F1, Me.LBL_LiquidElevation, 4, 225, Text:="Li&quid Surface Elevation:")
        Put(F1, Me.TXT_LiquidElevation, 150, 222, 67)
        Put(F1, Me.CMB_LiquidElevationUnits, 221, 222, 80)
        Put(F1, Me.LBL_TankHeight, 4, 254, Text:="Tank Height:")
        Put(F1, Me.FRM_TankHeight, 150, 249, 152, 26)
        Put(Me.FRM_TankHeight, Me.TXT_TankHeight, 0, 3, 64)
        Put(Me.FRM_TankHeight, Me.CMB_TankHeightUnits, 68, 3, 80)
        Put(F1, Me.LBL_TankBottom, 4, 282, Text:="Tank Bottom Elevation:")
        Put(F1, Me.TXT_TankBottom, 150, 279, 67)
        Put(F1, Me.CMB_TankBottomUnits, 221, 279, 80)
        Put(F1, Me.FRM_TankArea, 4, 306, 300, 56)
        Put(Me.FRM_TankArea, Me.LBL_CrossSection, 0, 0, Text:="Cross-Sectional Area")
        Put(Me.FRM_TankArea, Me.OPT_TankArea_Constant, 0, 18, Text:="Constant:")
        Put(Me.FRM_TankArea, Me.TXT_TankArea, 146, 17, 67)
        Put(Me.FRM_TankArea, Me.CMB_TankAreaUnits, 217, 17, 80)
        Put(Me.FRM_TankArea, Me.OPT_TankArea_Variable, 0, 38, Text:="Variable")
        Put(Me.FRM_TankArea, Me.BTN_VariableTankArea, 146, 33, 150, 23, "Variable Area...")
        Put(F1, Me.FRM_ReservoirData, 4, 372, 300, 80)
        Put(Me.FRM_ReservoirData, Me.LBL_LiquidTemperature, 0, 4, Text:="Liquid Temperature:")
        Put(Me.FRM_ReservoirData, Me.TXT_LiquidTemperature, 146, 1, 67)
        Put(Me.FRM_ReservoirData, Me.CMB_LiquidTemperatureUnits, 217, 1, 80)
        Put(Me.FRM_ReservoirData, Me.LBL_LiquidDensity, 0, 30, Text:="Liquid Density:")
        Put(Me.FRM_ReservoirData, Me.TXT_LiquidDensity, 146, 27, 67)
        Put(Me.FRM_ReservoirData, Me.CMB_LiquidDensityUnits, 217, 27, 80)
        Put(Me.FRM_ReservoirData, Me.CHK_UpdateDensity, 0, 54, Text:="Update Density from Temperature")
        Put(F1, Me.CHK_BalanceTankConcentration, 4, 460, Text:="Balance Tank Concentration")
        Me.CHK_BalanceTankConcentration.Visible = False
        Put(F1, Me.IMG_ReservoirDiagram, 320, 140, 175, 220)
        Put(F1, Me.FRM_Polytropic, 360, 5, 358, 125, "Tank Gas Thermodynamics")
        Me.FRM_Polytropic.Visible = False
        Put(Me.FRM_Polytropic, Me.CHK_MinPressure, 9, 20, Text:="Minimum Pressure:")
        Put(Me.FRM_Polytropic, Me.TXT_MinPressure, 177, 18, 67)
        Put(Me.FRM_Polytropic, Me.CMB_MinPressureUnits, 249, 18, 95)
        Put(Me.FRM_Polytropic, Me.CHK_MaxPressure, 9, 45, Text:="Maximum Pressure:")
        Put(Me.FRM_Polytropic, Me.TXT_MaxPressure, 177, 43, 67)
        Put(Me.FRM_Polytropic, Me.CMB_MaxPressureUnits, 249, 43, 95)
        Put(Me.FRM_Polytropic, Me.LBL_Polytropic, 9, 73, Text:="Polytropic Constant:")
        Put(Me.FRM_Polytropic, Me.TXT_Polytropic, 177, 70, 67)
        Me.OPT_ThermoAdiabatic.Text = "Adiabatic"
        Me.OPT_ThermoIsothermal.Text = "Isothermal"
        Me.OPT_ThermoHeatVol.Text = "Heat and Volume"
        Put(Me.FRM_Polytropic, OptionGroup(Me.OPT_ThermoAdiabatic, Me.OPT_ThermoIsothermal, Me.OPT_ThermoHeatVol), 3, 92)
        Put(F1, Me.FRM_PipeLocationBasis, 524, 183, 280, 24)
        Put(Me.FRM_PipeLocationBasis, Me.OPT_DepthType_Depth, 0, 2, Text:="Pipe Depth")
        Put(Me.FRM_PipeLocationBasis, Me.OPT_DepthType_Elevation, 110, 2, Text:="Pipe Elevation")
        Put(F1, Me.FRM_PipeDepth, 510, 211, 260, 26)
        Put(Me.FRM_PipeDepth, Me.BTN_PipeDetails, 2, 1, 22, 23, "...")
        Put(Me.FRM_PipeDepth, Me.TXT_PipeDepth, 28, 2, 70)
        Put(Me.FRM_PipeDepth, Me.CMB_DepthUnits, 102, 2, 90)
        Put(F1, Me.CHK_SamePipeElev, 530, 237, Text:="Same Depth for All Pipes")
        Put(F1, Me.LBL_ReferenceElev, 570, 370, Text:="Elevation Datum")
        '
        'Tank Model (a finite tank's model, parameters and initial conditions)
        '
        Dim F0 As Control = Me._FRM_TabFolder_0
        Put(F0, Me.FRM_TankModel, 10, 10, 380, 50, "Tank Model")
        Put(Me.FRM_TankModel, Me.CHK_BalanceTankEnergy, 10, 20, Text:="Balance Tank Energy")
        Put(F0, Me.FRM_FiniteTankParameters, 10, 70, 380, 55, "Finite Tank Parameters")
        Put(Me.FRM_FiniteTankParameters, Me.LBL_InitialVolume, 10, 24, Text:="Fixed Volume:")
        Put(Me.FRM_FiniteTankParameters, Me.TXT_InitialVolume, 140, 21, 67)
        Put(Me.FRM_FiniteTankParameters, Me.CMB_InitialVolumeUnits, 211, 21, 95)
        Put(F0, Me.FRM_InitialConditions, 10, 135, 380, 50, "Initial Conditions")
        Put(Me.FRM_InitialConditions, Me.OPT_InitialCondition_Known, 10, 20, Text:="Known")
        Put(Me.FRM_InitialConditions, Me.OPT_InitialCondition_SS, 150, 20, Text:="From Steady State")
        Put(F0, Me.FRM_TankConditions, 10, 195, 380, 105, "Initial Conditions")
        Put(Me.FRM_TankConditions, Me.LBL_TankFluid, 10, 23, Text:="Tank Fluid:")
        Put(Me.FRM_TankConditions, Me.CMB_TankFluid, 140, 20, 166)
        Put(Me.FRM_TankConditions, Me.LBL_TankPressure, 10, 49, Text:="Tank Pressure:")
        Put(Me.FRM_TankConditions, Me.TXT_TankPressure, 140, 46, 67)
        Put(Me.FRM_TankConditions, Me.CMB_TankPressureUnits, 211, 46, 95)
        Put(Me.FRM_TankConditions, Me.LBL_TankTemperature, 10, 75, Text:="Tank Temperature:")
        Put(Me.FRM_TankConditions, Me.TXT_TankTemperature, 140, 72, 67)
        Put(Me.FRM_TankConditions, Me.CMB_TankTemperatureUnits, 211, 72, 95)
        '
        'Pipe Depth: the pipe table with its depth basis and units; the variable area tank's table and
        'diagram beside it.
        '
        Dim F2 As Control = Me._FRM_TabFolder_2
        Put(F2, Me.FRM_DepthType, 4, 2, 340, 42, "Pipe Location Basis")
        Me.OPT_TableTab_DepthType_Depth.Text = "Depth"
        Me.OPT_TableTab_DepthType_Elevation.Text = "Elevation"
        Put(Me.FRM_DepthType, OptionGroup(Me.OPT_TableTab_DepthType_Depth, Me.OPT_TableTab_DepthType_Elevation), 4, 12)
        Put(F2, Me.LBL_PipeDepthUnits, 13, 57, Text:="Pipe Depth Units:")
        Put(F2, Me.CMB_PipeDepthUnits, 150, 45, 95)
        Put(F2, Me.BTN_DepthDefault, 255, 44, 150, 23, "Default Depths")
        Put(F2, Me.GRD_PipeData, 4, 80, 500, 260)
        Put(F2, Me.BTN_MakePipesSame, 4, 346, 220, 23, "Ma&ke All Pipes Same Depth")
        Put(F2, Me.LBL_ZeroDepthMessage, 4, 378, Text:="")
        Put(F2, Me.LBL_NeededPipes, 4, 398, Text:="")
        Put(F2, Me.FRM_TankGeometry, 515, 4, 295, 265, "Tank Geometry")
        Put(Me.FRM_TankGeometry, Me.LBL_TankVolumeUnits, 10, 20, Text:="Volume Units:")
        Put(Me.FRM_TankGeometry, Me.CMB_TankVolumeUnits, 10, 37, 95)
        Put(Me.FRM_TankGeometry, Me.GRD_TankVolume, 10, 64, 275, 160)
        Put(Me.FRM_TankGeometry, Me.BTN_EditAreaGrid, 10, 230, 103, 23, "Edit Table")
        Put(F2, Me.FRM_VariableTankDiagram, 515, 275, 295, 270)
        Put(Me.FRM_VariableTankDiagram, Me.IMG_VariableTankAreaDiagram, 0, 0, 170, 260)
        Put(Me.FRM_VariableTankDiagram, Me.LBL_TankLevel, 175, 20, Text:="")
        Put(Me.FRM_VariableTankDiagram, Me.LBL_TankVolume, 175, 60, Text:="")
        Put(Me.FRM_VariableTankDiagram, Me.LBL_TankDiagramBottom, 175, 240, Text:="Tank Bottom")
        Put(Me.FRM_VariableTankDiagram, Me.LBL_VariableTankArea_Units_Caption, 175, 100, Text:="")
        '
        'Transient: the transient model, special condition and initiation with its events at the left,
        'the transient data at the right.
        '
        Dim F3 As Control = Me._FRM_TabFolder_3
        Put(F3, Me.LBL_TransientType, 13, 14, Text:="Transient Model:")
        Put(F3, Me.CMB_TransientModel, 120, 11, 220)
        With Me.CMB_TransientModel
            .BindStart()
            .AFTListAdd("None", 0)
            .AFTListAdd("Liquid Surface Elevation", 1)
            .AFTListAdd("Surface Pressure", 2)
            .BindEnd()
        End With
        Put(F3, Me.FRM_ApplyTransient, 13, 31, 330, 63, "Transient Special Condition")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, 11, 17, Text:="&None")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_Ignore, 11, 38, Text:="I&gnore Transient Data")
        Put(F3, Me.FRM_Event, 13, 104, 330, 355, "Initiation of Transient")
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
        Put(F3, Me.FRM_TransientData, 360, 31, 300, 450, "Transient Data")
        Put(Me.FRM_TransientData, Me.LBL_HeatUnits, 10, 25, Text:="Heat Units:")
        Put(Me.FRM_TransientData, Me.CMB_HeatUnits, 90, 22, 95)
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
        Put(F3, Me.FRM_TransientAccuracy, 13, 470, 330, 50, "Transient Accuracy")
        Me.OPT_TransAcc_Standard.Text = "Standard"
        Me.OPT_TransAcc_High.Text = "High"
        Put(Me.FRM_TransientAccuracy, OptionGroup(Me.OPT_TransAcc_Standard, Me.OPT_TransAcc_High), 6, 14)
        Put(Me.FRM_TransientAccuracy, Me.BTN_TransAccInfo, 296, 16, 24, 23, "?")
        Me.FRM_TransientAccuracy.Visible = False
        '
        'Optional, Cost
        '
        OptionalFrames(Me, Me._FRM_TabFolder_4)
        Put(Me.FRM_Design, Me.Label12, 16, 21, Text:="Junction &Friction Loss:")
        Me.OPT_HeatType_Temperature.Text = "Temperature"
        Me.OPT_HeatType_Enthalpy.Text = "Enthalpy"
        ' The heat type choices have no caption and nothing reads them (their handlers are empty): hidden.
        Dim HeatType As Panel = OptionGroup(Me.OPT_HeatType_Temperature, Me.OPT_HeatType_Enthalpy)
        Put(Me._FRM_TabFolder_4, HeatType, 250, 240) : HeatType.Visible = False
        Dim F5 As Control = Me._FRM_TabFolder_5
        Put(F5, Me.FRM_Sizing, 17, 12, 300, 90, "Cost Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_DoNotInclude, 10, 20, Text:="Do Not Inclu&de Cost in Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_CostReportOnly, 10, 42, Text:="Include Cost in &Report")
        Put(Me.FRM_Sizing, Me.OPT_IncludeCost_All, 10, 64, Text:="&Include in Cost Report and Sizing Calculations")
        Put(F5, Me.LBL_CostDBDesc, 330, 16, Text:="Cost Information:")
        Put(F5, Me.LST_CostsInfo, 330, 32, 334, 200)
        Put(F5, Me.BTN_SetJctCost, 330, 240, 155, 23, "Cost Application...")
        '
        'The buttons, lists, options, boxes and grids run the form's own handlers
        '
        AddHandler Me.CHK_DefaultIconSize.CheckStateChanged, AddressOf CHK_DefaultIconSize_CheckStateChanged
        AddHandler Me.mEditGrid.ItemClicked, AddressOf mEditGrid_ItemClicked
        AddHandler Me.GRD_TankVolume.BeforeEdit, AddressOf GRD_TankVolume_BeforeEdit
        AddHandler Me.BTN_SetJctCost.Click, AddressOf BTN_SetJctCost_Click
        AddHandler Me.GRD_TransientData_FirstTransient.BeforeEdit, AddressOf GRD_TransientData_FirstTransient_BeforeEdit
        AddHandler Me.GRD_TransientData_SecondTransient.BeforeEdit, AddressOf GRD_TransientData_SecondTransient_BeforeEdit
        AddHandler Me.GRD_TransientData_FirstTransient.ValidateEdit, AddressOf GRD_TransientData_FirstTransient_ValidateEdit
        AddHandler Me.GRD_TransientData_SecondTransient.ValidateEdit, AddressOf GRD_TransientData_SecondTransient_ValidateEdit
        AddHandler Me.BTN_EditTransGrid_FirstTransient.Click, AddressOf BTN_EditTransGrid_FirstTransient_Click
        AddHandler Me.BTN_EditTransGrid_SecondTransient.Click, AddressOf BTN_EditTransGrid_SecondTransient_Click
        AddHandler Me.BTN_ShowGraph_FirstTransient.Click, AddressOf BTN_ShowGraph_FirstTransient_Click
        AddHandler Me.BTN_ShowGraph_SecondTransient.Click, AddressOf BTN_ShowGraph_SecondTransient_Click
        AddHandler Me.CMB_EventParameter_FirstEvent.SelectedIndexChanged, AddressOf CMB_EventParameter_FirstEvent_SelectedIndexChanged
        AddHandler Me.CMB_EventParameter_SecondEvent.SelectedIndexChanged, AddressOf CMB_EventParameter_SecondEvent_SelectedIndexChanged
        AddHandler Me.TAB_Event_FirstEvent.Click, AddressOf TAB_Event_FirstEvent_Click
        AddHandler Me.TAB_Event_SecondEvent.Click, AddressOf TAB_Event_SecondEvent_Click
        AddHandler Me.TAB_TransientData_FirstTransient.Click, AddressOf TAB_TransientData_FirstTransient_Click
        AddHandler Me.TAB_TransientData_SecondTransient.Click, AddressOf TAB_TransientData_SecondTransient_Click
        AddHandler Me.BTN_ClearText.Click, AddressOf BTN_ClearText_Click
        AddHandler Me.TXT_Notes.Leave, AddressOf TXT_Notes_Leave
        AddHandler Me.BTN_ChangeIcon.Click, AddressOf BTN_ChangeIcon_Click
        AddHandler Me.OPT_IncludeCost_All.CheckedChanged, AddressOf OPT_IncludeCost_All_CheckedChanged
        AddHandler Me.OPT_IncludeCost_CostReportOnly.CheckedChanged, AddressOf OPT_IncludeCost_CostReportOnly_CheckedChanged
        AddHandler Me.OPT_IncludeCost_DoNotInclude.CheckedChanged, AddressOf OPT_IncludeCost_DoNotInclude_CheckedChanged
        AddHandler Me.CMB_EventOperator_SecondEvent.SelectedIndexChanged, AddressOf CMB_EventOperator_SecondEvent_SelectedIndexChanged
        AddHandler Me.OPT_AbsoluteTransient_Absolute.CheckedChanged, AddressOf OPT_AbsoluteTransient_Absolute_CheckedChanged
        AddHandler Me.OPT_AbsoluteTransient_Relative.CheckedChanged, AddressOf OPT_AbsoluteTransient_Relative_CheckedChanged
        AddHandler Me.OPT_StartTransient_DualCyclic.CheckedChanged, AddressOf OPT_StartTransient_DualCyclic_CheckedChanged
        AddHandler Me.OPT_StartTransient_DualSequential.CheckedChanged, AddressOf OPT_StartTransient_DualSequential_CheckedChanged
        AddHandler Me.OPT_StartTransient_Single.CheckedChanged, AddressOf OPT_StartTransient_Single_CheckedChanged
        AddHandler Me.OPT_StartTransient_Time.CheckedChanged, AddressOf OPT_StartTransient_Time_CheckedChanged
        AddHandler Me.GRD_TransientData_FirstTransient.BeforeMouseDown, AddressOf GRD_TransientData_FirstTransient_BeforeMouseDown
        AddHandler Me.GRD_TransientData_FirstTransient.SetupEditor, AddressOf GRD_TransientData_FirstTransient_SetupEditor
        AddHandler Me.GRD_TransientData_SecondTransient.BeforeMouseDown, AddressOf GRD_TransientData_SecondTransient_BeforeMouseDown
        AddHandler Me.GRD_TransientData_SecondTransient.SetupEditor, AddressOf GRD_TransientData_SecondTransient_SetupEditor
        AddHandler Me.GRD_TankVolume.BeforeMouseDown, AddressOf GRD_TankVolume_BeforeMouseDown
        AddHandler Me.GRD_TankVolume.SetupEditor, AddressOf GRD_TankVolume_SetupEditor
        AddHandler Me.TAB_Event.Click, AddressOf TAB_Event_Click
        AddHandler Me.TAB_TransientData.Click, AddressOf TAB_TransientData_Click
        AddHandler Me.LST_DesignAlerts.ItemCheck, AddressOf LST_DesignAlerts_ItemCheck
        AddHandler Me.LST_DesignAlerts.SelectedIndexChanged, AddressOf LST_DesignAlerts_SelectedIndexChanged
        AddHandler Me.BTN_DAAll.Click, AddressOf BTN_DAAll_Click
        AddHandler Me.BTN_DANone.Click, AddressOf BTN_DANone_Click
        AddHandler Me.BTN_DAInvert.Click, AddressOf BTN_DAInvert_Click
        AddHandler Me.BTN_DAManager.Click, AddressOf BTN_DAManager_Click
        AddHandler Me.CMB_TankVolumeUnits.SelectedIndexChanged, AddressOf CMB_TankVolumeUnits_SelectedIndexChanged
        AddHandler Me.GRD_TankVolume.AfterEdit, AddressOf GRD_TankVolume_AfterEdit
        AddHandler Me.GRD_TankVolume.ValidateEdit, AddressOf GRD_TankVolume_ValidateEdit
        AddHandler Me.LST_Undefined.SelectedIndexChanged, AddressOf LST_Undefined_SelectedIndexChanged
        AddHandler Me.GRD_TransientData_FirstTransient.KeyDownEdit, AddressOf GRD_TransientData_FirstTransient_KeyDownEdit
        AddHandler Me.GRD_TransientData_SecondTransient.KeyDownEdit, AddressOf GRD_TransientData_SecondTransient_KeyDownEdit
        AddHandler Me.GRD_TransientData_FirstTransient.MouseWheel, AddressOf GRD_TransientData_FirstTransient_MouseWheel
        AddHandler Me.GRD_TransientData_SecondTransient.MouseWheel, AddressOf GRD_TransientData_SecondTransient_MouseWheel
        AddHandler Me.CMB_EventOperator_FirstEvent.SelectedIndexChanged, AddressOf CMB_EventOperator_FirstEvent_SelectedIndexChanged
    End Sub

End Class

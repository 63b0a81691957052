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
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.TAB_TransientData_SecondTransient = New AFTTabPage With {.Name = "TAB_TransientData_SecondTransient", .Text = "Transient Data Second Transient"}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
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
        Me.GRD_TankVolume = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TankVolume", .Size = New Size(360, 180)}
        Me.BTN_MakePipesSame = New System.Windows.Forms.Button With {.Name = "BTN_MakePipesSame", .Text = "Make Pipes Same"}
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_PipeData", .Size = New Size(360, 180)}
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
        Place(Me.FRM_EventTab_FirstEvent, Me.CMB_EventParameter_FirstEvent, Me.LBL_EventParameter_FirstEvent, Me.CMB_EventSecondObject_FirstEvent,
            Me.CMB_EventSecondLocation_FirstEvent, Me.CMB_EventFirstObject_FirstEvent, Me.CMB_EventFirstLocation_FirstEvent,
            Me.TXT_EventValue_FirstEvent, Me.CMB_EventOperator_FirstEvent, Me.CMB_EventValueUnits_FirstEvent, Me.LBL_Operator_FirstEvent,
            Me.LBL_EventSecondObject_FirstEvent, Me.LBL_EventFirstObject_FirstEvent, Me.LBL_EventValue_FirstEvent)
        Place(Me.FRM_EventTab_SecondEvent, Me.CMB_EventParameter_SecondEvent, Me.LBL_EventParameter_SecondEvent, Me.CMB_EventOperator_SecondEvent,
            Me.CMB_EventFirstLocation_SecondEvent, Me.CMB_EventFirstObject_SecondEvent, Me.CMB_EventSecondLocation_SecondEvent,
            Me.CMB_EventSecondObject_SecondEvent, Me.TXT_EventValue_SecondEvent, Me.CMB_EventValueUnits_SecondEvent, Me.LBL_EventValue_SecondEvent,
            Me.LBL_EventFirstObject_SecondEvent, Me.LBL_EventSecondObject_SecondEvent, Me.LBL_Operator_SecondEvent)
        Place(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent)
        Place(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent)
        Place(Me.TAB_TransientData, Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient)
        Place(Me.FRM_TransientTab_FirstTransient, Me.GRD_TransientData_FirstTransient, Me.BTN_EditTransGrid_FirstTransient,
            Me.CHK_RepeatTransient_FirstTransient, Me.BTN_ShowGraph_FirstTransient)
        Place(Me.FRM_TransientTab_SecondTransient, Me.GRD_TransientData_SecondTransient, Me.BTN_EditTransGrid_SecondTransient,
            Me.BTN_ShowGraph_SecondTransient, Me.CHK_RepeatTransient_SecondTransient)
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent)
        Place(Me.FRM_TankGeometry, Me.OPT_DepthType_Elevation, Me.OPT_DepthType_Depth)
        Place(Me.FRM_ReservoirModel, Me.OPT_ReservoirModel_InfiniteReservoir, Me.OPT_ReservoirModel_FiniteOpen, Me.OPT_ReservoirModel_FiniteClosed)
        Place(Me.FRM_LiquidElevation, Me.CMB_LiquidElevationUnits)
        Place(Me.FRM_TankHeight, Me.CMB_TankHeightUnits)
        Place(Me.FRM_Elevation, Me.CMB_ElevationUnits, Me.TXT_Elevation)
        Place(Me.FRM_Icon, Me.CMB_IconSize, Me.CHK_DefaultIconSize, Me.LBL_IconSize, Me.BTN_ChangeIcon, Me.IMG_Icon)
        Place(Me.FRM_Event, Me.OPT_StartTransient_Time, Me.OPT_StartTransient_Single, Me.OPT_StartTransient_DualCyclic,
            Me.OPT_StartTransient_DualSequential)
        Place(Me.FRM_Design, Me.TXT_DesignFactorJct)
        Place(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, Me.OPT_ApplyTransient_Ignore)
        Place(Me.FRM_PipeDepth, Me.LBL_PipeDepthUnits, Me.CMB_PipeDepthUnits)
        Place(Me.FRM_LiquidSurfaceBasis, Me.OPT_LiquidSurfaceType_HeightFromBottom, Me.OPT_LiquidSurfaceType_Absolute)
        Place(Me.FRM_TankArea, Me.CMB_TankAreaUnits, Me.OPT_TankArea_Constant, Me.OPT_TankArea_Variable)
        Place(Me.SSTab, Me.SSTabPage1)
        Place(Me.FRM_Display, Me.CHK_DisplayName, Me.CHK_DisplayNumber)
        Place(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, Me.OPT_AbsoluteTransient_Relative)
        Place(Me._FRM_TabFolder_3, Me.TAB_TransientData, Me.TAB_Event, Me.FRM_TransientAccuracy, Me.CMB_TransientModel, Me.LBL_TransientType,
            Me.FRM_TransientData, Me.FRM_TransientTab_FirstTransient, Me.FRM_TransientTab_SecondTransient, Me.FRM_Event, Me.FRM_ApplyTransient,
            Me.PNL_TransientTank)
        Place(Me._FRM_TabFolder_1, Me.TXT_TankBottom, Me.CMB_TankBottomUnits, Me.LBL_TankHeight, Me.FRM_Polytropic, Me.TXT_SurfacePressure,
            Me.CMB_MinPressureUnits, Me.CMB_SurfacePressureUnits, Me.TXT_MinPressure, Me.CHK_MinPressure, Me.CMB_MaxPressureUnits, Me.TXT_MaxPressure,
            Me.CHK_MaxPressure, Me.TXT_Polytropic, Me.LBL_Polytropic, Me.LBL_SurfacePressure, Me.FRM_ReservoirModel, Me.FRM_InitialState,
            Me.LBL_TankBottom, Me.CHK_BalanceReservoirEnergy, Me.LBL_LiquidElevation, Me.FRM_PipeDepth, Me.BTN_PipeDetails, Me.TXT_PipeDepth,
            Me.CMB_DepthUnits, Me.FRM_LiquidElevation, Me.TXT_LiquidElevation, Me.FRM_TankHeight, Me.TXT_TankHeight, Me.IMG_ReservoirDiagram,
            Me.CHK_BalanceTankConcentration, Me.FRM_TankConditions, Me.CMB_TankPressureUnits, Me.TXT_TankPressure, Me.TXT_TankTemperature,
            Me.CMB_TankTemperatureUnits, Me.CMB_TankFluid, Me.LBL_TankPressure, Me.LBL_TankTemperature, Me.LBL_TankFluid, Me.CHK_BalanceTankEnergy,
            Me.LBL_VariableTankArea_Units_Caption, Me.FRM_ThermodynamicProcess,
            OptionGroup(Me.OPT_ThermoHeatVol, Me.OPT_ThermoIsothermal, Me.OPT_ThermoAdiabatic), Me.FRM_Elevation, Me.LBL_ZeroDepthMessage, Me.LBL_NeededPipes,
            Me.CMB_InitialVolumeUnits, Me.CMB_HeatUnits, Me.BTN_TransAccInfo, Me.CMB_Known_Initially, Me.FRM_DepthType,
            OptionGroup(Me.OPT_TableTab_DepthType_Depth, Me.OPT_TableTab_DepthType_Elevation), Me.BTN_DepthDefault, Me.FRM_VariableTankDiagram,
            Me.LBL_TankDiagramBottom, Me.LBL_TankVolume, Me.LBL_TankLevel, Me.IMG_VariableTankAreaDiagram, Me.FRM_TankGeometry, Me.BTN_EditAreaGrid,
            Me.LBL_TankVolumeUnits, Me.CMB_TankVolumeUnits, Me.GRD_TankVolume, Me.BTN_MakePipesSame, Me.GRD_PipeData, Me.CHK_SamePipeElev,
            Me.LBL_ReferenceElev, Me.FRM_ReservoirData, Me.TXT_LiquidTemperature, Me.CMB_LiquidTemperatureUnits, Me.TXT_LiquidDensity,
            Me.CMB_LiquidDensityUnits, Me.LBL_LiquidTemperature, Me.LBL_LiquidDensity, Me.FRM_LiquidSurfaceBasis, Me.FRM_TankArea,
            Me.BTN_VariableTankArea, Me.LBL_CrossSection, Me.TXT_TankArea, Me.CHK_UpdateDensity, Me.FRM_PipeLocationBasis, Me.SSTab, Me.Label3,
            Me.Label12, Me.LBL_InitialVolume, Me.TXT_InitialVolume, Me.FRM_TankModel, Me.FRM_FiniteTankParameters, Me.FRM_InitialConditions,
            OptionGroup(Me.OPT_InitialCondition_Known, Me.OPT_InitialCondition_SS), Me.LBL_HeatUnits, OptionGroup(Me.OPT_TransAcc_High, Me.OPT_TransAcc_Standard))
        Place(Me._FRM_TabFolder_4, Me.OPT_HeatType_Enthalpy, Me.OPT_HeatType_Temperature, Me.FRM_Display, Me.FRM_Design, Me.FRM_Icon)
        Place(Me._FRM_TabFolder_7, Me.LST_Undefined, Me.LBL_Undefined)
        Place(Me._FRM_DesignAlerts, Me.LST_DesignAlerts, Me.BTN_DAInvert, Me.BTN_DAAll, Me.BTN_DANone, Me.BTN_DAManager)
        Place(Me._FRM_TabFolder_6, Me.TXT_Notes, Me.BTN_ClearText)
        Place(Me._FRM_TabFolder_5, Me.FRM_Sizing, Me.OPT_IncludeCost_All, Me.OPT_IncludeCost_CostReportOnly, Me.OPT_IncludeCost_DoNotInclude,
            Me.BTN_SetJctCost, Me.LST_CostsInfo, Me.LBL_CostDBDesc)
        Place(Me.TAB_TankModel, Me._FRM_TabFolder_0)
        Place(Me.TAB_PipeDepthAndLossCoefficiencts, Me._FRM_TabFolder_2)
        Place(Me.TAB_ReservoirModel, Me._FRM_TabFolder_1)
        Place(Me.TAB_Status, Me._FRM_TabFolder_7)
        Place(Me.TAB_Notes, Me._FRM_TabFolder_6)
        Place(Me.TAB_Sizing, Me._FRM_TabFolder_5)
        Place(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts)
        Place(Me.TAB_Optional, Me._FRM_TabFolder_4)
        Place(Me.TAB_Transient, Me._FRM_TabFolder_3)
        Place(Me.TAB_Specs, Me.TAB_ReservoirModel, Me.TAB_TankModel, Me.TAB_PipeDepthAndLossCoefficiencts, Me.TAB_Transient, Me.TAB_Optional,
            Me.TAB_Sizing, Me.TAB_Notes, Me.TAB_Status, Me.TAB_DesignAlerts)
        Place(Me, Me.CMB_SameAs, Me.BTN_Jump, Me.CMB_Name, Me.TXT_JctNumber, Me.CMB_CustomList, Me.LBL_ReadOnly, Me.LBL_SameAs, Me.LBL_JctNumber,
            Me.LBL_Name, Me.LBL_CustomList, Me.LBL_LayersInfoHelp, Me.TAB_Specs, Me.BTN_OK, Me.BTN_Cancel, Me.BTN_Help)
    End Sub

End Class

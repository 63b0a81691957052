Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout): the
    'name and number on top, the specification tabs below, each page's controls in its folder panel.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Pump Properties"
        Me.FRM_Type = New System.Windows.Forms.GroupBox With {.Name = "FRM_Type", .Text = "Type"}
        Me.GRD_Constants = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_Constants", .Size = New Size(360, 180)}
        Me.GRD_EfficiencyData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_EfficiencyData", .Size = New Size(360, 180)}
        Me.TAB_Specs = New CodeBase.AFTTab With {.Name = "TAB_Specs"}
        Me.TAB_Curve = New CodeBase.AFTTab With {.Name = "TAB_Curve"}
        Me.LBL_ImpellerTrimUnits = New System.Windows.Forms.Label With {.Name = "LBL_ImpellerTrimUnits", .Text = "Impeller Trim Units", .AutoSize = True}
        Me.CMB_CloseVelocityUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_CloseVelocityUnits"}
        Me.CMB_DerateImpellerSizeUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_DerateImpellerSizeUnits"}
        Me.CMB_TorqueUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_TorqueUnits"}
        Me.CMB_InertiaUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_InertiaUnits"}
        Me.CMB_FourQuadDataSource = New CodeBase.AFTComboBox With {.Name = "CMB_FourQuadDataSource"}
        Me.CMB_TransientModel = New CodeBase.AFTComboBox With {.Name = "CMB_TransientModel"}
        Me.CMB_NumPumps = New CodeBase.AFTComboBox With {.Name = "CMB_NumPumps"}
        Me.LST_Constraints = New CodeBase.AFTCheckedListBox With {.Name = "LST_Constraints", .Size = New Size(360, 180)}
        Me.FRM_Sizing = New System.Windows.Forms.GroupBox With {.Name = "FRM_Sizing", .Text = "Sizing"}
        Me.TAB_Sizing = New CodeBase.AFTTabPage With {.Name = "TAB_Sizing", .Text = "Sizing"}
        Me.LST_Undefined = New CodeBase.AFTListBox With {.Name = "LST_Undefined", .Size = New Size(360, 180)}
        Me.BTN_Jump = New System.Windows.Forms.Button With {.Name = "BTN_Jump", .Text = "Jump"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox With {.Name = "TXT_JctNumber"}
        Me.LBL_JctNumber = New System.Windows.Forms.Label With {.Name = "LBL_JctNumber", .Text = "Jct Number", .AutoSize = True}
        Me.TAB_PumpModel = New AFTTabPage With {.Name = "TAB_PumpModel", .Text = "Pump Model"}
        Me.OPT_Speed_Variable = New System.Windows.Forms.RadioButton With {.Name = "OPT_Speed_Variable", .Text = "Speed Variable", .AutoSize = True}
        Me.FRM_Speed = New System.Windows.Forms.GroupBox With {.Name = "FRM_Speed", .Text = "Speed"}
        Me.TAB_DeRating = New AFTTabPage With {.Name = "TAB_DeRating", .Text = "De Rating"}
        Me.FRM_NumParallelPumps = New System.Windows.Forms.GroupBox With {.Name = "FRM_NumParallelPumps", .Text = "Num Parallel Pumps"}
        Me.TXT_DesignFactorJct = New System.Windows.Forms.TextBox With {.Name = "TXT_DesignFactorJct"}
        Me.FRM_SpecialCondition = New System.Windows.Forms.GroupBox With {.Name = "FRM_SpecialCondition", .Text = "Special Condition"}
        Me.TAB_Optional = New AFTTabPage With {.Name = "TAB_Optional", .Text = "Optional"}
        Me.TAB_Status = New AFTTabPage With {.Name = "TAB_Status", .Text = "Status"}
        Me.LST_DesignAlerts = New AFTCheckedListBox With {.Name = "LST_DesignAlerts", .Size = New Size(360, 180)}
        Me.OPT_Category_PD = New System.Windows.Forms.RadioButton With {.Name = "OPT_Category_PD", .Text = "Category PD", .AutoSize = True}
        Me.CMB_SelectUpstreamJct = New AFTComboBox With {.Name = "CMB_SelectUpstreamJct"}
        Me.TIM_AnimDiag = New System.Windows.Forms.Timer(Me.components)
        Me.LBL_PAT = New System.Windows.Forms.Label With {.Name = "LBL_PAT", .Text = "PAT", .AutoSize = True}
        Me.OPT_Category_PAT = New System.Windows.Forms.RadioButton With {.Name = "OPT_Category_PAT", .Text = "Category PAT", .AutoSize = True}
        Me.CMB_InertRotUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_InertRotUnits"}
        Me.BTN_Help_PumpBehavior = New System.Windows.Forms.Button With {.Name = "BTN_Help_PumpBehavior", .Text = "Help Pump Behavior"}
        Me.OPT_FixedCond_Periodic_Simple = New System.Windows.Forms.RadioButton With {.Name = "OPT_FixedCond_Periodic_Simple", .Text = "Fixed Cond Periodic Simple", .AutoSize = True}
        Me.OPT_FixedCond_Fixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_FixedCond_Fixed", .Text = "Fixed Cond Fixed", .AutoSize = True}
        Me.LBL_FixedCond_NomFlow = New System.Windows.Forms.Label With {.Name = "LBL_FixedCond_NomFlow", .Text = "Fixed Cond Nom Flow", .AutoSize = True}
        Me.LBL_FixedCond_NumHeads = New System.Windows.Forms.Label With {.Name = "LBL_FixedCond_NumHeads", .Text = "Fixed Cond Num Heads", .AutoSize = True}
        Me.LBL_FixedCond_PeriodicRPM = New System.Windows.Forms.Label With {.Name = "LBL_FixedCond_PeriodicRPM", .Text = "Fixed Cond Periodic RPM", .AutoSize = True}
        Me.TXT_FixedCond_NomFlow = New System.Windows.Forms.TextBox With {.Name = "TXT_FixedCond_NomFlow"}
        Me.TXT_FixedCond_NumHeads = New System.Windows.Forms.TextBox With {.Name = "TXT_FixedCond_NumHeads"}
        Me.TXT_FixedCond_PeriodicRPM = New System.Windows.Forms.TextBox With {.Name = "TXT_FixedCond_PeriodicRPM"}
        Me.PNL_FixedCond_PeriodicControls = New System.Windows.Forms.Panel With {.Name = "PNL_FixedCond_PeriodicControls"}
        Me.CMB_FixedCond_NomFlowSlurry = New CodeBase.AFTComboBox With {.Name = "CMB_FixedCond_NomFlowSlurry"}
        Me.CMB_FixedCond_NomFlowUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_FixedCond_NomFlowUnits"}
        Me.FRM_PeriodicGraph = New System.Windows.Forms.GroupBox With {.Name = "FRM_PeriodicGraph", .Text = "Periodic Graph"}
        Me.GRA_Periodic = New CodeBase.AFTGraph With {.Name = "GRA_Periodic", .Size = New Size(360, 180)}
        Me.TRK_4QOP = New CodeBase.AFTTrackBar With {.Name = "TRK_4QOP"}
        Me.TXT_4QOP_OP = New System.Windows.Forms.TextBox With {.Name = "TXT_4QOP_OP"}
        Me.BTN_Help_TransData = New System.Windows.Forms.Button With {.Name = "BTN_Help_TransData", .Text = "Help Trans Data"}
        Me.LBL_Status_ConsolData = New System.Windows.Forms.Label With {.Name = "LBL_Status_ConsolData", .Text = "Status Consol Data", .AutoSize = True}
        Me.PNL_PumpDataSpace = New System.Windows.Forms.Panel With {.Name = "PNL_PumpDataSpace"}
        Me.TXT_PumpData = New System.Windows.Forms.RichTextBox With {.Name = "TXT_PumpData", .Size = New Size(360, 180)}
        Me.LBL_4QOP_Sample = New System.Windows.Forms.Label With {.Name = "LBL_4QOP_Sample", .Text = "4QOP Sample", .AutoSize = True}
        Me.CMB_NumHeads = New System.Windows.Forms.ComboBox With {.Name = "CMB_NumHeads"}
        Me.LBL_MCDisableInfo = New System.Windows.Forms.Label With {.Name = "LBL_MCDisableInfo", .Text = "MC Disable Info", .AutoSize = True}
        Me.BTN_CopySet = New System.Windows.Forms.Button With {.Name = "BTN_CopySet", .Text = "Copy Set"}
        Me.BTN_CopyImage = New System.Windows.Forms.Button With {.Name = "BTN_CopyImage", .Text = "Copy Image"}
        Me.LBL_EstDisableInfo = New System.Windows.Forms.Label With {.Name = "LBL_EstDisableInfo", .Text = "Est Disable Info", .AutoSize = True}
        Me.TT_PmpfrmImages = New CodeBase.AFTToolTip(Me.components)
        Me.LBL_4QDataSet = New System.Windows.Forms.Label With {.Name = "LBL_4QDataSet", .Text = "4Q Data Set", .AutoSize = True}
        Me.LBL_4QDisableInfo = New System.Windows.Forms.Label With {.Name = "LBL_4QDisableInfo", .Text = "4Q Disable Info", .AutoSize = True}
        Me.IMG_DiagramReference = New System.Windows.Forms.PictureBox With {.Name = "IMG_DiagramReference"}
        Me.FRM_Trans_StartupGridOptions = New System.Windows.Forms.GroupBox With {.Name = "FRM_Trans_StartupGridOptions", .Text = "Trans Startup Grid Options"}
        Me.TXT_Trans_StartupSpeedSyncRPM = New System.Windows.Forms.TextBox With {.Name = "TXT_Trans_StartupSpeedSyncRPM"}
        Me.LBL_Trans_StartupSpeedSync = New System.Windows.Forms.Label With {.Name = "LBL_Trans_StartupSpeedSync", .Text = "Trans Startup Speed Sync", .AutoSize = True}
        Me.OPT_Trans_StartupSpeedSyncMotor = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_StartupSpeedSyncMotor", .Text = "Trans Startup Speed Sync Motor", .AutoSize = True}
        Me.OPT_Trans_StartupSpeedRatedPump = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_StartupSpeedRatedPump", .Text = "Trans Startup Speed Rated Pump", .AutoSize = True}
        Me.OPT_Trans_StartupSpeedShaft = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_StartupSpeedShaft", .Text = "Trans Startup Speed Shaft", .AutoSize = True}
        Me.LBL_Trans_StartupSpeedRPM = New System.Windows.Forms.Label With {.Name = "LBL_Trans_StartupSpeedRPM", .Text = "Trans Startup Speed RPM", .AutoSize = True}
        Me.LBL_wInertDisableInfo = New System.Windows.Forms.Label With {.Name = "LBL_wInertDisableInfo", .Text = "w Inert Disable Info", .AutoSize = True}
        Me.LBL_Visc_RatedRPM = New System.Windows.Forms.Label With {.Name = "LBL_Visc_RatedRPM", .Text = "Visc Rated RPM", .AutoSize = True}
        Me.LBL_FixedCond_PeriodicRPMUnits = New System.Windows.Forms.Label With {.Name = "LBL_FixedCond_PeriodicRPMUnits", .Text = "Fixed Cond Periodic RPM Units", .AutoSize = True}
        Me.LBL_Trans_Startup_RatedSpeed = New System.Windows.Forms.Label With {.Name = "LBL_Trans_Startup_RatedSpeed", .Text = "Trans Startup Rated Speed", .AutoSize = True}
        Me.OPT_FixedCond_Periodic_Detailed = New System.Windows.Forms.RadioButton With {.Name = "OPT_FixedCond_Periodic_Detailed", .Text = "Fixed Cond Periodic Detailed", .AutoSize = True}
        Me.CMB_RodLengthUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_RodLengthUnits"}
        Me.TXT_RodLength = New System.Windows.Forms.TextBox With {.Name = "TXT_RodLength"}
        Me.LBL_RodLength = New Label With {.Name = "LBL_RodLength", .Text = "Rod Length", .AutoSize = True}
        Me.CMB_StrokeUnits = New AFTUnitComboBox With {.Name = "CMB_StrokeUnits"}
        Me.TXT_Stroke = New TextBox With {.Name = "TXT_Stroke"}
        Me.LBL_Stroke = New Label With {.Name = "LBL_Stroke", .Text = "Stroke", .AutoSize = True}
        Me.TIM_ButtonFlash = New System.Windows.Forms.Timer(Me.components)
        Me.TXT_NPSHRefElevation = New System.Windows.Forms.TextBox With {.Name = "TXT_NPSHRefElevation"}
        Me.TXT_Elevation = New System.Windows.Forms.TextBox With {.Name = "TXT_Elevation"}
        Me.CMB_ElevationUnits = New AFTUnitComboBox With {.Name = "CMB_ElevationUnits"}
        Me.TXT_ElevationOut = New System.Windows.Forms.TextBox With {.Name = "TXT_ElevationOut"}
        Me.CHK_ElevationSame = New System.Windows.Forms.CheckBox With {.Name = "CHK_ElevationSame", .Text = "Elevation Same", .AutoSize = True}
        Me.LBL_NPSHElevation = New System.Windows.Forms.Label With {.Name = "LBL_NPSHElevation", .Text = "NPSH Elevation", .AutoSize = True}
        Me.LBL_ElevationIn = New System.Windows.Forms.Label With {.Name = "LBL_ElevationIn", .Text = "Elevation In", .AutoSize = True}
        Me.LBL_ElevationOut = New System.Windows.Forms.Label With {.Name = "LBL_ElevationOut", .Text = "Elevation Out", .AutoSize = True}
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox With {.Name = "FRM_Elevation", .Text = "Elevation"}
        Me.LBL_ConnectedPipe_Downstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Downstream", .Text = "Connected Pipe Downstream", .AutoSize = True}
        Me.LBL_ConnectedPipe_Upstream = New System.Windows.Forms.Label With {.Name = "LBL_ConnectedPipe_Upstream", .Text = "Connected Pipe Upstream", .AutoSize = True}
        Me.LBL_DownstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_DownstreamPipe", .Text = "Downstream Pipe", .AutoSize = True}
        Me.LBL_UpstreamPipe = New System.Windows.Forms.Label With {.Name = "LBL_UpstreamPipe", .Text = "Upstream Pipe", .AutoSize = True}
        Me.FRM_Pipes = New System.Windows.Forms.GroupBox With {.Name = "FRM_Pipes", .Text = "Pipes"}
        Me.CHK_PreventBackRotation = New System.Windows.Forms.CheckBox With {.Name = "CHK_PreventBackRotation", .Text = "Prevent Back Rotation", .AutoSize = True}
        Me.TXT_SubmergedPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_SubmergedPressure"}
        Me.CMB_SubmergedPressureUnits = New AFTUnitComboBox With {.Name = "CMB_SubmergedPressureUnits"}
        Me.OPT_SubmergedPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Head", .Text = "Submerged Pressure Type Head", .AutoSize = True}
        Me.OPT_SubmergedPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Pressure", .Text = "Submerged Pressure Type Pressure", .AutoSize = True}
        Me.LBL_SubmergedPressure = New System.Windows.Forms.Label With {.Name = "LBL_SubmergedPressure", .Text = "Submerged Pressure", .AutoSize = True}
        Me.FRM_SubmergedPump = New AFTCheckedGroupBox With {.Name = "FRM_SubmergedPump", .Text = "Submerged Pump"}
        Me.OPT_Stagnation_Stagnation = New System.Windows.Forms.RadioButton With {.Name = "OPT_Stagnation_Stagnation", .Text = "Stagnation Stagnation", .AutoSize = True}
        Me.OPT_Stagnation_Static = New System.Windows.Forms.RadioButton With {.Name = "OPT_Stagnation_Static", .Text = "Stagnation Static", .AutoSize = True}
        Me.FRM_Stagnation = New System.Windows.Forms.GroupBox With {.Name = "FRM_Stagnation", .Text = "Stagnation"}
        Me.BTN_PumpConfig = New System.Windows.Forms.Button With {.Name = "BTN_PumpConfig", .Text = "Pump Config"}
        Me.OPT_Type_PressureRiseFixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_PressureRiseFixed", .Text = "Type Pressure Rise Fixed", .AutoSize = True}
        Me.OPT_Type_HeadRiseFixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_HeadRiseFixed", .Text = "Type Head Rise Fixed", .AutoSize = True}
        Me.OPT_Type_PumpCurve = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_PumpCurve", .Text = "Type Pump Curve", .AutoSize = True}
        Me.OPT_Type_VolumetricFlowFixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_VolumetricFlowFixed", .Text = "Type Volumetric Flow Fixed", .AutoSize = True}
        Me.OPT_Type_MassFlowFixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_MassFlowFixed", .Text = "Type Mass Flow Fixed", .AutoSize = True}
        Me.TAB_TransientData = New AFTTab With {.Name = "TAB_TransientData"}
        Me.LBL_TorqueUnits = New Label With {.Name = "LBL_TorqueUnits", .Text = "Torque Units", .AutoSize = True}
        Me.FRM_TransientData = New GroupBox With {.Name = "FRM_TransientData", .Text = "Transient Data"}
        Me.OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualSequential", .Text = "Start Transient Dual Sequential", .AutoSize = True}
        Me.OPT_StartTransient_Single = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Single", .Text = "Start Transient Single", .AutoSize = True}
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_Time", .Text = "Start Transient Time", .AutoSize = True}
        Me.OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton With {.Name = "OPT_StartTransient_DualCyclic", .Text = "Start Transient Dual Cyclic", .AutoSize = True}
        Me.TAB_Event = New AFTTab With {.Name = "TAB_Event"}
        Me.FRM_Event = New GroupBox With {.Name = "FRM_Event", .Text = "Event"}
        Me.FRM_ApplyTransient = New GroupBox With {.Name = "FRM_ApplyTransient", .Text = "Apply Transient"}
        Me.FRM_CloseVelocity = New AFTCheckedGroupBox With {.Name = "FRM_CloseVelocity", .Text = "Close Velocity"}
        Me.FRM_ImpellerRatio = New AFTCheckedGroupBox With {.Name = "FRM_ImpellerRatio", .Text = "Impeller Ratio"}
        Me.TXT_CloseVelocity = New System.Windows.Forms.TextBox With {.Name = "TXT_CloseVelocity"}
        Me.LBL_AssignedFlowPressure = New System.Windows.Forms.Label With {.Name = "LBL_AssignedFlowPressure", .Text = "Assigned Flow Pressure", .AutoSize = True}
        Me.FRM_AssignedFlowPressure = New System.Windows.Forms.GroupBox With {.Name = "FRM_AssignedFlowPressure", .Text = "Assigned Flow Pressure"}
        Me.BTN_UpdateGraph_Pump = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_Pump", .Text = "Update Graph Pump"}
        Me.TAB_Curve_EfficiencyGraph = New AFTTabPage With {.Name = "TAB_Curve_EfficiencyGraph", .Text = "Curve Efficiency Graph"}
        Me.CMB_BoreUnits = New AFTUnitComboBox With {.Name = "CMB_BoreUnits"}
        Me.TXT_Bore = New System.Windows.Forms.TextBox With {.Name = "TXT_Bore"}
        Me.LBL_Bore = New System.Windows.Forms.Label With {.Name = "LBL_Bore", .Text = "Bore", .AutoSize = True}
        Me.BTN_Category_PAT_Temp = New System.Windows.Forms.Button With {.Name = "BTN_Category_PAT_Temp", .Text = "Category PAT Temp"}
        Me.pnl_Tab_Curve_PumpGraph = New System.Windows.Forms.Panel With {.Name = "pnl_Tab_Curve_PumpGraph"}
        Me.pnl_TAB_Curve_NPSHRGraph = New System.Windows.Forms.Panel With {.Name = "pnl_TAB_Curve_NPSHRGraph"}
        Me.pnl_TAB_Curve_EfficiencyGraph = New System.Windows.Forms.Panel With {.Name = "pnl_TAB_Curve_EfficiencyGraph"}
        Me.pnl_TAB_Curve_ParametersAndConstants = New System.Windows.Forms.Panel With {.Name = "pnl_TAB_Curve_ParametersAndConstants"}
        Me.LBL_MaxAxis_Pump = New System.Windows.Forms.Label With {.Name = "LBL_MaxAxis_Pump", .Text = "Max Axis Pump", .AutoSize = True}
        Me.LBL_MaxAxis_NPSHR = New System.Windows.Forms.Label With {.Name = "LBL_MaxAxis_NPSHR", .Text = "Max Axis NPSHR", .AutoSize = True}
        Me.LBL_MaxAxis_Efficiency = New System.Windows.Forms.Label With {.Name = "LBL_MaxAxis_Efficiency", .Text = "Max Axis Efficiency", .AutoSize = True}
        Me.BTN_EditLossGrid = New AFTButtonSplit With {.Name = "BTN_EditLossGrid", .Text = "Edit Loss Grid"}
        Me.BTN_EditTransGrid_FirstTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_FirstTransient", .Text = "Edit Trans Grid First Transient"}
        Me.BTN_EditTransGrid_SecondTransient = New AFTButtonSplit With {.Name = "BTN_EditTransGrid_SecondTransient", .Text = "Edit Trans Grid Second Transient"}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Group Box 1"}
        Me.OPT_HydroModel_4Q_UserSelected = New System.Windows.Forms.RadioButton With {.Name = "OPT_HydroModel_4Q_UserSelected", .Text = "Hydro Model 4Q User Selected", .AutoSize = True}
        Me.OPT_HydroModel_4Q_Automatic = New System.Windows.Forms.RadioButton With {.Name = "OPT_HydroModel_4Q_Automatic", .Text = "Hydro Model 4Q Automatic", .AutoSize = True}
        Me.FLY_InfoPopup = New DevExpress.Utils.FlyoutPanel With {.Name = "FLY_InfoPopup", .Visible = False}
        Me.FlyoutPanelControl4 = New DevExpress.Utils.FlyoutPanelControl With {.Name = "FlyoutPanelControl4"}
        Me.LBL_InfoPopup = New System.Windows.Forms.Label With {.Name = "LBL_InfoPopup", .Text = "Info Popup", .AutoSize = True}
        Me.PNL_4QOP = New System.Windows.Forms.Panel With {.Name = "PNL_4QOP"}
        Me.LBL_FixedSpeedDisableInfo = New System.Windows.Forms.Label With {.Name = "LBL_FixedSpeedDisableInfo", .Text = "Fixed Speed Disable Info", .AutoSize = True}
        Me.LBL_PAT_TurbineSpeedRPM = New System.Windows.Forms.Label With {.Name = "LBL_PAT_TurbineSpeedRPM", .Text = "PAT Turbine Speed RPM", .AutoSize = True}
        Me.LBL_PAT_TurbineSpeed = New System.Windows.Forms.Label With {.Name = "LBL_PAT_TurbineSpeed", .Text = "PAT Turbine Speed", .AutoSize = True}
        Me.TXT_PAT_RatedTurbineSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_PAT_RatedTurbineSpeed"}
        Me.OPT_SubmergedPressureType_Surface = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Surface", .Text = "Submerged Pressure Type Surface", .AutoSize = True}
        Me.TXT_SubmergedDepth = New System.Windows.Forms.TextBox With {.Name = "TXT_SubmergedDepth"}
        Me.CMB_SubmergedDepthUnits = New AFTUnitComboBox With {.Name = "CMB_SubmergedDepthUnits"}
        Me.LBL_SubmergedDepth = New System.Windows.Forms.Label With {.Name = "LBL_SubmergedDepth", .Text = "Submerged Depth", .AutoSize = True}
        Me.RenveviaPanel1 = New AFTPanel With {.Name = "RenveviaPanel1"}
        Me.OPT_Type_CompressorMap = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_CompressorMap", .Text = "Type Compressor Map", .AutoSize = True}
        Me.FRM_PDCompressorType = New System.Windows.Forms.GroupBox With {.Name = "FRM_PDCompressorType", .Text = "PD Compressor Type"}
        Me.OPT_FixedFlowRate = New System.Windows.Forms.RadioButton With {.Name = "OPT_FixedFlowRate", .Text = "Fixed Flow Rate", .AutoSize = True}
        Me.OPT_ReciprocatingCompressor = New System.Windows.Forms.RadioButton With {.Name = "OPT_ReciprocatingCompressor", .Text = "Reciprocating Compressor", .AutoSize = True}
        Me.CMB_CylinderClearanceUnits = New AFTUnitComboBox With {.Name = "CMB_CylinderClearanceUnits"}
        Me.LBL_CylinderClearance = New System.Windows.Forms.Label With {.Name = "LBL_CylinderClearance", .Text = "Cylinder Clearance", .AutoSize = True}
        Me.TXT_CylinderClearance = New System.Windows.Forms.TextBox With {.Name = "TXT_CylinderClearance"}
        Me.FRM_SuctionValveTiming = New System.Windows.Forms.GroupBox With {.Name = "FRM_SuctionValveTiming", .Text = "Suction Valve Timing"}
        Me.FRM_DischargeValveTiming = New System.Windows.Forms.GroupBox With {.Name = "FRM_DischargeValveTiming", .Text = "Discharge Valve Timing"}
        Me.LBL_LayersInfoHelp = New System.Windows.Forms.LinkLabel With {.Name = "LBL_LayersInfoHelp", .Text = "Layers Info Help", .AutoSize = True}
        Me.CMB_CrankEndClearanceUnits = New AFTUnitComboBox With {.Name = "CMB_CrankEndClearanceUnits"}
        Me.LBL_CrankEndClearance = New System.Windows.Forms.Label With {.Name = "LBL_CrankEndClearance", .Text = "Crank End Clearance", .AutoSize = True}
        Me.TXT_CrankEndClearance = New System.Windows.Forms.TextBox With {.Name = "TXT_CrankEndClearance"}
        Me.CMB_RecipRodDiameterUnits = New AFTUnitComboBox With {.Name = "CMB_RecipRodDiameterUnits"}
        Me.TXT_RecipRodDiameter = New System.Windows.Forms.TextBox With {.Name = "TXT_RecipRodDiameter"}
        Me.LBL_RecipRodDiameter = New System.Windows.Forms.Label With {.Name = "LBL_RecipRodDiameter", .Text = "Recip Rod Diameter", .AutoSize = True}
        Me.OPT_RecipSingleActing = New System.Windows.Forms.RadioButton With {.Name = "OPT_RecipSingleActing", .Text = "Recip Single Acting", .AutoSize = True}
        Me.OPT_RecipDoubleActing = New System.Windows.Forms.RadioButton With {.Name = "OPT_RecipDoubleActing", .Text = "Recip Double Acting", .AutoSize = True}
        Me.LBL_RecipCylinderArrangement = New System.Windows.Forms.Label With {.Name = "LBL_RecipCylinderArrangement", .Text = "Recip Cylinder Arrangement", .AutoSize = True}
        Me.FRM_RecipInitialConditions = New System.Windows.Forms.GroupBox With {.Name = "FRM_RecipInitialConditions", .Text = "Recip Initial Conditions"}
        Me.LBL_RecipPressureCrankAngleOffset = New System.Windows.Forms.Label With {.Name = "LBL_RecipPressureCrankAngleOffset", .Text = "Recip Pressure Crank Angle Offset", .AutoSize = True}
        Me.TXT_RecipPressureInitialCrankAngle = New System.Windows.Forms.TextBox With {.Name = "TXT_RecipPressureInitialCrankAngle"}
        Me.LBL_RecipPressureRatio = New System.Windows.Forms.Label With {.Name = "LBL_RecipPressureRatio", .Text = "Recip Pressure Ratio", .AutoSize = True}
        Me.TXT_RecipPressureRatio = New System.Windows.Forms.TextBox With {.Name = "TXT_RecipPressureRatio"}
        Me.CMB_RecipCylinderArrangement = New AFTUnitComboBox With {.Name = "CMB_RecipCylinderArrangement"}
        Me.BTN_Help_RecipDischargeTiming = New System.Windows.Forms.Button With {.Name = "BTN_Help_RecipDischargeTiming", .Text = "Help Recip Discharge Timing"}
        Me.BTN_Help_RecipSuctionTiming = New System.Windows.Forms.Button With {.Name = "BTN_Help_RecipSuctionTiming", .Text = "Help Recip Suction Timing"}
        Me.BTN_Help_RecipInitialConditions = New System.Windows.Forms.Button With {.Name = "BTN_Help_RecipInitialConditions", .Text = "Help Recip Initial Conditions"}
        Me.BTN_Help_RecipCompressorConfig = New System.Windows.Forms.Button With {.Name = "BTN_Help_RecipCompressorConfig", .Text = "Help Recip Compressor Config"}
        Me.BTN_Help_4CMEfficiencyDerating = New System.Windows.Forms.Button With {.Name = "BTN_Help_4CMEfficiencyDerating", .Text = "Help 4CM Efficiency Derating"}
        Me.BTN_ViscCorrectionHelp = New System.Windows.Forms.Button With {.Name = "BTN_ViscCorrectionHelp", .Text = "Visc Correction Help"}
        Me.LBL_HeadCorrection = New System.Windows.Forms.Label With {.Name = "LBL_HeadCorrection", .Text = "Head Correction", .AutoSize = True}
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox With {.Name = "CMB_EventOperator_FirstEvent"}
        Me.TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_FirstEvent"}
        Me.TXT_AssignedFlowPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_AssignedFlowPressure"}
        Me.TXT_Speed = New System.Windows.Forms.TextBox With {.Name = "TXT_Speed"}
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Relative", .Text = "Absolute Transient Relative", .AutoSize = True}
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton With {.Name = "OPT_AbsoluteTransient_Absolute", .Text = "Absolute Transient Absolute", .AutoSize = True}
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_FirstTransient", .Text = "Repeat Transient First Transient", .AutoSize = True}
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_FirstTransient", .Text = "Show Graph First Transient"}
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_FirstTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_FirstTransient"}
        Me.TAB_TransientData_FirstTransient = New AFTTabPage With {.Name = "TAB_TransientData_FirstTransient", .Text = "Transient Data First Transient"}
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button With {.Name = "BTN_ShowGraph_SecondTransient", .Text = "Show Graph Second Transient"}
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox With {.Name = "CHK_RepeatTransient_SecondTransient", .Text = "Repeat Transient Second Transient", .AutoSize = True}
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_TransientData_SecondTransient", .Size = New Size(360, 180)}
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel With {.Name = "FRM_TransientTab_SecondTransient"}
        Me.TAB_TransientData_SecondTransient = New AFTTabPage With {.Name = "TAB_TransientData_SecondTransient", .Text = "Transient Data Second Transient"}
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox With {.Name = "CMB_EventParameter_SecondEvent"}
        Me.CMB_EventValueUnits_SecondEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_SecondEvent"}
        Me.TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox With {.Name = "TXT_EventValue_SecondEvent"}
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_SecondEvent"}
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_SecondEvent"}
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_SecondEvent"}
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_SecondEvent"}
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox With {.Name = "CMB_EventOperator_SecondEvent"}
        Me.OPT_Category_Centrifugal = New System.Windows.Forms.RadioButton With {.Name = "OPT_Category_Centrifugal", .Text = "Category Centrifugal", .AutoSize = True}
        Me.OPT_BEPFlow_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "OPT_BEPFlow_UserSpecified", .Text = "BEP Flow User Specified", .AutoSize = True}
        Me.OPT_BEPFlow_Calculated = New System.Windows.Forms.RadioButton With {.Name = "OPT_BEPFlow_Calculated", .Text = "BEP Flow Calculated", .AutoSize = True}
        Me.CMB_MaxEffFlowRateUnits = New AFTUnitComboBox With {.Name = "CMB_MaxEffFlowRateUnits"}
        Me.FRM_BEPFlow = New System.Windows.Forms.GroupBox With {.Name = "FRM_BEPFlow", .Text = "BEP Flow"}
        Me.OPT_HeadCorrection_AssumeFlowAtBEP = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeadCorrection_AssumeFlowAtBEP", .Text = "Head Correction Assume Flow At BEP", .AutoSize = True}
        Me.OPT_HeadCorrection_BaseCorrectionOnBEP = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeadCorrection_BaseCorrectionOnBEP", .Text = "Head Correction Base Correction On BEP", .AutoSize = True}
        Me.OPT_HeadCorrection_WarmanDerating = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeadCorrection_WarmanDerating", .Text = "Head Correction Warman Derating", .AutoSize = True}
        Me.TXT_RatedPumpSpeedRPM = New System.Windows.Forms.TextBox With {.Name = "TXT_RatedPumpSpeedRPM"}
        Me.LBL_RatedPumpSpeedRPM = New System.Windows.Forms.Label With {.Name = "LBL_RatedPumpSpeedRPM", .Text = "Rated Pump Speed RPM", .AutoSize = True}
        Me.CHK_ViscosityCorrection = New System.Windows.Forms.CheckBox With {.Name = "CHK_ViscosityCorrection", .Text = "Viscosity Correction", .AutoSize = True}
        Me.CMB_SameAs = New AFTComboBox With {.Name = "CMB_SameAs"}
        Me.CMB_CustomList = New AFTComboBox With {.Name = "CMB_CustomList"}
        Me.OPT_Type_Sizing = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_Sizing", .Text = "Type Sizing", .AutoSize = True}
        Me.OPT_UpstreamJct = New System.Windows.Forms.RadioButton With {.Name = "OPT_UpstreamJct", .Text = "Upstream Jct", .AutoSize = True}
        Me.CMB_SelectDownstreamJct = New AFTComboBox With {.Name = "CMB_SelectDownstreamJct"}
        Me.BTN_JumpToDischarge = New System.Windows.Forms.Button With {.Name = "BTN_JumpToDischarge", .Text = "Jump To Discharge"}
        Me.BTN_Help_TakeoffFlow = New System.Windows.Forms.Button With {.Name = "BTN_Help_TakeoffFlow", .Text = "Help Takeoff Flow"}
        Me.PIC_MultiStagePump = New System.Windows.Forms.PictureBox With {.Name = "PIC_MultiStagePump"}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4", .Text = "Label 4", .AutoSize = True}
        Me.Label2 = New System.Windows.Forms.Label With {.Name = "Label2", .Text = "Label 2", .AutoSize = True}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Text = "Label 1", .AutoSize = True}
        Me.LBL_InterstagePumpCurve = New System.Windows.Forms.Label With {.Name = "LBL_InterstagePumpCurve", .Text = "Interstage Pump Curve", .AutoSize = True}
        Me.LBL_SubmergedNotAvailable = New System.Windows.Forms.Label With {.Name = "LBL_SubmergedNotAvailable", .Text = "Submerged Not Available", .AutoSize = True}
        Me.LBL_ImpellerNotAvailable = New System.Windows.Forms.Label With {.Name = "LBL_ImpellerNotAvailable", .Text = "Impeller Not Available", .AutoSize = True}
        Me.LBL_CheckValveNotAvaiable = New System.Windows.Forms.Label With {.Name = "LBL_CheckValveNotAvaiable", .Text = "Check Valve Not Avaiable", .AutoSize = True}
        Me.BTN_PDAccHead_Help = New System.Windows.Forms.Button With {.Name = "BTN_PDAccHead_Help", .Text = "PD Acc Head Help"}
        Me.CMB_AccHead_FluidType = New AFTComboBox With {.Name = "CMB_AccHead_FluidType"}
        Me.TXT_AccHead_SpeedRPM = New System.Windows.Forms.TextBox With {.Name = "TXT_AccHead_SpeedRPM"}
        Me.LBL_AccHead_PDSpeed = New System.Windows.Forms.Label With {.Name = "LBL_AccHead_PDSpeed", .Text = "Acc Head PD Speed", .AutoSize = True}
        Me.LBL_AccHead_K = New System.Windows.Forms.Label With {.Name = "LBL_AccHead_K", .Text = "Acc Head K", .AutoSize = True}
        Me.TXT_AccHead_K = New System.Windows.Forms.TextBox With {.Name = "TXT_AccHead_K"}
        Me.LBL_PDSpeedUnits = New System.Windows.Forms.Label With {.Name = "LBL_PDSpeedUnits", .Text = "PD Speed Units", .AutoSize = True}
        Me.TXT_AccHead_C = New System.Windows.Forms.TextBox With {.Name = "TXT_AccHead_C"}
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator2"}
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.LBL_Fan = New System.Windows.Forms.Label With {.Name = "LBL_Fan", .Text = "Fan", .AutoSize = True}
        Me.OPT_Category_Fan = New System.Windows.Forms.RadioButton With {.Name = "OPT_Category_Fan", .Text = "Category Fan", .AutoSize = True}
        Me.FRM_Trans_InertialChar = New System.Windows.Forms.GroupBox With {.Name = "FRM_Trans_InertialChar", .Text = "Trans Inertial Char"}
        Me.BTN_Help_Inertia = New System.Windows.Forms.Button With {.Name = "BTN_Help_Inertia", .Text = "Help Inertia"}
        Me.TXT_Inert_PumpSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_Inert_PumpSpeed"}
        Me.LBL_Inert_RPM = New System.Windows.Forms.Label With {.Name = "LBL_Inert_RPM", .Text = "Inert RPM", .AutoSize = True}
        Me.LBL_Inert_PumpSpeed = New System.Windows.Forms.Label With {.Name = "LBL_Inert_PumpSpeed", .Text = "Inert Pump Speed", .AutoSize = True}
        Me.OPT_InertRot_Custom = New System.Windows.Forms.RadioButton With {.Name = "OPT_InertRot_Custom", .Text = "Inert Rot Custom", .AutoSize = True}
        Me.OPT_InertRot_Estimated = New System.Windows.Forms.RadioButton With {.Name = "OPT_InertRot_Estimated", .Text = "Inert Rot Estimated", .AutoSize = True}
        Me.TXT_InertRot = New System.Windows.Forms.TextBox With {.Name = "TXT_InertRot"}
        Me.PNL_PumpDiagram = New System.Windows.Forms.Panel With {.Name = "PNL_PumpDiagram"}
        Me.FRM_PumpDiagram = New System.Windows.Forms.GroupBox With {.Name = "FRM_PumpDiagram", .Text = "Pump Diagram"}
        Me.BTN_StartStopAnim = New System.Windows.Forms.Button With {.Name = "BTN_StartStopAnim", .Text = "Start Stop Anim"}
        Me.FRM_DiagGraph = New System.Windows.Forms.GroupBox With {.Name = "FRM_DiagGraph", .Text = "Diag Graph"}
        Me.IMG_4Q = New System.Windows.Forms.PictureBox With {.Name = "IMG_4Q"}
        Me.IMG_Diagram = New System.Windows.Forms.PictureBox With {.Name = "IMG_Diagram"}
        Me.FRM_TurbineCurve = New System.Windows.Forms.GroupBox With {.Name = "FRM_TurbineCurve", .Text = "Turbine Curve"}
        Me.FRM_HydroModel = New System.Windows.Forms.GroupBox With {.Name = "FRM_HydroModel", .Text = "Hydro Model"}
        Me.BTN_Help_4Q = New System.Windows.Forms.Button With {.Name = "BTN_Help_4Q", .Text = "Help 4Q"}
        Me.BTN_HydroModel_4Q = New System.Windows.Forms.Button With {.Name = "BTN_HydroModel_4Q", .Text = "Hydro Model 4Q"}
        Me.OPT_HydroModel_MC = New System.Windows.Forms.RadioButton With {.Name = "OPT_HydroModel_MC", .Text = "Hydro Model MC", .AutoSize = True}
        Me.OPT_HydroModel_4Q = New System.Windows.Forms.RadioButton With {.Name = "OPT_HydroModel_4Q", .Text = "Hydro Model 4Q", .AutoSize = True}
        Me.windowSize = New System.Windows.Forms.Label With {.Name = "windowSize", .Text = "window Size", .AutoSize = True}
        Me.LBL_trans_WithoutInert = New System.Windows.Forms.Label With {.Name = "LBL_trans_WithoutInert", .Text = "trans Without Inert", .AutoSize = True}
        Me.LBL_trans_WithInert = New System.Windows.Forms.Label With {.Name = "LBL_trans_WithInert", .Text = "trans With Inert", .AutoSize = True}
        Me.LBL_trans_wInertSep = New System.Windows.Forms.Label With {.Name = "LBL_trans_wInertSep", .Text = "trans w Inert Sep", .AutoSize = True}
        Me.LBL_trans_woutInertSep = New System.Windows.Forms.Label With {.Name = "LBL_trans_woutInertSep", .Text = "trans wout Inert Sep", .AutoSize = True}
        Me.OPT_Trans_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_None", .Text = "Trans None", .AutoSize = True}
        Me.LBL_trans_vTime = New System.Windows.Forms.Label With {.Name = "LBL_trans_vTime", .Text = "trans v Time", .AutoSize = True}
        Me.LBL_trans_Startup = New System.Windows.Forms.Label With {.Name = "LBL_trans_Startup", .Text = "trans Startup", .AutoSize = True}
        Me.LBL_trans_Trip = New System.Windows.Forms.Label With {.Name = "LBL_trans_Trip", .Text = "trans Trip", .AutoSize = True}
        Me.LBL_trans_None = New System.Windows.Forms.Label With {.Name = "LBL_trans_None", .Text = "trans None", .AutoSize = True}
        Me.OPT_Trans_vTime = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_vTime", .Text = "Trans v Time", .AutoSize = True}
        Me.OPT_Trans_Startup = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_Startup", .Text = "Trans Startup", .AutoSize = True}
        Me.OPT_Trans_Trip = New System.Windows.Forms.RadioButton With {.Name = "OPT_Trans_Trip", .Text = "Trans Trip", .AutoSize = True}
        Me.CMB_PumpConfig_RPM = New AFTComboBox With {.Name = "CMB_PumpConfig_RPM"}
        Me.CMB_PumpConfig_Impeller = New AFTComboBox With {.Name = "CMB_PumpConfig_Impeller"}
        Me.LBL_ConfigName = New System.Windows.Forms.Label With {.Name = "LBL_ConfigName", .Text = "Config Name", .AutoSize = True}
        Me.LBL_ConfigNameHeader = New System.Windows.Forms.Label With {.Name = "LBL_ConfigNameHeader", .Text = "Config Name Header", .AutoSize = True}
        Me.LBL_ImpellerDia = New System.Windows.Forms.Label With {.Name = "LBL_ImpellerDia", .Text = "Impeller Dia", .AutoSize = True}
        Me.LBL_RPM = New System.Windows.Forms.Label With {.Name = "LBL_RPM", .Text = "RPM", .AutoSize = True}
        Me.TXT_MaxAxisValue_Pump = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxAxisValue_Pump"}
        Me.TAB_Curve_PumpGraph = New AFTTabPage With {.Name = "TAB_Curve_PumpGraph", .Text = "Curve Pump Graph"}
        Me.TXT_MaxAxisValue_NPSHR = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxAxisValue_NPSHR"}
        Me.BTN_UpdateGraph_NPSHR = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_NPSHR", .Text = "Update Graph NPSHR"}
        Me.TAB_Curve_NPSHRGraph = New AFTTabPage With {.Name = "TAB_Curve_NPSHRGraph", .Text = "Curve NPSHR Graph"}
        Me.TXT_MaxAxisValue_Efficiency = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxAxisValue_Efficiency"}
        Me.BTN_UpdateGraph_Efficiency = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_Efficiency", .Text = "Update Graph Efficiency"}
        Me.LBL_AffinityExponent = New System.Windows.Forms.Label With {.Name = "LBL_AffinityExponent", .Text = "Affinity Exponent", .AutoSize = True}
        Me.LBL_EndofCurve = New System.Windows.Forms.Label With {.Name = "LBL_EndofCurve", .Text = "Endof Curve", .AutoSize = True}
        Me.IMG_Equation = New System.Windows.Forms.PictureBox With {.Name = "IMG_Equation"}
        Me.TAB_Curve_ParametersAndConstants = New AFTTabPage With {.Name = "TAB_Curve_ParametersAndConstants", .Text = "Curve Parameters And Constants"}
        Me.TXT_ImpellerTrim = New System.Windows.Forms.TextBox With {.Name = "TXT_ImpellerTrim"}
        Me.OPT_ImpellerRatio_RatioAsPercent = New System.Windows.Forms.RadioButton With {.Name = "OPT_ImpellerRatio_RatioAsPercent", .Text = "Impeller Ratio Ratio As Percent", .AutoSize = True, .Tag = 1}
        Me.TXT_ImpellerRatio = New System.Windows.Forms.TextBox With {.Name = "TXT_ImpellerRatio"}
        Me.OPT_ImpellerRatio_ActualImpeller = New System.Windows.Forms.RadioButton With {.Name = "OPT_ImpellerRatio_ActualImpeller", .Text = "Impeller Ratio Actual Impeller", .AutoSize = True, .Tag = 2}
        Me.TXT_PolytropicConstant = New System.Windows.Forms.TextBox With {.Name = "TXT_PolytropicConstant"}
        Me.OPT_Thermal_Polytropic = New System.Windows.Forms.RadioButton With {.Name = "OPT_Thermal_Polytropic", .Text = "Thermal Polytropic", .AutoSize = True}
        Me.OPT_Thermal_Adiabatic = New System.Windows.Forms.RadioButton With {.Name = "OPT_Thermal_Adiabatic", .Text = "Thermal Adiabatic", .AutoSize = True}
        Me.OPT_Thermal_FromEfficiencyData = New System.Windows.Forms.RadioButton With {.Name = "OPT_Thermal_FromEfficiencyData", .Text = "Thermal From Efficiency Data", .AutoSize = True}
        Me.LBL_PolytropicConstant = New System.Windows.Forms.Label With {.Name = "LBL_PolytropicConstant", .Text = "Polytropic Constant", .AutoSize = True}
        Me.LBL_ThermalComment = New System.Windows.Forms.Label With {.Name = "LBL_ThermalComment", .Text = "Thermal Comment", .AutoSize = True}
        Me.FRM_CompressionThermodynamics = New System.Windows.Forms.GroupBox With {.Name = "FRM_CompressionThermodynamics", .Text = "Compression Thermodynamics"}
        Me.OPT_DeltaPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Head", .Text = "Delta Pressure Type Head", .AutoSize = True}
        Me.OPT_DeltaPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Pressure", .Text = "Delta Pressure Type Pressure", .AutoSize = True}
        Me.TXT_DeltaPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_DeltaPressure"}
        Me.CMB_DeltaPressureUnits = New AFTUnitComboBox With {.Name = "CMB_DeltaPressureUnits"}
        Me.LBL_CloseVelocity = New System.Windows.Forms.Label With {.Name = "LBL_CloseVelocity", .Text = "Close Velocity", .AutoSize = True}
        Me.LBL_DeltaPressure = New System.Windows.Forms.Label With {.Name = "LBL_DeltaPressure", .Text = "Delta Pressure", .AutoSize = True}
        Me.CMB_FlowTypeSlurry = New AFTComboBox With {.Name = "CMB_FlowTypeSlurry"}
        Me.TXT_NominalNPSH = New System.Windows.Forms.TextBox With {.Name = "TXT_NominalNPSH"}
        Me.CMB_NominalNPSHUnits = New AFTUnitComboBox With {.Name = "CMB_NominalNPSHUnits"}
        Me.TXT_NominalEfficiency = New System.Windows.Forms.TextBox With {.Name = "TXT_NominalEfficiency"}
        Me.CMB_NominalEfficiencyUnits = New AFTUnitComboBox With {.Name = "CMB_NominalEfficiencyUnits"}
        Me.CMB_FlowPressureUnits = New AFTUnitComboBox With {.Name = "CMB_FlowPressureUnits"}
        Me.LBL_NominalNPSHOption = New System.Windows.Forms.Label With {.Name = "LBL_NominalNPSHOption", .Text = "Nominal NPSH Option", .AutoSize = True}
        Me.LBL_NominalEfficiencyOption = New System.Windows.Forms.Label With {.Name = "LBL_NominalEfficiencyOption", .Text = "Nominal Efficiency Option", .AutoSize = True}
        Me.LBL_NominalNPSH = New System.Windows.Forms.Label With {.Name = "LBL_NominalNPSH", .Text = "Nominal NPSH", .AutoSize = True}
        Me.LBL_NominalEfficiency = New System.Windows.Forms.Label With {.Name = "LBL_NominalEfficiency", .Text = "Nominal Efficiency", .AutoSize = True}
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_0"}
        Me.OPT_Speed_Fixed = New System.Windows.Forms.RadioButton With {.Name = "OPT_Speed_Fixed", .Text = "Speed Fixed", .AutoSize = True}
        Me.CMB_ControlFlowTypeSlurry = New AFTComboBox With {.Name = "CMB_ControlFlowTypeSlurry"}
        Me.OPT_ControlExceed_BelowSetting = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlExceed_BelowSetting", .Text = "Control Exceed Below Setting", .AutoSize = True}
        Me.OPT_ControlExceed_ExceedsSetting = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlExceed_ExceedsSetting", .Text = "Control Exceed Exceeds Setting", .AutoSize = True}
        Me.OPT_ControlExceed_Always = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlExceed_Always", .Text = "Control Exceed Always", .AutoSize = True}
        Me.FRM_ControlExceed = New System.Windows.Forms.GroupBox With {.Name = "FRM_ControlExceed", .Text = "Control Exceed"}
        Me.OPT_ControlType_SuctionHead = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_SuctionHead", .Text = "Control Type Suction Head", .AutoSize = True, .Tag = 5}
        Me.OPT_ControlType_SuctionPressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_SuctionPressure", .Text = "Control Type Suction Pressure", .AutoSize = True, .Tag = 6}
        Me.OPT_ControlType_DischargePressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_DischargePressure", .Text = "Control Type Discharge Pressure", .AutoSize = True, .Tag = 4}
        Me.OPT_StagnationControl_Static = New System.Windows.Forms.RadioButton With {.Name = "OPT_StagnationControl_Static", .Text = "Stagnation Control Static", .AutoSize = True}
        Me.OPT_StagnationControl_Stagnation = New System.Windows.Forms.RadioButton With {.Name = "OPT_StagnationControl_Stagnation", .Text = "Stagnation Control Stagnation", .AutoSize = True}
        Me.FRM_StagnationControl = New System.Windows.Forms.GroupBox With {.Name = "FRM_StagnationControl", .Text = "Stagnation Control"}
        Me.CMB_ControlSetpointUnits = New AFTUnitComboBox With {.Name = "CMB_ControlSetpointUnits"}
        Me.TXT_ControlSetpoint = New System.Windows.Forms.TextBox With {.Name = "TXT_ControlSetpoint"}
        Me.OPT_ControlType_DischargeHead = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_DischargeHead", .Text = "Control Type Discharge Head", .AutoSize = True, .Tag = 3}
        Me.OPT_ControlType_MassFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_MassFlow", .Text = "Control Type Mass Flow", .AutoSize = True, .Tag = 2}
        Me.OPT_ControlType_VolumetricFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_ControlType_VolumetricFlow", .Text = "Control Type Volumetric Flow", .AutoSize = True, .Tag = 1}
        Me.LBL_ControlFlowTypeSlurry = New System.Windows.Forms.Label With {.Name = "LBL_ControlFlowTypeSlurry", .Text = "Control Flow Type Slurry", .AutoSize = True}
        Me.LBL_ControlledSetting = New System.Windows.Forms.Label With {.Name = "LBL_ControlledSetting", .Text = "Controlled Setting", .AutoSize = True}
        Me.FRM_Control = New System.Windows.Forms.GroupBox With {.Name = "FRM_Control", .Text = "Control"}
        Me.LBL_Speed = New System.Windows.Forms.Label With {.Name = "LBL_Speed", .Text = "Speed", .AutoSize = True}
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_1"}
        Me.TAB_VariableSpeed = New AFTTabPage With {.Name = "TAB_VariableSpeed", .Text = "Variable Speed"}
        Me.TXT_ThermalPercentage = New System.Windows.Forms.TextBox With {.Name = "TXT_ThermalPercentage"}
        Me.OPT_HeatAddedType_PercentOfInefficiency = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatAddedType_PercentOfInefficiency", .Text = "Heat Added Type Percent Of Inefficiency", .AutoSize = True}
        Me.OPT_HeatAddedType_PercentOfIdeal = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatAddedType_PercentOfIdeal", .Text = "Heat Added Type Percent Of Ideal", .AutoSize = True}
        Me.OPT_HeatAddedType_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "OPT_HeatAddedType_UserSpecified", .Text = "Heat Added Type User Specified", .AutoSize = True}
        Me.CMB_ThermalPercentageUnits = New AFTUnitComboBox With {.Name = "CMB_ThermalPercentageUnits"}
        Me.FRM_Thermal = New System.Windows.Forms.GroupBox With {.Name = "FRM_Thermal", .Text = "Thermal"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2"}
        Me.TAB_Thermal = New AFTTabPage With {.Name = "TAB_Thermal", .Text = "Thermal"}
        Me.OPT_EffDerating_EffSameAsHead = New System.Windows.Forms.RadioButton With {.Name = "OPT_EffDerating_EffSameAsHead", .Text = "Eff Derating Eff Same As Head", .AutoSize = True}
        Me.TXT_EffDerating = New System.Windows.Forms.TextBox With {.Name = "TXT_EffDerating"}
        Me.OPT_EffDerating_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "OPT_EffDerating_UserSpecified", .Text = "Eff Derating User Specified", .AutoSize = True}
        Me.FRM_EffDerating = New System.Windows.Forms.GroupBox With {.Name = "FRM_EffDerating", .Text = "Eff Derating"}
        Me.FRM_DeratingMethod = New System.Windows.Forms.GroupBox With {.Name = "FRM_DeratingMethod", .Text = "Derating Method"}
        Me.TXT_DerateImpellerSize = New System.Windows.Forms.TextBox With {.Name = "TXT_DerateImpellerSize"}
        Me.TXT_DeratePercentFines = New System.Windows.Forms.TextBox With {.Name = "TXT_DeratePercentFines"}
        Me.OPT_DeratingImpellerLink_LinkToPumpCurve = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeratingImpellerLink_LinkToPumpCurve", .Text = "Derating Impeller Link Link To Pump Curve", .AutoSize = True}
        Me.OPT_DeratingImpellerLink_Specify = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeratingImpellerLink_Specify", .Text = "Derating Impeller Link Specify", .AutoSize = True}
        Me.LBL_DerateImpellerSize = New System.Windows.Forms.Label With {.Name = "LBL_DerateImpellerSize", .Text = "Derate Impeller Size", .AutoSize = True}
        Me.LBL_DeratePercentFinesUnits = New System.Windows.Forms.Label With {.Name = "LBL_DeratePercentFinesUnits", .Text = "Derate Percent Fines Units", .AutoSize = True}
        Me.LBL_DeratePercentFines = New System.Windows.Forms.Label With {.Name = "LBL_DeratePercentFines", .Text = "Derate Percent Fines", .AutoSize = True}
        Me.FRM_DeratingData = New System.Windows.Forms.GroupBox With {.Name = "FRM_DeratingData", .Text = "Derating Data"}
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_3"}
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondObject_FirstEvent"}
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventSecondLocation_FirstEvent"}
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstObject_FirstEvent"}
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox With {.Name = "CMB_EventFirstLocation_FirstEvent"}
        Me.CMB_EventValueUnits_FirstEvent = New AFTUnitComboBox With {.Name = "CMB_EventValueUnits_FirstEvent"}
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox With {.Name = "CMB_EventParameter_FirstEvent"}
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_FirstEvent", .Text = "Operator First Event", .AutoSize = True}
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_FirstEvent", .Text = "Event Second Object First Event", .AutoSize = True}
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_FirstEvent", .Text = "Event First Object First Event", .AutoSize = True}
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_FirstEvent", .Text = "Event Value First Event", .AutoSize = True}
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_FirstEvent", .Text = "Event Parameter First Event", .AutoSize = True}
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_FirstEvent"}
        Me.TAB_Event_FirstEvent = New AFTTabPage With {.Name = "TAB_Event_FirstEvent", .Text = "Event First Event"}
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventParameter_SecondEvent", .Text = "Event Parameter Second Event", .AutoSize = True}
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventValue_SecondEvent", .Text = "Event Value Second Event", .AutoSize = True}
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventFirstObject_SecondEvent", .Text = "Event First Object Second Event", .AutoSize = True}
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_EventSecondObject_SecondEvent", .Text = "Event Second Object Second Event", .AutoSize = True}
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label With {.Name = "LBL_Operator_SecondEvent", .Text = "Operator Second Event", .AutoSize = True}
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_SecondEvent"}
        Me.TAB_Event_SecondEvent = New AFTTabPage With {.Name = "TAB_Event_SecondEvent", .Text = "Event Second Event"}
        Me.TXT_RatedSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_RatedSpeed"}
        Me.TXT_Inertia = New System.Windows.Forms.TextBox With {.Name = "TXT_Inertia"}
        Me.TXT_NumAngleIncr = New System.Windows.Forms.TextBox With {.Name = "TXT_NumAngleIncr"}
        Me.OPT_AngleType_A = New System.Windows.Forms.RadioButton With {.Name = "OPT_AngleType_A", .Text = "Angle Type A", .AutoSize = True}
        Me.OPT_AngleType_B = New System.Windows.Forms.RadioButton With {.Name = "OPT_AngleType_B", .Text = "Angle Type B", .AutoSize = True}
        Me.IMG_AngleTypeDisabled_TypeB = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeDisabled_TypeB"}
        Me.IMG_AngleTypeDisabled_TypeA = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeDisabled_TypeA"}
        Me.LBL_RatedSpeed = New System.Windows.Forms.Label With {.Name = "LBL_RatedSpeed", .Text = "Rated Speed", .AutoSize = True}
        Me.LBL_RatedSpeedUnits = New System.Windows.Forms.Label With {.Name = "LBL_RatedSpeedUnits", .Text = "Rated Speed Units", .AutoSize = True}
        Me.LBL_Inertia = New System.Windows.Forms.Label With {.Name = "LBL_Inertia", .Text = "Inertia", .AutoSize = True}
        Me.LBL_NumAngleIncr = New System.Windows.Forms.Label With {.Name = "LBL_NumAngleIncr", .Text = "Num Angle Incr", .AutoSize = True}
        Me.LBL_FourQuadDataSource = New System.Windows.Forms.Label With {.Name = "LBL_FourQuadDataSource", .Text = "Four Quad Data Source", .AutoSize = True}
        Me.IMG_AngleTypeEnabled_TypeA = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeEnabled_TypeA"}
        Me.IMG_AngleTypeEnabled_TypeB = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeEnabled_TypeB"}
        Me.FRM_EventTab_InertialData = New System.Windows.Forms.Panel With {.Name = "FRM_EventTab_InertialData"}
        Me.TAB_Event_InertialData = New AFTTabPage With {.Name = "TAB_Event_InertialData", .Text = "Event Inertial Data"}
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_Ignore", .Text = "Apply Transient Ignore", .AutoSize = True}
        Me.OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_ApplyTransient_None", .Text = "Apply Transient None", .AutoSize = True}
        Me.LBL_TransientModel = New System.Windows.Forms.Label With {.Name = "LBL_TransientModel", .Text = "Transient Model", .AutoSize = True}
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_4"}
        Me.TAB_Transient = New AFTTabPage With {.Name = "TAB_Transient", .Text = "Transient"}
        Me.OPT_MultiplePumps_OnePump = New System.Windows.Forms.RadioButton With {.Name = "OPT_MultiplePumps_OnePump", .Text = "Multiple Pumps One Pump", .AutoSize = True}
        Me.OPT_MultiplePumps_Parallel = New System.Windows.Forms.RadioButton With {.Name = "OPT_MultiplePumps_Parallel", .Text = "Multiple Pumps Parallel", .AutoSize = True}
        Me.OPT_MultiplePumps_Series = New System.Windows.Forms.RadioButton With {.Name = "OPT_MultiplePumps_Series", .Text = "Multiple Pumps Series", .AutoSize = True}
        Me.LBL_NumPumps = New System.Windows.Forms.Label With {.Name = "LBL_NumPumps", .Text = "Num Pumps", .AutoSize = True}
        Me.LBL_DesignFactor = New System.Windows.Forms.Label With {.Name = "LBL_DesignFactor", .Text = "Design Factor", .AutoSize = True}
        Me.FRM_Design = New System.Windows.Forms.GroupBox With {.Name = "FRM_Design", .Text = "Design"}
        Me.CMB_ShaftSizeUnits = New AFTUnitComboBox With {.Name = "CMB_ShaftSizeUnits"}
        Me.TXT_ShaftSize = New System.Windows.Forms.TextBox With {.Name = "TXT_ShaftSize"}
        Me.FRM_ShaftSize = New System.Windows.Forms.GroupBox With {.Name = "FRM_ShaftSize", .Text = "Shaft Size"}
        Me.TXT_InitialTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialTemperature"}
        Me.CMB_InitialTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialTemperatureUnits"}
        Me.OPT_InitialPressure_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Head", .Text = "Initial Pressure Head", .AutoSize = True}
        Me.OPT_InitialPressure_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_InitialPressure_Pressure", .Text = "Initial Pressure Pressure", .AutoSize = True}
        Me.CMB_InitialPressureUnits = New AFTUnitComboBox With {.Name = "CMB_InitialPressureUnits"}
        Me.TXT_InitialPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_InitialPressure"}
        Me.LBL_InitialTemperature = New System.Windows.Forms.Label With {.Name = "LBL_InitialTemperature", .Text = "Initial Temperature", .AutoSize = True}
        Me.LBL_InitialPressure = New System.Windows.Forms.Label With {.Name = "LBL_InitialPressure", .Text = "Initial Pressure", .AutoSize = True}
        Me.FRM_InitialPressure = New System.Windows.Forms.GroupBox With {.Name = "FRM_InitialPressure", .Text = "Initial Pressure"}
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayNumber", .Text = "Display Number", .AutoSize = True}
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox With {.Name = "CHK_DisplayName", .Text = "Display Name", .AutoSize = True}
        Me.FRM_Display = New System.Windows.Forms.GroupBox With {.Name = "FRM_Display", .Text = "Display"}
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox With {.Name = "CHK_DefaultIconSize", .Text = "Default Icon Size", .AutoSize = True}
        Me.CMB_IconSize = New AFTComboBox With {.Name = "CMB_IconSize"}
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button With {.Name = "BTN_ChangeIcon", .Text = "Change Icon"}
        Me.LBL_IconSize = New System.Windows.Forms.Label With {.Name = "LBL_IconSize", .Text = "Icon Size", .AutoSize = True}
        Me.IMG_Icon = New System.Windows.Forms.PictureBox With {.Name = "IMG_Icon"}
        Me.FRM_Icon = New System.Windows.Forms.GroupBox With {.Name = "FRM_Icon", .Text = "Icon"}
        Me.TXT_MaxEffFlowRate = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxEffFlowRate"}
        Me.FRM_Viscosity = New System.Windows.Forms.GroupBox With {.Name = "FRM_Viscosity", .Text = "Viscosity"}
        Me.CMB_EffPowerUnits = New AFTUnitComboBox With {.Name = "CMB_EffPowerUnits"}
        Me.LBL_EffPowerUnits = New System.Windows.Forms.Label With {.Name = "LBL_EffPowerUnits", .Text = "Eff Power Units", .AutoSize = True}
        Me.LBL_OptionalColor = New System.Windows.Forms.Label With {.Name = "LBL_OptionalColor", .Text = "Optional Color", .AutoSize = True}
        Me.FRM_AddEfficiencyData = New System.Windows.Forms.GroupBox With {.Name = "FRM_AddEfficiencyData", .Text = "Add Efficiency Data"}
        Me.OPT_SpecialCondition_OffWithFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_OffWithFlow", .Text = "Special Condition Off With Flow", .AutoSize = True}
        Me.OPT_SpecialCondition_None = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_None", .Text = "Special Condition None", .AutoSize = True}
        Me.OPT_SpecialCondition_OffNoFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_SpecialCondition_OffNoFlow", .Text = "Special Condition Off No Flow", .AutoSize = True}
        Me.TXT_MinImpellerDia = New System.Windows.Forms.TextBox With {.Name = "TXT_MinImpellerDia"}
        Me.TXT_MaxImpellerDia = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxImpellerDia"}
        Me.CMB_ImpellerDiaUnits = New AFTUnitComboBox With {.Name = "CMB_ImpellerDiaUnits"}
        Me.LBL_MinImpellerDia = New System.Windows.Forms.Label With {.Name = "LBL_MinImpellerDia", .Text = "Min Impeller Dia", .AutoSize = True}
        Me.LBL_MaxImpellerDia = New System.Windows.Forms.Label With {.Name = "LBL_MaxImpellerDia", .Text = "Max Impeller Dia", .AutoSize = True}
        Me.FRM_ImpellerDia = New System.Windows.Forms.GroupBox With {.Name = "FRM_ImpellerDia", .Text = "Impeller Dia"}
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_5"}
        Me.OPT_Linking_LinkTo = New System.Windows.Forms.RadioButton With {.Name = "OPT_Linking_LinkTo", .Text = "Linking Link To", .AutoSize = True}
        Me.OPT_Linking_LinkBasis = New System.Windows.Forms.RadioButton With {.Name = "OPT_Linking_LinkBasis", .Text = "Linking Link Basis", .AutoSize = True}
        Me.OPT_Linking_NoLink = New System.Windows.Forms.RadioButton With {.Name = "OPT_Linking_NoLink", .Text = "Linking No Link", .AutoSize = True}
        Me.CMB_LinkToPump = New AFTComboBox With {.Name = "CMB_LinkToPump"}
        Me.FRM_Linking = New System.Windows.Forms.GroupBox With {.Name = "FRM_Linking", .Text = "Linking"}
        Me.OPT_Optimize_Optimize = New System.Windows.Forms.RadioButton With {.Name = "OPT_Optimize_Optimize", .Text = "Optimize Optimize", .AutoSize = True}
        Me.OPT_Optimize_DoNotOptimize = New System.Windows.Forms.RadioButton With {.Name = "OPT_Optimize_DoNotOptimize", .Text = "Optimize Do Not Optimize", .AutoSize = True}
        Me.OPT_IncludeCost_All = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_All", .Text = "Include Cost All", .AutoSize = True}
        Me.OPT_IncludeCost_CostReportOnly = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_CostReportOnly", .Text = "Include Cost Cost Report Only", .AutoSize = True}
        Me.OPT_IncludeCost_DoNotInclude = New System.Windows.Forms.RadioButton With {.Name = "OPT_IncludeCost_DoNotInclude", .Text = "Include Cost Do Not Include", .AutoSize = True}
        Me.LST_PumpList = New AFTListBox With {.Name = "LST_PumpList", .Size = New Size(360, 180)}
        Me.BTN_SetJctCost = New System.Windows.Forms.Button With {.Name = "BTN_SetJctCost", .Text = "Set Jct Cost"}
        Me.LST_CostsInfo = New AFTListBox With {.Name = "LST_CostsInfo", .Size = New Size(360, 180)}
        Me.BTN_SelectConstraint_Invert = New System.Windows.Forms.Button With {.Name = "BTN_SelectConstraint_Invert", .Text = "Select Constraint Invert"}
        Me.BTN_SelectConstraint_All = New System.Windows.Forms.Button With {.Name = "BTN_SelectConstraint_All", .Text = "Select Constraint All"}
        Me.BTN_SelectConstraint_None = New System.Windows.Forms.Button With {.Name = "BTN_SelectConstraint_None", .Text = "Select Constraint None"}
        Me.BTN_SizingSummary = New System.Windows.Forms.Button With {.Name = "BTN_SizingSummary", .Text = "Sizing Summary"}
        Me.BTN_Constraints = New System.Windows.Forms.Button With {.Name = "BTN_Constraints", .Text = "Constraints"}
        Me.LBL_Constraints = New System.Windows.Forms.Label With {.Name = "LBL_Constraints", .Text = "Constraints", .AutoSize = True}
        Me.LBL_PumpList = New System.Windows.Forms.Label With {.Name = "LBL_PumpList", .Text = "Pump List", .AutoSize = True}
        Me.LBL_CostDBDesc = New System.Windows.Forms.Label With {.Name = "LBL_CostDBDesc", .Text = "Cost DB Desc", .AutoSize = True}
        Me._FRM_TabFolder_6 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_6"}
        Me.BTN_ClearText = New System.Windows.Forms.Button With {.Name = "BTN_ClearText", .Text = "Clear Text"}
        Me.TXT_Notes = New System.Windows.Forms.TextBox With {.Name = "TXT_Notes"}
        Me._FRM_TabFolder_7 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_7"}
        Me.TAB_Notes = New AFTTabPage With {.Name = "TAB_Notes", .Text = "Notes"}
        Me.LBL_Undefined = New System.Windows.Forms.Label With {.Name = "LBL_Undefined", .Text = "Undefined", .AutoSize = True}
        Me._FRM_TabFolder_8 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_8"}
        Me.CMB_Name = New AFTComboBox With {.Name = "CMB_Name"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.LBL_ReadOnly = New System.Windows.Forms.Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True}
        Me.LBL_SameAs = New System.Windows.Forms.Label With {.Name = "LBL_SameAs", .Text = "Same As", .AutoSize = True}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name", .AutoSize = True}
        Me.LBL_CustomList = New System.Windows.Forms.Label With {.Name = "LBL_CustomList", .Text = "Custom List", .AutoSize = True}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mAddTime", .Text = "Add Time"}
        Me.GRA_Curve = New AFTGraph With {.Name = "GRA_Curve", .Size = New Size(360, 180)}
        Me.GRA_NPSHR = New AFTGraph With {.Name = "GRA_NPSHR", .Size = New Size(360, 180)}
        Me.GRA_Efficiency = New AFTGraph With {.Name = "GRA_Efficiency", .Size = New Size(360, 180)}
        Me.GRA_Curve.Titles.Add(New DevExpress.XtraCharts.ChartTitle())
        Me.GRA_Efficiency.Titles.Add(New DevExpress.XtraCharts.ChartTitle())
        Me.FRM_UserDeratingFactors = New System.Windows.Forms.GroupBox With {.Name = "FRM_UserDeratingFactors", .Text = "User Derating Factors"}
        Me.LBL_UserFlowDerating = New System.Windows.Forms.Label With {.Name = "LBL_UserFlowDerating", .Text = "User Flow Derating", .AutoSize = True}
        Me.LBL_UserEffDerating = New System.Windows.Forms.Label With {.Name = "LBL_UserEffDerating", .Text = "User Eff Derating", .AutoSize = True}
        Me.LBL_UserHeadDerating = New System.Windows.Forms.Label With {.Name = "LBL_UserHeadDerating", .Text = "User Head Derating", .AutoSize = True}
        Me.TXT_UserHeadDerating = New System.Windows.Forms.TextBox With {.Name = "TXT_UserHeadDerating"}
        Me.TXT_UserFlowDerating = New System.Windows.Forms.TextBox With {.Name = "TXT_UserFlowDerating"}
        Me.TXT_UserEffDerating = New System.Windows.Forms.TextBox With {.Name = "TXT_UserEffDerating"}
        Me.BTN_EstimateInertia = New System.Windows.Forms.Button With {.Name = "BTN_EstimateInertia", .Text = "Estimate Inertia"}
        Me.FRM_RatedConditions = New System.Windows.Forms.GroupBox With {.Name = "FRM_RatedConditions", .Text = "Rated Conditions"}
        Me.OPT_RatedConditions_BEP = New System.Windows.Forms.RadioButton With {.Name = "OPT_RatedConditions_BEP", .Text = "Rated Conditions BEP", .AutoSize = True}
        Me.OPT_RatedConditions_SteadyState = New System.Windows.Forms.RadioButton With {.Name = "OPT_RatedConditions_SteadyState", .Text = "Rated Conditions Steady State", .AutoSize = True}
        Me.OPT_RatedConditions_FourQuadInSteady = New System.Windows.Forms.RadioButton With {.Name = "OPT_RatedConditions_FourQuadInSteady", .Text = "Rated Conditions Four Quad In Steady", .AutoSize = True}
        Me.mForQuadCompare = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mForQuadCompare"}
        Me.mHeadVsFlow = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mHeadVsFlow", .Text = "Head Vs Flow"}
        Me.mEfficiencyVsFlow = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mEfficiencyVsFlow", .Text = "Efficiency Vs Flow"}
        Me.mPowerVsFlow = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPowerVsFlow", .Text = "Power Vs Flow"}
        Me.TXT_SubmergedTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_SubmergedTemperature"}
        Me.CMB_SubmergedTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_SubmergedTemperatureUnits"}
        Me.LBL_SubmergedTemperature = New System.Windows.Forms.Label With {.Name = "LBL_SubmergedTemperature", .Text = "Submerged Temperature", .AutoSize = True}
        Me.TAB_DesignAlerts = New AFTTabPage With {.Name = "TAB_DesignAlerts", .Text = "Design Alerts"}
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel With {.Name = "_FRM_DesignAlerts"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label 3", .AutoSize = True}
        Me.BTN_DAInvert = New System.Windows.Forms.Button With {.Name = "BTN_DAInvert", .Text = "DA Invert"}
        Me.BTN_DAAll = New System.Windows.Forms.Button With {.Name = "BTN_DAAll", .Text = "DA All"}
        Me.BTN_DANone = New System.Windows.Forms.Button With {.Name = "BTN_DANone", .Text = "DA None"}
        Me.BTN_DAManager = New System.Windows.Forms.Button With {.Name = "BTN_DAManager", .Text = "DA Manager"}
        Me.OPT_Type_FixedCompressionRatio = New System.Windows.Forms.RadioButton With {.Name = "OPT_Type_FixedCompressionRatio", .Text = "Type Fixed Compression Ratio", .AutoSize = True}
        Me.LBL_MinSpeed = New System.Windows.Forms.Label With {.Name = "LBL_MinSpeed", .Text = "Min Speed", .AutoSize = True}
        Me.TXT_MinSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_MinSpeed"}
        Me.FRM_PipingGroup = New System.Windows.Forms.GroupBox With {.Name = "FRM_PipingGroup", .Text = "Piping Group"}
        Me.CMB_PipingGroup = New AFTComboBox With {.Name = "CMB_PipingGroup"}
        Me.FRM_PumpCurve = New System.Windows.Forms.GroupBox With {.Name = "FRM_PumpCurve", .Text = "Pump Curve"}
        Me.FRM_PumpSizing = New System.Windows.Forms.GroupBox With {.Name = "FRM_PumpSizing", .Text = "Pump Sizing"}
        Me.LBL_Centrifugal = New System.Windows.Forms.Label With {.Name = "LBL_Centrifugal", .Text = "Centrifugal", .AutoSize = True}
        Me.LBL_PD = New System.Windows.Forms.Label With {.Name = "LBL_PD", .Text = "PD", .AutoSize = True}
        Me.FRM_FixedCondition = New System.Windows.Forms.GroupBox With {.Name = "FRM_FixedCondition", .Text = "Fixed Condition"}
        Me.FRM_PDAccHead = New AFTCheckedGroupBox With {.Name = "FRM_PDAccHead", .Text = "PD Acc Head"}
        Me.CMB_AccHead_PumpType = New AFTComboBox With {.Name = "CMB_AccHead_PumpType"}
        Me.LBL_AccHead_C = New System.Windows.Forms.Label With {.Name = "LBL_AccHead_C", .Text = "Acc Head C", .AutoSize = True}
        Me.FRM_InterstageBleedFlow = New AFTCheckedGroupBox With {.Name = "FRM_InterstageBleedFlow", .Text = "Interstage Bleed Flow"}
        Me.BTN_JumpToSuction = New System.Windows.Forms.Button With {.Name = "BTN_JumpToSuction", .Text = "Jump To Suction"}
        Me.OPT_DownstreamJct = New System.Windows.Forms.RadioButton With {.Name = "OPT_DownstreamJct", .Text = "Downstream Jct", .AutoSize = True}
        Me.AftPanel1 = New AFTPanel With {.Name = "AftPanel1"}
        Me.LBL_RecipPressureCrankAngleOffsetDegrees = New System.Windows.Forms.Label With {.Name = "LBL_RecipPressureCrankAngleOffsetDegrees", .Text = "Recip Pressure Crank Angle Offset Degrees", .AutoSize = True}
        Me.IMG_RecipCylinder = New System.Windows.Forms.PictureBox With {.Name = "IMG_RecipCylinder"}
        Me.LBL_SuctionValveClosingAngleUnits = New System.Windows.Forms.Label With {.Name = "LBL_SuctionValveClosingAngleUnits", .Text = "Suction Valve Closing Angle Units", .AutoSize = True}
        Me.TXT_SuctionValveClosingAngle = New System.Windows.Forms.TextBox With {.Name = "TXT_SuctionValveClosingAngle"}
        Me.LBL_SuctionValveClosingAngle = New System.Windows.Forms.Label With {.Name = "LBL_SuctionValveClosingAngle", .Text = "Suction Valve Closing Angle", .AutoSize = True}
        Me.TXT_SuctionValveOpeningAngle = New System.Windows.Forms.TextBox With {.Name = "TXT_SuctionValveOpeningAngle"}
        Me.LBL_SuctionValveOpeningAngle = New System.Windows.Forms.Label With {.Name = "LBL_SuctionValveOpeningAngle", .Text = "Suction Valve Opening Angle", .AutoSize = True}
        Me.LBL_SuctionValveOpeningAngleUnits = New System.Windows.Forms.Label With {.Name = "LBL_SuctionValveOpeningAngleUnits", .Text = "Suction Valve Opening Angle Units", .AutoSize = True}
        Me.LBL_DischargeValveClosingAngleUnits = New System.Windows.Forms.Label With {.Name = "LBL_DischargeValveClosingAngleUnits", .Text = "Discharge Valve Closing Angle Units", .AutoSize = True}
        Me.TXT_DischargeValveClosingAngle = New System.Windows.Forms.TextBox With {.Name = "TXT_DischargeValveClosingAngle"}
        Me.LBL_DischargeValveClosingAngle = New System.Windows.Forms.Label With {.Name = "LBL_DischargeValveClosingAngle", .Text = "Discharge Valve Closing Angle", .AutoSize = True}
        Me.TXT_DischargeValveOpeningAngle = New System.Windows.Forms.TextBox With {.Name = "TXT_DischargeValveOpeningAngle"}
        Me.LBL_DischargeValveOpeningAngleUnits = New System.Windows.Forms.Label With {.Name = "LBL_DischargeValveOpeningAngleUnits", .Text = "Discharge Valve Opening Angle Units", .AutoSize = True}
        Me.LBL_DischargeValveOpeningAngle = New System.Windows.Forms.Label With {.Name = "LBL_DischargeValveOpeningAngle", .Text = "Discharge Valve Opening Angle", .AutoSize = True}
        Me.TT_CrankAnglesRelativeToCylinders = New System.Windows.Forms.ToolTip(Me.components)
        Me.PNL_PDCompressor = New System.Windows.Forms.Panel With {.Name = "PNL_PDCompressor"}
        Me.CMB_DeratingMethod = New AFTComboBox With {.Name = "CMB_DeratingMethod"}
        Me.LBL_4CMViscosityCorrectionNote = New System.Windows.Forms.Label With {.Name = "LBL_4CMViscosityCorrectionNote", .Text = "4CM Viscosity Correction Note", .AutoSize = True}
        Me.BTN_CrankAngles = New System.Windows.Forms.Button With {.Name = "BTN_CrankAngles", .Text = "Crank Angles"}
        Me.OPT_Sizing_Off = New IndexedOption With {.Name = "OPT_Sizing_Off", .Tag = 0, .Text = "None", .AutoSize = True}
        Me.OPT_Sizing_DischargePressure = New IndexedOption With {.Name = "OPT_Sizing_DischargePressure", .Tag = 1, .Text = "Discharge Pressure", .AutoSize = True}
        Me.OPT_Sizing_Flow = New IndexedOption With {.Name = "OPT_Sizing_Flow", .Tag = 2, .Text = "Flow", .AutoSize = True}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints, Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.mAddTime})
        Me.mForQuadCompare.Items.AddRange(New ToolStripItem() {Me.mHeadVsFlow, Me.mEfficiencyVsFlow, Me.mPowerVsFlow})
        Place(Me.FRM_EventTab_FirstEvent, Me.CMB_EventOperator_FirstEvent, Me.TXT_EventValue_FirstEvent, Me.CMB_EventSecondObject_FirstEvent,
            Me.CMB_EventSecondLocation_FirstEvent, Me.CMB_EventFirstObject_FirstEvent, Me.CMB_EventFirstLocation_FirstEvent,
            Me.CMB_EventValueUnits_FirstEvent, Me.CMB_EventParameter_FirstEvent, Me.LBL_Operator_FirstEvent, Me.LBL_EventSecondObject_FirstEvent,
            Me.LBL_EventFirstObject_FirstEvent, Me.LBL_EventValue_FirstEvent, Me.LBL_EventParameter_FirstEvent)
        Place(Me.FRM_EventTab_SecondEvent, Me.CMB_EventParameter_SecondEvent, Me.CMB_EventValueUnits_SecondEvent, Me.TXT_EventValue_SecondEvent,
            Me.CMB_EventFirstLocation_SecondEvent, Me.CMB_EventFirstObject_SecondEvent, Me.CMB_EventSecondLocation_SecondEvent,
            Me.CMB_EventSecondObject_SecondEvent, Me.CMB_EventOperator_SecondEvent, Me.LBL_EventParameter_SecondEvent, Me.LBL_EventValue_SecondEvent,
            Me.LBL_EventFirstObject_SecondEvent, Me.LBL_EventSecondObject_SecondEvent, Me.LBL_Operator_SecondEvent)
        Place(Me.FRM_PeriodicGraph, Me.GRA_Periodic)
        Place(Me.TAB_Curve_PumpGraph, Me.pnl_Tab_Curve_PumpGraph)
        Place(Me.TAB_Curve_NPSHRGraph, Me.pnl_TAB_Curve_NPSHRGraph, Me.GRA_NPSHR)
        Place(Me.TAB_Curve_EfficiencyGraph, Me.pnl_TAB_Curve_EfficiencyGraph, Me.GRA_Efficiency)
        Place(Me.TAB_Curve_ParametersAndConstants, Me.pnl_TAB_Curve_ParametersAndConstants)
        Place(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent)
        Place(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent)
        Place(Me.TAB_Event_InertialData, Me.FRM_EventTab_InertialData)
        Place(Me.FRM_CloseVelocity, Me.OPT_DeltaPressureType_Pressure, Me.OPT_DeltaPressureType_Head, Me.CMB_CloseVelocityUnits)
        Place(Me.FRM_DeratingData, Me.OPT_DeratingImpellerLink_LinkToPumpCurve, Me.OPT_DeratingImpellerLink_Specify, Me.CMB_DerateImpellerSizeUnits,
            Me.TXT_DerateImpellerSize, Me.TXT_DeratePercentFines, Me.LBL_DerateImpellerSize, Me.LBL_DeratePercentFinesUnits, Me.LBL_DeratePercentFines)
        Place(Me.FRM_NumParallelPumps, Me.OPT_MultiplePumps_OnePump, Me.OPT_MultiplePumps_Parallel, Me.OPT_MultiplePumps_Series, Me.CMB_NumPumps,
            Me.LBL_NumPumps)
        Place(Me.FRM_Speed, Me.OPT_Speed_Fixed, Me.OPT_Speed_Variable, Me.LBL_Speed, Me.LBL_FixedSpeedDisableInfo, OptionGroup(Me.TXT_Speed))
        Place(Me.FRM_Design, Me.TXT_DesignFactorJct, Me.LBL_DesignFactor)
        Place(Me.FRM_FixedCondition, Me.OPT_FixedCond_Fixed, Me.OPT_FixedCond_Periodic_Simple, Me.OPT_FixedCond_Periodic_Detailed,
            Me.LBL_FixedCond_NomFlow, Me.LBL_FixedCond_NumHeads, Me.LBL_FixedCond_PeriodicRPM, Me.TXT_FixedCond_NomFlow, Me.TXT_FixedCond_NumHeads,
            Me.TXT_FixedCond_PeriodicRPM, Me.PNL_FixedCond_PeriodicControls, Me.CMB_FixedCond_NomFlowSlurry, Me.CMB_FixedCond_NomFlowUnits,
            Me.FRM_PeriodicGraph, Me.LBL_FixedCond_PeriodicRPMUnits)
        Place(Me.PNL_4QOP, Me.TXT_4QOP_OP, Me.LBL_4QOP_Sample)
        Place(Me.FRM_Elevation, Me.TXT_Elevation, Me.CMB_ElevationUnits, Me.TXT_ElevationOut, Me.CHK_ElevationSame, Me.LBL_ElevationIn,
            Me.LBL_ElevationOut)
        Place(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Downstream, Me.LBL_ConnectedPipe_Upstream, Me.LBL_DownstreamPipe, Me.LBL_UpstreamPipe)
        Place(Me.FRM_SubmergedPump, Me.OPT_SubmergedPressureType_Pressure, Me.OPT_SubmergedPressureType_Head, Me.OPT_SubmergedPressureType_Surface,
            Me.TXT_SubmergedPressure, Me.CMB_SubmergedPressureUnits, Me.LBL_SubmergedPressure, Me.TXT_SubmergedDepth, Me.CMB_SubmergedDepthUnits,
            Me.LBL_SubmergedDepth, Me.LBL_SubmergedNotAvailable, Me.TXT_SubmergedTemperature, Me.CMB_SubmergedTemperatureUnits,
            Me.LBL_SubmergedTemperature)
        Place(Me.FRM_Stagnation, Me.OPT_Stagnation_Stagnation, Me.OPT_Stagnation_Static)
        Place(Me.FRM_Type, Me.OPT_Type_PumpCurve, Me.OPT_Type_VolumetricFlowFixed, Me.OPT_Type_MassFlowFixed, Me.OPT_Type_HeadRiseFixed,
            Me.OPT_Type_PressureRiseFixed, Me.OPT_Type_FixedCompressionRatio, Me.OPT_Type_Sizing, Me.OPT_Type_CompressorMap)
        Place(Me.FRM_Event, Me.OPT_StartTransient_Time, Me.OPT_StartTransient_Single, Me.OPT_StartTransient_DualCyclic,
            Me.OPT_StartTransient_DualSequential)
        Place(Me.TAB_Curve, Me.TAB_Curve_EfficiencyGraph, Me.TAB_Curve_PumpGraph, Me.TAB_Curve_NPSHRGraph, Me.TAB_Curve_ParametersAndConstants)
        Place(Me.FRM_TransientTab_FirstTransient, Me.BTN_EditTransGrid_FirstTransient, Me.CHK_RepeatTransient_FirstTransient,
            Me.BTN_ShowGraph_FirstTransient, Me.GRD_TransientData_FirstTransient)
        Place(Me.FRM_TransientTab_SecondTransient, Me.BTN_EditTransGrid_SecondTransient, Me.BTN_ShowGraph_SecondTransient,
            Me.CHK_RepeatTransient_SecondTransient, Me.GRD_TransientData_SecondTransient)
        Place(Me.GroupBox1, Me.OPT_HydroModel_4Q_UserSelected, Me.OPT_HydroModel_4Q_Automatic, Me.BTN_HydroModel_4Q)
        Place(Me.FRM_HydroModel, Me.OPT_HydroModel_MC, Me.OPT_HydroModel_4Q, Me.GroupBox1)
        Place(Me.PNL_PDCompressor, Me.FRM_PDCompressorType)
        Place(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, Me.OPT_AbsoluteTransient_Relative)
        Place(Me.TAB_TransientData, Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient)
        Place(Me.FRM_BEPFlow, Me.OPT_BEPFlow_Calculated, Me.OPT_BEPFlow_UserSpecified)
        Place(Me.FRM_Viscosity, Me.OPT_HeadCorrection_AssumeFlowAtBEP, Me.OPT_HeadCorrection_BaseCorrectionOnBEP, Me.OPT_HeadCorrection_WarmanDerating,
            Me.CHK_ViscosityCorrection, Me.LBL_4CMViscosityCorrectionNote)
        Place(Me.FRM_PDAccHead, Me.BTN_PDAccHead_Help)
        Place(Me.FRM_ImpellerDia, Me.LBL_ImpellerDia, Me.TXT_MinImpellerDia, Me.TXT_MaxImpellerDia, Me.CMB_ImpellerDiaUnits, Me.LBL_MinImpellerDia,
            Me.LBL_MaxImpellerDia)
        Place(Me.FRM_ImpellerRatio, Me.OPT_ImpellerRatio_RatioAsPercent, Me.OPT_ImpellerRatio_ActualImpeller)
        Place(Me.FRM_Thermal, Me.OPT_Thermal_Polytropic, Me.OPT_Thermal_Adiabatic, Me.OPT_Thermal_FromEfficiencyData, Me.LBL_ThermalComment,
            Me.TXT_ThermalPercentage, Me.CMB_ThermalPercentageUnits)
        Place(Me.FRM_Control, Me.CMB_ControlFlowTypeSlurry, Me.OPT_ControlType_SuctionHead, Me.OPT_ControlType_SuctionPressure,
            Me.OPT_ControlType_DischargePressure, Me.CMB_ControlSetpointUnits, Me.TXT_ControlSetpoint, Me.OPT_ControlType_DischargeHead,
            Me.OPT_ControlType_MassFlow, Me.OPT_ControlType_VolumetricFlow, Me.LBL_ControlFlowTypeSlurry, Me.LBL_ControlledSetting)
        Place(Me.FRM_ControlExceed, Me.OPT_ControlExceed_Always, Me.OPT_ControlExceed_ExceedsSetting, Me.OPT_ControlExceed_BelowSetting)
        Place(Me.FRM_StagnationControl, Me.OPT_StagnationControl_Static, Me.OPT_StagnationControl_Stagnation)
        Place(Me.FRM_EffDerating, Me.OPT_EffDerating_EffSameAsHead, Me.OPT_EffDerating_UserSpecified, Me.TXT_EffDerating)
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent, Me.TAB_Event_InertialData)
        Place(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, Me.OPT_ApplyTransient_Ignore)
        Place(Me.FRM_ShaftSize, Me.CMB_ShaftSizeUnits, Me.TXT_ShaftSize)
        Place(Me.FRM_InitialPressure, Me.OPT_InitialPressure_Head, Me.OPT_InitialPressure_Pressure, Me.CMB_InitialPressureUnits, Me.TXT_InitialPressure,
            Me.LBL_InitialPressure)
        Place(Me.FRM_Display, Me.CHK_DisplayNumber, Me.CHK_DisplayName)
        Place(Me.FRM_Icon, Me.CHK_DefaultIconSize, Me.CMB_IconSize, Me.BTN_ChangeIcon, Me.LBL_IconSize, Me.IMG_Icon)
        Place(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, Me.OPT_SpecialCondition_OffWithFlow, Me.OPT_SpecialCondition_OffNoFlow)
        Place(Me.FRM_Linking, Me.OPT_Linking_LinkTo, Me.OPT_Linking_LinkBasis, Me.OPT_Linking_NoLink)
        Place(Me.FRM_Sizing, Me.OPT_Sizing_Off, Me.OPT_Sizing_DischargePressure, Me.OPT_Sizing_Flow, Me.BTN_SizingSummary)
        Place(Me.FRM_UserDeratingFactors, Me.LBL_UserFlowDerating, Me.LBL_UserEffDerating, Me.LBL_UserHeadDerating, Me.TXT_UserHeadDerating,
            Me.TXT_UserFlowDerating, Me.TXT_UserEffDerating)
        Place(Me.FRM_RatedConditions, Me.OPT_RatedConditions_BEP, Me.OPT_RatedConditions_SteadyState, Me.OPT_RatedConditions_FourQuadInSteady)
        Place(Me.FRM_DeratingMethod, Me.CMB_DeratingMethod)
        Place(Me._FRM_TabFolder_0, Me.FRM_Type, Me.GRD_Constants, Me.GRD_EfficiencyData, Me.TAB_Curve, Me.LBL_ImpellerTrimUnits, Me.CMB_TorqueUnits,
            Me.CMB_InertiaUnits, Me.CMB_FourQuadDataSource, Me.LST_Constraints, Me.FRM_Speed,
            OptionGroup(Me.OPT_Category_PD, Me.OPT_Category_PAT, Me.OPT_Category_Centrifugal, Me.OPT_Category_Fan), Me.CMB_SelectUpstreamJct, Me.LBL_PAT,
            Me.CMB_InertRotUnits, Me.BTN_Help_PumpBehavior, Me.TRK_4QOP, Me.BTN_Help_TransData, Me.LBL_Status_ConsolData, Me.PNL_PumpDataSpace,
            Me.TXT_PumpData, Me.CMB_NumHeads, Me.LBL_MCDisableInfo, Me.BTN_CopySet, Me.BTN_CopyImage, Me.LBL_EstDisableInfo, Me.LBL_4QDataSet,
            Me.LBL_4QDisableInfo, Me.IMG_DiagramReference, Me.LBL_wInertDisableInfo, Me.LBL_Visc_RatedRPM, Me.CMB_RodLengthUnits, Me.TXT_RodLength,
            Me.LBL_RodLength, Me.CMB_StrokeUnits, Me.TXT_Stroke, Me.LBL_Stroke, Me.TXT_NPSHRefElevation, Me.LBL_NPSHElevation, Me.FRM_Elevation,
            Me.FRM_Pipes, Me.CHK_PreventBackRotation, Me.FRM_SubmergedPump, Me.FRM_Stagnation, Me.BTN_PumpConfig, Me.LBL_TorqueUnits,
            Me.FRM_CloseVelocity, Me.FRM_ImpellerRatio, Me.TXT_CloseVelocity, Me.LBL_AssignedFlowPressure, Me.FRM_AssignedFlowPressure,
            Me.BTN_UpdateGraph_Pump, Me.CMB_BoreUnits, Me.TXT_Bore, Me.LBL_Bore, Me.BTN_Category_PAT_Temp, Me.LBL_MaxAxis_Pump, Me.LBL_MaxAxis_NPSHR,
            Me.LBL_MaxAxis_Efficiency, Me.BTN_EditLossGrid, Me.LBL_InfoPopup, Me.PNL_4QOP, Me.LBL_PAT_TurbineSpeedRPM,
            Me.LBL_PAT_TurbineSpeed, Me.TXT_PAT_RatedTurbineSpeed, Me.RenveviaPanel1,
            OptionGroup(Me.OPT_FixedFlowRate, Me.OPT_ReciprocatingCompressor, Me.OPT_RecipSingleActing, Me.OPT_RecipDoubleActing, Me.OPT_UpstreamJct, Me.OPT_DownstreamJct),
            Me.CMB_CylinderClearanceUnits, Me.LBL_CylinderClearance, Me.TXT_CylinderClearance, Me.FRM_SuctionValveTiming, Me.FRM_DischargeValveTiming,
            Me.CMB_CrankEndClearanceUnits, Me.LBL_CrankEndClearance, Me.TXT_CrankEndClearance, Me.CMB_RecipRodDiameterUnits, Me.TXT_RecipRodDiameter,
            Me.LBL_RecipRodDiameter, Me.LBL_RecipCylinderArrangement, Me.FRM_RecipInitialConditions, Me.LBL_RecipPressureCrankAngleOffset,
            Me.TXT_RecipPressureInitialCrankAngle, Me.LBL_RecipPressureRatio, Me.TXT_RecipPressureRatio, Me.CMB_RecipCylinderArrangement,
            Me.BTN_Help_RecipDischargeTiming, Me.BTN_Help_RecipSuctionTiming, Me.BTN_Help_RecipInitialConditions, Me.BTN_Help_RecipCompressorConfig,
            Me.BTN_ViscCorrectionHelp, Me.LBL_HeadCorrection, Me.TXT_AssignedFlowPressure, Me.CMB_MaxEffFlowRateUnits, Me.TXT_RatedPumpSpeedRPM,
            Me.LBL_RatedPumpSpeedRPM, Me.CMB_SelectDownstreamJct, Me.BTN_JumpToDischarge, Me.BTN_Help_TakeoffFlow, Me.PIC_MultiStagePump, Me.Label4,
            Me.Label2, Me.Label1, Me.LBL_InterstagePumpCurve, Me.LBL_ImpellerNotAvailable, Me.LBL_CheckValveNotAvaiable, Me.CMB_AccHead_FluidType,
            Me.TXT_AccHead_SpeedRPM, Me.LBL_AccHead_PDSpeed, Me.LBL_AccHead_K, Me.TXT_AccHead_K, Me.LBL_PDSpeedUnits, Me.TXT_AccHead_C, Me.LBL_Fan,
            Me.BTN_Help_Inertia, OptionGroup(Me.OPT_InertRot_Custom, Me.OPT_InertRot_Estimated), Me.TXT_InertRot, Me.PNL_PumpDiagram, Me.FRM_PumpDiagram,
            Me.BTN_StartStopAnim, Me.FRM_DiagGraph, Me.IMG_4Q, Me.IMG_Diagram, Me.FRM_TurbineCurve, Me.FRM_HydroModel, Me.BTN_Help_4Q, Me.windowSize,
            Me.LBL_trans_WithoutInert, Me.LBL_trans_WithInert, Me.LBL_trans_wInertSep, Me.LBL_trans_woutInertSep, Me.LBL_trans_vTime,
            Me.LBL_trans_Startup, Me.LBL_trans_Trip, Me.LBL_trans_None, Me.CMB_PumpConfig_RPM, Me.CMB_PumpConfig_Impeller, Me.LBL_ConfigName,
            Me.LBL_ConfigNameHeader, Me.LBL_RPM, Me.TXT_MaxAxisValue_Pump, Me.TXT_MaxAxisValue_NPSHR, Me.BTN_UpdateGraph_NPSHR,
            Me.TXT_MaxAxisValue_Efficiency, Me.BTN_UpdateGraph_Efficiency, Me.LBL_AffinityExponent, Me.LBL_EndofCurve, Me.IMG_Equation,
            Me.TXT_ImpellerTrim, Me.TXT_ImpellerRatio, Me.TXT_PolytropicConstant, Me.LBL_PolytropicConstant, Me.TXT_DeltaPressure,
            Me.CMB_DeltaPressureUnits, Me.LBL_CloseVelocity, Me.LBL_DeltaPressure, Me.CMB_FlowTypeSlurry, Me.TXT_NominalNPSH, Me.CMB_NominalNPSHUnits,
            Me.TXT_NominalEfficiency, Me.CMB_NominalEfficiencyUnits, Me.CMB_FlowPressureUnits, Me.LBL_NominalNPSHOption, Me.LBL_NominalEfficiencyOption,
            Me.LBL_NominalNPSH, Me.LBL_NominalEfficiency,
            OptionGroup(Me.OPT_HeatAddedType_PercentOfInefficiency, Me.OPT_HeatAddedType_PercentOfIdeal, Me.OPT_HeatAddedType_UserSpecified),
            Me.TXT_RatedSpeed, Me.TXT_Inertia, Me.TXT_NumAngleIncr, OptionGroup(Me.OPT_AngleType_A, Me.OPT_AngleType_B), Me.IMG_AngleTypeDisabled_TypeB,
            Me.IMG_AngleTypeDisabled_TypeA, Me.LBL_RatedSpeed, Me.LBL_RatedSpeedUnits, Me.LBL_Inertia, Me.LBL_NumAngleIncr, Me.LBL_FourQuadDataSource,
            Me.IMG_AngleTypeEnabled_TypeA, Me.IMG_AngleTypeEnabled_TypeB, Me.TXT_MaxEffFlowRate, Me.CMB_EffPowerUnits, Me.LBL_EffPowerUnits,
            Me.LBL_OptionalColor, Me.CMB_LinkToPump, OptionGroup(Me.OPT_Optimize_Optimize, Me.OPT_Optimize_DoNotOptimize), Me.LST_PumpList,
            Me.BTN_SelectConstraint_Invert, Me.BTN_SelectConstraint_All, Me.BTN_SelectConstraint_None, Me.BTN_Constraints, Me.LBL_Constraints,
            Me.LBL_PumpList, Me.GRA_Curve, Me.BTN_EstimateInertia, Me.FRM_RatedConditions, Me.Label3, Me.FRM_PipingGroup, Me.CMB_PipingGroup,
            Me.FRM_PumpCurve, Me.LBL_Centrifugal, Me.LBL_PD, Me.FRM_FixedCondition, Me.FRM_PDAccHead, Me.CMB_AccHead_PumpType, Me.LBL_AccHead_C,
            Me.FRM_InterstageBleedFlow, Me.BTN_JumpToSuction, Me.AftPanel1, Me.LBL_RecipPressureCrankAngleOffsetDegrees, Me.IMG_RecipCylinder,
            Me.LBL_SuctionValveClosingAngleUnits, Me.TXT_SuctionValveClosingAngle, Me.LBL_SuctionValveClosingAngle, Me.TXT_SuctionValveOpeningAngle,
            Me.LBL_SuctionValveOpeningAngle, Me.LBL_SuctionValveOpeningAngleUnits, Me.LBL_DischargeValveClosingAngleUnits,
            Me.TXT_DischargeValveClosingAngle, Me.LBL_DischargeValveClosingAngle, Me.TXT_DischargeValveOpeningAngle,
            Me.LBL_DischargeValveOpeningAngleUnits, Me.LBL_DischargeValveOpeningAngle, Me.PNL_PDCompressor, Me.BTN_CrankAngles)
        Place(Me._FRM_TabFolder_4, Me.CMB_TransientModel, Me.FRM_Trans_StartupGridOptions, Me.TXT_Trans_StartupSpeedSyncRPM,
            Me.LBL_Trans_StartupSpeedSync, Me.OPT_Trans_StartupSpeedSyncMotor, Me.OPT_Trans_StartupSpeedRatedPump, Me.OPT_Trans_StartupSpeedShaft,
            Me.LBL_Trans_StartupSpeedRPM, Me.LBL_Trans_Startup_RatedSpeed, Me.TAB_TransientData, Me.FRM_TransientData, Me.TAB_Event, Me.FRM_Event,
            Me.FRM_ApplyTransient, Me.FRM_TransientTab_FirstTransient, Me.FRM_TransientTab_SecondTransient, Me.FRM_Trans_InertialChar,
            Me.TXT_Inert_PumpSpeed, Me.LBL_Inert_RPM, Me.LBL_Inert_PumpSpeed, Me.OPT_Trans_None, Me.OPT_Trans_vTime, Me.OPT_Trans_Startup,
            Me.OPT_Trans_Trip, Me.LBL_TransientModel)
        Place(Me._FRM_TabFolder_6, Me.FRM_Sizing, Me.OPT_IncludeCost_All, Me.OPT_IncludeCost_CostReportOnly, Me.OPT_IncludeCost_DoNotInclude,
            Me.BTN_SetJctCost, Me.LST_CostsInfo, Me.LBL_CostDBDesc, Me.FRM_PumpSizing)
        Place(Me._FRM_TabFolder_8, Me.LST_Undefined, Me.LBL_Undefined)
        Place(Me._FRM_TabFolder_5, Me.FRM_NumParallelPumps, Me.FRM_SpecialCondition, Me.FRM_BEPFlow, Me.FRM_Design, Me.FRM_ShaftSize,
            Me.TXT_InitialTemperature, Me.CMB_InitialTemperatureUnits, Me.LBL_InitialTemperature, Me.FRM_InitialPressure, Me.FRM_Display, Me.FRM_Icon,
            Me.FRM_Viscosity, Me.FRM_AddEfficiencyData, Me.FRM_ImpellerDia, Me.FRM_Linking)
        Place(Me._FRM_DesignAlerts, Me.LST_DesignAlerts, Me.BTN_DAInvert, Me.BTN_DAAll, Me.BTN_DANone, Me.BTN_DAManager)
        Place(Me._FRM_TabFolder_3, Me.BTN_Help_4CMEfficiencyDerating, Me.FRM_EffDerating, Me.FRM_DeratingMethod, Me.FRM_DeratingData,
            Me.FRM_UserDeratingFactors)
        Place(Me._FRM_TabFolder_2, Me.FRM_CompressionThermodynamics, Me.FRM_Thermal)
        Place(Me._FRM_TabFolder_1, Me.FRM_ControlExceed, Me.FRM_StagnationControl, Me.FRM_Control, Me.LBL_MinSpeed, Me.TXT_MinSpeed)
        Place(Me._FRM_TabFolder_7, Me.BTN_ClearText, Me.TXT_Notes)
        Place(Me.TAB_PumpModel, Me._FRM_TabFolder_0)
        Place(Me.TAB_VariableSpeed, Me._FRM_TabFolder_1)
        Place(Me.TAB_Thermal, Me._FRM_TabFolder_2)
        Place(Me.TAB_DeRating, Me._FRM_TabFolder_3)
        Place(Me.TAB_Transient, Me._FRM_TabFolder_4)
        Place(Me.TAB_Optional, Me._FRM_TabFolder_5)
        Place(Me.TAB_Sizing, Me._FRM_TabFolder_6)
        Place(Me.TAB_Notes, Me._FRM_TabFolder_7)
        Place(Me.TAB_Status, Me._FRM_TabFolder_8)
        Place(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts)
        Place(Me.TAB_Specs, Me.TAB_PumpModel, Me.TAB_VariableSpeed, Me.TAB_Thermal, Me.TAB_DeRating, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Sizing,
            Me.TAB_Notes, Me.TAB_Status, Me.TAB_DesignAlerts)
        Place(Me.FLY_InfoPopup, Me.FlyoutPanelControl4)
        Place(Me, Me.BTN_Jump, Me.TXT_JctNumber, Me.LBL_JctNumber, Me.FLY_InfoPopup, Me.LBL_LayersInfoHelp, Me.CMB_SameAs, Me.CMB_CustomList,
            Me.CMB_Name, Me.LBL_ReadOnly, Me.LBL_SameAs, Me.LBL_Name, Me.LBL_CustomList, Me.TAB_Specs, Me.BTN_Cancel, Me.BTN_OK, Me.BTN_Help)
        '
        'The buttons, lists, options, boxes and grids run the form's own handlers
        '
        AddHandler Me.TAB_Curve.SelectedPageChanged, AddressOf GRA_Curve_SelectedTabChanged
        AddHandler Me.BTN_ChangeIcon.Click, AddressOf BTN_ChangeIcon_Click
        AddHandler Me.TXT_CloseVelocity.TextChanged, AddressOf TXT_CloseVelocity_TextChanged
        AddHandler Me.GRD_TransientData_FirstTransient.BeforeMouseDown, AddressOf GRD_TransientData_FirstTransient_BeforeMouseDown
        AddHandler Me.GRD_TransientData_FirstTransient.SetupEditor, AddressOf GRD_TransientData_FirstTransient_SetupEditor
        AddHandler Me.GRD_TransientData_SecondTransient.BeforeMouseDown, AddressOf GRD_TransientData_SecondTransient_BeforeMouseDown
        AddHandler Me.GRD_TransientData_SecondTransient.SetupEditor, AddressOf GRD_TransientData_SecondTransient_SetupEditor
        AddHandler Me.FRM_TransientTab_FirstTransient.Click, AddressOf FRM_TransientTab_FirstTransient_Click
        AddHandler Me.LST_DesignAlerts.ItemCheck, AddressOf LST_DesignAlerts_ItemCheck
        AddHandler Me.LST_DesignAlerts.SelectedIndexChanged, AddressOf LST_DesignAlerts_SelectedIndexChanged
        AddHandler Me.BTN_DAAll.Click, AddressOf BTN_DAAll_Click
        AddHandler Me.BTN_DANone.Click, AddressOf BTN_DANone_Click
        AddHandler Me.BTN_DAInvert.Click, AddressOf BTN_DAInvert_Click
        AddHandler Me.BTN_DAManager.Click, AddressOf BTN_DAManager_Click
        AddHandler Me.OPT_Type_FixedCompressionRatio.CheckedChanged, AddressOf OPT_Type_FixedCompressionRatio_CheckedChanged
        AddHandler Me.OPT_Type_Sizing.CheckedChanged, AddressOf OPT_Type_Sizing_CheckedChanged
        AddHandler Me.OPT_Category_Centrifugal.CheckedChanged, AddressOf OPT_Category_Centrifugal_CheckedChanged
        AddHandler Me.OPT_Category_PD.CheckedChanged, AddressOf OPT_Category_PD_CheckedChanged
        AddHandler Me.CHK_DefaultIconSize.CheckStateChanged, AddressOf CHK_DefaultIconSize_CheckStateChanged
        AddHandler Me.BTN_Cancel.Click, AddressOf BTN_Cancel_Click
        AddHandler Me.BTN_ClearText.Click, AddressOf BTN_ClearText_Click
        AddHandler Me.TXT_Notes.Leave, AddressOf TXT_Notes_Leave
        AddHandler Me.BTN_SizingSummary.Click, AddressOf BTN_SizingSummary_Click
        AddHandler Me.BTN_Help.Click, AddressOf BTN_Help_Click
        AddHandler Me.BTN_Jump.Click, AddressOf BTN_Jump_Click
        AddHandler Me.BTN_OK.Click, AddressOf BTN_OK_Click
        AddHandler Me.GRD_EfficiencyData.AfterEdit, AddressOf GRD_EfficiencyData_AfterEdit
        AddHandler Me.GRD_EfficiencyData.BeforeEdit, AddressOf GRD_EfficiencyData_BeforeEdit
        AddHandler Me.GRD_EfficiencyData.BeforeMouseDown, AddressOf GRD_EfficiencyData_BeforeMouseDown
        AddHandler Me.GRD_EfficiencyData.SetupEditor, AddressOf GRD_EfficiencyData_SetupEditor
        AddHandler Me.GRD_EfficiencyData.ValidateEdit, AddressOf GRD_EfficiencyData_ValidateEdit
        AddHandler Me.mEditGrid.ItemClicked, AddressOf mEditGrid_ItemClicked
        AddHandler Me.GRD_TransientData_FirstTransient.BeforeEdit, AddressOf GRD_TransientData_FirstTransient_BeforeEdit
        AddHandler Me.GRD_TransientData_SecondTransient.BeforeEdit, AddressOf GRD_TransientData_SecondTransient_BeforeEdit
        AddHandler Me.GRD_TransientData_FirstTransient.ValidateEdit, AddressOf GRD_TransientData_FirstTransient_ValidateEdit
        AddHandler Me.GRD_TransientData_SecondTransient.ValidateEdit, AddressOf GRD_TransientData_SecondTransient_ValidateEdit
        AddHandler Me.TAB_TransientData_FirstTransient.Click, AddressOf TAB_TransientData_FirstTransient_Click
        AddHandler Me.TAB_TransientData_SecondTransient.Click, AddressOf TAB_TransientData_SecondTransient_Click
        AddHandler Me.BTN_ShowGraph_FirstTransient.Click, AddressOf BTN_ShowGraph_FirstTransient_Click
        AddHandler Me.BTN_ShowGraph_SecondTransient.Click, AddressOf BTN_ShowGraph_SecondTransient_Click
        AddHandler Me.CMB_EventParameter_FirstEvent.SelectedIndexChanged, AddressOf CMB_EventParameter_FirstEvent_SelectedIndexChanged
        AddHandler Me.CMB_EventParameter_SecondEvent.SelectedIndexChanged, AddressOf CMB_EventParameter_SecondEvent_SelectedIndexChanged
        AddHandler Me.CMB_PumpConfig_Impeller.SelectedIndexChanged, AddressOf CMB_PumpConfig_Impeller_SelectedIndexChanged
        AddHandler Me.CMB_PumpConfig_RPM.SelectedIndexChanged, AddressOf CMB_PumpConfig_RPM_SelectedIndexChanged
        AddHandler Me.BTN_UpdateGraph_Efficiency.Click, AddressOf BTN_UpdateGraph_Efficiency_Click
        AddHandler Me.BTN_UpdateGraph_NPSHR.Click, AddressOf BTN_UpdateGraph_NPSHR_Click
        AddHandler Me.BTN_UpdateGraph_Pump.Click, AddressOf BTN_UpdateGraph_Pump_Click
        AddHandler Me.TXT_MaxAxisValue_Efficiency.TextChanged, AddressOf TXT_MaxAxisValue_Efficiency_TextChanged
        AddHandler Me.TXT_MaxAxisValue_NPSHR.TextChanged, AddressOf TXT_MaxAxisValue_NPSHR_TextChanged
        AddHandler Me.TXT_MaxAxisValue_Pump.TextChanged, AddressOf TXT_MaxAxisValue_Pump_TextChanged
        AddHandler Me.BTN_SelectConstraint_All.Click, AddressOf BTN_SelectConstraint_All_Click
        AddHandler Me.BTN_SelectConstraint_Invert.Click, AddressOf BTN_SelectConstraint_Invert_Click
        AddHandler Me.BTN_SelectConstraint_None.Click, AddressOf BTN_SelectConstraint_None_Click
        AddHandler Me.OPT_AbsoluteTransient_Absolute.CheckedChanged, AddressOf OPT_AbsoluteTransient_Absolute_CheckedChanged
        AddHandler Me.OPT_AbsoluteTransient_Relative.CheckedChanged, AddressOf OPT_AbsoluteTransient_Relative_CheckedChanged
        AddHandler Me.OPT_BEPFlow_Calculated.CheckedChanged, AddressOf OPT_BEPFlow_Calculated_CheckedChanged
        AddHandler Me.OPT_BEPFlow_UserSpecified.CheckedChanged, AddressOf OPT_BEPFlow_UserSpecified_CheckedChanged
        AddHandler Me.OPT_ControlType_DischargeHead.CheckedChanged, AddressOf OPT_ControlType_DischargeHead_CheckedChanged
        AddHandler Me.OPT_ControlType_DischargePressure.CheckedChanged, AddressOf OPT_ControlType_DischargePressure_CheckedChanged
        AddHandler Me.OPT_ControlType_MassFlow.CheckedChanged, AddressOf OPT_ControlType_MassFlow_CheckedChanged
        AddHandler Me.OPT_ControlType_SuctionHead.CheckedChanged, AddressOf OPT_ControlType_SuctionHead_CheckedChanged
        AddHandler Me.OPT_ControlType_SuctionPressure.CheckedChanged, AddressOf OPT_ControlType_SuctionPressure_CheckedChanged
        AddHandler Me.OPT_ControlType_VolumetricFlow.CheckedChanged, AddressOf OPT_ControlType_VolumetricFlow_CheckedChanged
        AddHandler Me.CMB_ControlSetpointUnits.SelectedIndexChanged, AddressOf CMB_ControlSetpointUnits_SelectedIndexChanged
        AddHandler Me.CMB_FlowPressureUnits.SelectedIndexChanged, AddressOf CMB_FlowPressureUnits_SelectedIndexChanged
        AddHandler Me.LST_Constraints.SelectedIndexChanged, AddressOf LST_Constraints_SelectedIndexChanged
        AddHandler Me.LST_PumpList.SelectedIndexChanged, AddressOf LST_PumpList_SelectedIndexChanged
        AddHandler Me.LST_Undefined.SelectedIndexChanged, AddressOf LST_Undefined_SelectedIndexChanged
        AddHandler Me.OPT_DownstreamJct.CheckedChanged, AddressOf OPT_DownstreamJct_CheckedChanged
        AddHandler Me.CMB_SelectUpstreamJct.SelectedIndexChanged, AddressOf CMB_SelectUpstreamJct_SelectedIndexChanged
        AddHandler Me.CMB_AccHead_PumpType.SelectedIndexChanged, AddressOf CMB_AccHead_PumpType_SelectedIndexChanged
        AddHandler Me.OPT_ImpellerRatio_ActualImpeller.CheckedChanged, AddressOf OPT_ImpellerRatio_ActualImpeller_CheckedChanged
        AddHandler Me.OPT_ImpellerRatio_RatioAsPercent.CheckedChanged, AddressOf OPT_ImpellerRatio_RatioAsPercent_CheckedChanged
        AddHandler Me.OPT_HeatAddedType_PercentOfIdeal.CheckedChanged, AddressOf OPT_HeatAddedType_PercentOfIdeal_CheckedChanged
        AddHandler Me.OPT_HeatAddedType_PercentOfInefficiency.CheckedChanged, AddressOf OPT_HeatAddedType_PercentOfInefficiency_CheckedChanged
        AddHandler Me.OPT_HeatAddedType_UserSpecified.CheckedChanged, AddressOf OPT_HeatAddedType_UserSpecified_CheckedChanged
        AddHandler Me.OPT_HeadCorrection_AssumeFlowAtBEP.CheckedChanged, AddressOf OPT_HeadCorrection_AssumeFlowAtBEP_CheckedChanged
        AddHandler Me.OPT_HeadCorrection_BaseCorrectionOnBEP.CheckedChanged, AddressOf OPT_HeadCorrection_BaseCorrectionOnBEP_CheckedChanged
        AddHandler Me.OPT_HeadCorrection_WarmanDerating.CheckedChanged, AddressOf OPT_HeadCorrection_WarmanDerating_CheckedChanged
        AddHandler Me.OPT_EffDerating_EffSameAsHead.CheckedChanged, AddressOf OPT_EffDerating_EffSameAsHead_CheckedChanged
        AddHandler Me.OPT_EffDerating_UserSpecified.CheckedChanged, AddressOf OPT_EffDerating_UserSpecified_CheckedChanged
        AddHandler Me.OPT_DeratingImpellerLink_LinkToPumpCurve.CheckedChanged, AddressOf OPT_DeratingImpellerLink_LinkToPumpCurve_CheckedChanged
        AddHandler Me.OPT_DeratingImpellerLink_Specify.CheckedChanged, AddressOf OPT_DeratingImpellerLink_Specify_CheckedChanged
        AddHandler Me.GRA_Curve.DoubleClick, AddressOf GRA_Curve_DoubleClick
        AddHandler Me.GRA_Efficiency.DoubleClick, AddressOf GRA_Efficiency_DoubleClick
        AddHandler Me.GRA_NPSHR.DoubleClick, AddressOf GRA_NPSHR_DoubleClick
        AddHandler Me.TAB_Specs.SelectedPageChanged, AddressOf TAB_Specs_SelectedIndexChanged
        AddHandler Me.OPT_StartTransient_Single.CheckedChanged, AddressOf OPT_StartTransient_Single_CheckedChanged
        AddHandler Me.OPT_StartTransient_Time.CheckedChanged, AddressOf OPT_StartTransient_Time_CheckedChanged
        AddHandler Me.GRD_EfficiencyData.KeyDownEdit, AddressOf GRD_EfficiencyData_KeyDownEdit
        AddHandler Me.CMB_EventOperator_FirstEvent.SelectedIndexChanged, AddressOf CMB_EventOperator_FirstEvent_SelectedIndexChanged
        AddHandler Me.CMB_EventOperator_SecondEvent.SelectedIndexChanged, AddressOf CMB_EventOperator_SecondEvent_SelectedIndexChanged
        AddHandler Me.TXT_AssignedFlowPressure.Leave, AddressOf TXT_AssignedFlowPressure_Leave
        AddHandler Me.OPT_DeltaPressureType_Head.CheckedChanged, AddressOf OPT_DeltaPressureType_Head_CheckedChanged
        AddHandler Me.OPT_DeltaPressureType_Pressure.CheckedChanged, AddressOf OPT_DeltaPressureType_Pressure_CheckedChanged
        AddHandler Me.OPT_IncludeCost_All.CheckedChanged, AddressOf OPT_IncludeCost_All_CheckedChanged
        AddHandler Me.OPT_IncludeCost_CostReportOnly.CheckedChanged, AddressOf OPT_IncludeCost_CostReportOnly_CheckedChanged
        AddHandler Me.OPT_IncludeCost_DoNotInclude.CheckedChanged, AddressOf OPT_IncludeCost_DoNotInclude_CheckedChanged
        AddHandler Me.OPT_InitialPressure_Head.CheckedChanged, AddressOf OPT_InitialPressure_Head_CheckedChanged
        AddHandler Me.OPT_InitialPressure_Pressure.CheckedChanged, AddressOf OPT_InitialPressure_Pressure_CheckedChanged
        AddHandler Me.OPT_MultiplePumps_OnePump.CheckedChanged, AddressOf OPT_MultiplePumps_OnePump_CheckedChanged
        AddHandler Me.OPT_MultiplePumps_Parallel.CheckedChanged, AddressOf OPT_MultiplePumps_Parallel_CheckedChanged
        AddHandler Me.OPT_MultiplePumps_Series.CheckedChanged, AddressOf OPT_MultiplePumps_Series_CheckedChanged
        AddHandler Me.OPT_Optimize_DoNotOptimize.CheckedChanged, AddressOf OPT_Optimize_DoNotOptimize_CheckedChanged
        AddHandler Me.OPT_Optimize_Optimize.CheckedChanged, AddressOf OPT_Optimize_Optimize_CheckedChanged
        AddHandler Me.OPT_Speed_Fixed.CheckedChanged, AddressOf OPT_Speed_Fixed_CheckedChanged
        AddHandler Me.OPT_Speed_Variable.CheckedChanged, AddressOf OPT_Speed_Variable_CheckedChanged
        AddHandler Me.OPT_StartTransient_DualCyclic.CheckedChanged, AddressOf OPT_StartTransient_DualCyclic_CheckedChanged
        AddHandler Me.OPT_StartTransient_DualSequential.CheckedChanged, AddressOf OPT_StartTransient_DualSequential_CheckedChanged
        AddHandler Me.GRD_EfficiencyData.PreviewKeyDown, AddressOf GRD_EfficiencyData_PreviewKeyDown
        AddHandler Me.GRD_TransientData_FirstTransient.KeyDownEdit, AddressOf GRD_TransientData_FirstTransient_KeyDownEdit
        AddHandler Me.GRD_TransientData_SecondTransient.KeyDownEdit, AddressOf GRD_TransientData_SecondTransient_KeyDownEdit
        AddHandler Me.GRD_Constants.MouseWheel, AddressOf GRD_Constants_MouseWheel
        AddHandler Me.GRD_EfficiencyData.MouseWheel, AddressOf GRD_EfficiencyData_MouseWheel
        AddHandler Me.GRD_TransientData_FirstTransient.MouseWheel, AddressOf GRD_TransientData_FirstTransient_MouseWheel
        AddHandler Me.GRD_TransientData_SecondTransient.MouseWheel, AddressOf GRD_TransientData_SecondTransient_MouseWheel
        AddHandler Me.BTN_SetJctCost.Click, AddressOf BTN_SetJctCost_Click
        AddHandler Me.CMB_TorqueUnits.SelectedIndexChanged, AddressOf CMB_TorqueUnits_SelectedIndexChanged
    End Sub

    'The sizing frame's options: none, discharge pressure, flow; each knows its number in the frame.
    Friend WithEvents OPT_Sizing_Off As IndexedOption
    Friend WithEvents OPT_Sizing_DischargePressure As IndexedOption
    Friend WithEvents OPT_Sizing_Flow As IndexedOption

    'An option button of a numbered set: Index is its number (its Tag), as GetOption gives it.
    Friend Class IndexedOption
        Inherits RadioButton
        Friend ReadOnly Property Index As Integer
            Get
                Return CInt(Tag)
            End Get
        End Property
    End Class

End Class

' Builds the pump dialog in code: creates each control with its name and text, hands it to Put or
' Place with a parent and coordinates on the form, tab pages or folder panels, then attaches the
' form's handlers; IndexedOption reads a radio button's number from its Tag.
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
        Me.OPT_SubmergedPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Head", .Text = "Submerged Pressure Type Head", .AutoSize = True, .Tag = 0}
        Me.OPT_SubmergedPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Pressure", .Text = "Submerged Pressure Type Pressure", .AutoSize = True, .Tag = 1}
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
        Me.OPT_SubmergedPressureType_Surface = New System.Windows.Forms.RadioButton With {.Name = "OPT_SubmergedPressureType_Surface", .Text = "Submerged Pressure Type Surface", .AutoSize = True, .Tag = 2}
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
        Me.OPT_DeltaPressureType_Head = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Head", .Text = "Delta Pressure Type Head", .AutoSize = True, .Tag = 0}
        Me.OPT_DeltaPressureType_Pressure = New System.Windows.Forms.RadioButton With {.Name = "OPT_DeltaPressureType_Pressure", .Text = "Delta Pressure Type Pressure", .AutoSize = True, .Tag = 1}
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
        Me.OPT_StagnationControl_Static = New System.Windows.Forms.RadioButton With {.Name = "OPT_StagnationControl_Static", .Text = "Stagnation Control Static", .AutoSize = True, .Tag = 1}
        Me.OPT_StagnationControl_Stagnation = New System.Windows.Forms.RadioButton With {.Name = "OPT_StagnationControl_Stagnation", .Text = "Stagnation Control Stagnation", .AutoSize = True, .Tag = 0}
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
        '
        'The layout: the number, name and library boxes, the pipes and elevation frames and OK, Cancel,
        'Jump and Help at the top; below them the specification tabs, each page's frames in its folder
        'panel, in the places the window's code moves them to and from.
        '
        JunctionHeader(Me, 760)
        Put(Me, Me.FRM_Pipes, 353, 2, 250, 48, Text:="")
        Put(Me.FRM_Pipes, Me.LBL_UpstreamPipe, 8, 13, Text:="Upstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Upstream, 112, 13, Text:="")
        Put(Me.FRM_Pipes, Me.LBL_DownstreamPipe, 8, 29, Text:="Downstream Pipe:")
        Put(Me.FRM_Pipes, Me.LBL_ConnectedPipe_Downstream, 112, 29, Text:="")
        Put(Me, Me.FRM_Elevation, 353, 52, 395, 70, "Ele&vation")
        Put(Me.FRM_Elevation, Me.LBL_ElevationIn, 8, 21, Text:="Inlet:")
        Put(Me.FRM_Elevation, Me.TXT_Elevation, 55, 18, 63)
        Put(Me.FRM_Elevation, Me.LBL_ElevationOut, 128, 21, Text:="Outlet:")
        Put(Me.FRM_Elevation, Me.TXT_ElevationOut, 178, 18, 63)
        Put(Me.FRM_Elevation, Me.CMB_ElevationUnits, 250, 18, 91)
        Put(Me.FRM_Elevation, Me.CHK_ElevationSame, 8, 44, Text:="Outlet Same as Inlet")
        Put(Me.FRM_Elevation, Me.LBL_NPSHElevation, 160, 47, Text:="NPSH Ref. Elevation:")
        Put(Me.FRM_Elevation, Me.TXT_NPSHRefElevation, 285, 44, 63)
        Place(Me.TAB_Specs, Me.TAB_PumpModel, Me.TAB_VariableSpeed, Me.TAB_Thermal, Me.TAB_DeRating, Me.TAB_Transient, Me.TAB_Optional, Me.TAB_Sizing,
            Me.TAB_Notes, Me.TAB_Status, Me.TAB_DesignAlerts)
        Put(Me, Me.TAB_Specs, 10, 126, 840, 570)
        For Each Page In {Tuple.Create(Of Control, Control, String)(Me.TAB_PumpModel, Me._FRM_TabFolder_0, "Pump Mode&l"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_VariableSpeed, Me._FRM_TabFolder_1, "&Variable Speed"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Thermal, Me._FRM_TabFolder_2, "T&hermal"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_DeRating, Me._FRM_TabFolder_3, "De-Rating"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Transient, Me._FRM_TabFolder_4, "T&ransient"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Optional, Me._FRM_TabFolder_5, "O&ptional"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Sizing, Me._FRM_TabFolder_6, "Cost"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Notes, Me._FRM_TabFolder_7, "No&tes"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_Status, Me._FRM_TabFolder_8, "S&tatus"),
                          Tuple.Create(Of Control, Control, String)(Me.TAB_DesignAlerts, Me._FRM_DesignAlerts, "&Design Alerts")}
            Page.Item1.Text = Page.Item3
            Put(Page.Item1, Page.Item2, 0, 0, 830, 542)
        Next
        Put(Me, Me.FLY_InfoPopup, 0, 0)
        Put(Me.FLY_InfoPopup, Me.FlyoutPanelControl4, 0, 0, 265, 34)
        Put(Me.FlyoutPanelControl4, Me.LBL_InfoPopup, 4, 4, 257, 28, "")
        CommonPages(Me, Me._FRM_DesignAlerts, Me._FRM_TabFolder_7, Me._FRM_TabFolder_8, 830, 542)
        '
        'Pump Model: the category pictures over their names, the hydraulic model, impeller, submerged
        'pump and check valve frames down the left (stacked as the code stacks them), the type frame
        'and the sizing frame of the other categories in the same place; at the right the pump curve
        'frame with its configuration and graphs, and the pump diagram below it.
        '
        Dim F0 As Control = Me._FRM_TabFolder_0
        Put(F0, Me.OPT_Category_Centrifugal, 12, 4, 70, 62, "")
        Put(F0, Me.OPT_Category_PD, 107, 4, 70, 62, "")
        Put(F0, Me.OPT_Category_PAT, 206, 4, 70, 62, "")
        Put(F0, Me.OPT_Category_Fan, 206, 4, 70, 62, "")
        Put(F0, Me.BTN_Category_PAT_Temp, 206, 4, 70, 62, "")
        Me.BTN_Category_PAT_Temp.Visible = False
        Put(F0, Me.LBL_Centrifugal, 2, 68, 90, 30)
        Put(F0, Me.LBL_PD, 97, 68, 90, 30)
        Put(F0, Me.LBL_PAT, 196, 68, 90, 30, "Pump as Turbine")
        Put(F0, Me.LBL_Fan, 196, 68, 90, 30, "Fan")
        For Each l In {Me.LBL_Centrifugal, Me.LBL_PD, Me.LBL_PAT, Me.LBL_Fan}
            l.TextAlign = ContentAlignment.TopCenter
        Next
        Put(F0, Me.FRM_HydroModel, 12, 109, 296, 75, "Hydraulic Model")
        Put(Me.FRM_HydroModel, Me.OPT_HydroModel_MC, 10, 16, Text:="Standard Pump Curve")
        Put(Me.FRM_HydroModel, Me.OPT_HydroModel_4Q, 162, 16, Text:="Four Quadrant")
        Put(Me.FRM_HydroModel, Me.BTN_Help_4Q, 272, 14, 20, 22, "?")
        Put(Me.FRM_HydroModel, Me.LBL_MCDisableInfo, 10, 36, 150, 14, "(Why is this Disabled?)")
        Put(Me.FRM_HydroModel, Me.LBL_4QDisableInfo, 160, 36, 130, 14, "(Why is this Disabled?)")
        Me.LBL_MCDisableInfo.Visible = False
        Me.LBL_4QDisableInfo.Visible = False
        Put(Me.FRM_HydroModel, Me.GroupBox1, 6, 50, 284, 22, "Four Quadrant Data")
        Put(Me.GroupBox1, Me.OPT_HydroModel_4Q_UserSelected, 10, 24, Text:="User Selected")
        Put(Me.GroupBox1, Me.OPT_HydroModel_4Q_Automatic, 10, 46, Text:="Automatic")
        Put(Me.GroupBox1, Me.BTN_HydroModel_4Q, 165, 24, 110, 23, "Four Quadrant...")
        Put(Me.GroupBox1, Me.LBL_4QDataSet, 10, 70, Text:="")
        Put(Me.GroupBox1, Me.CHK_PreventBackRotation, 10, 90, Text:="Prevent Reverse Rotation")
        Put(F0, Me.FRM_TurbineCurve, 12, 109, 296, 75, "Turbine Curve")
        Put(Me.FRM_TurbineCurve, Me.LBL_PAT_TurbineSpeed, 10, 24, Text:="Rated Turbine Speed:")
        Put(Me.FRM_TurbineCurve, Me.TXT_PAT_RatedTurbineSpeed, 150, 21, 60)
        Put(Me.FRM_TurbineCurve, Me.LBL_PAT_TurbineSpeedRPM, 215, 24, Text:="rpm")
        Put(F0, Me.FRM_Stagnation, 12, 109, 296, 45, "Pressure Basis")
        Put(Me.FRM_Stagnation, Me.OPT_Stagnation_Stagnation, 12, 18, Text:="Stagnation")
        Put(Me.FRM_Stagnation, Me.OPT_Stagnation_Static, 150, 18, Text:="Static")
        Put(F0, Me.FRM_Type, 12, 109, 296, 100, "Pump Type")
        For Each o In {Tuple.Create(Me.OPT_Type_PumpCurve, 10, 18, "Pump Curve"), Tuple.Create(Me.OPT_Type_VolumetricFlowFixed, 10, 38, "Fixed Volumetric Flow"),
                       Tuple.Create(Me.OPT_Type_MassFlowFixed, 10, 58, "Fixed Mass Flow"), Tuple.Create(Me.OPT_Type_HeadRiseFixed, 150, 38, "Fixed Head Rise"),
                       Tuple.Create(Me.OPT_Type_PressureRiseFixed, 150, 58, "Fixed Pressure Rise"),
                       Tuple.Create(Me.OPT_Type_FixedCompressionRatio, 10, 78, "Fixed Compression Ratio"), Tuple.Create(Me.OPT_Type_Sizing, 150, 18, "Sizing"),
                       Tuple.Create(Me.OPT_Type_CompressorMap, 150, 78, "Compressor Map")}
            Put(Me.FRM_Type, o.Item1, o.Item2, o.Item3, Text:=o.Item4)
        Next
        Put(F0, Me.FRM_ImpellerRatio, 12, 184, 296, 24)
        Me.FRM_ImpellerRatio.AFTText = "Trimmed Impeller"
        Put(Me.FRM_ImpellerRatio, Me.OPT_ImpellerRatio_RatioAsPercent, 12, 26, Text:="Ratio (Percent):")
        Put(Me.FRM_ImpellerRatio, Me.TXT_ImpellerRatio, 165, 26, 60)
        Put(Me.FRM_ImpellerRatio, Me.OPT_ImpellerRatio_ActualImpeller, 12, 49, Text:="Actual Diameter:")
        Put(Me.FRM_ImpellerRatio, Me.TXT_ImpellerTrim, 165, 49, 60)
        Put(Me.FRM_ImpellerRatio, Me.LBL_ImpellerTrimUnits, 230, 52, Text:="")
        Put(Me.FRM_ImpellerRatio, Me.LBL_ImpellerNotAvailable, 12, 26, Text:="")
        Put(F0, Me.FRM_SubmergedPump, 12, 208, 296, 120)
        Me.FRM_SubmergedPump.AFTText = "Submerged Pump"
        Put(Me.FRM_SubmergedPump, Me.OPT_SubmergedPressureType_Pressure, 12, 26, Text:="Pressure")
        Put(Me.FRM_SubmergedPump, Me.OPT_SubmergedPressureType_Head, 92, 26, Text:="Head")
        Put(Me.FRM_SubmergedPump, Me.OPT_SubmergedPressureType_Surface, 160, 26, Text:="Surface and Depth")
        Put(Me.FRM_SubmergedPump, Me.LBL_SubmergedPressure, 12, 52, Text:="&Suction Pressure:")
        Put(Me.FRM_SubmergedPump, Me.TXT_SubmergedPressure, 130, 49, 60)
        Put(Me.FRM_SubmergedPump, Me.CMB_SubmergedPressureUnits, 195, 49, 90)
        Put(Me.FRM_SubmergedPump, Me.LBL_SubmergedDepth, 12, 77, Text:="Depth:")
        Put(Me.FRM_SubmergedPump, Me.TXT_SubmergedDepth, 130, 74, 60)
        Put(Me.FRM_SubmergedPump, Me.CMB_SubmergedDepthUnits, 195, 74, 90)
        Put(Me.FRM_SubmergedPump, Me.LBL_SubmergedTemperature, 12, 102, Text:="Temperature:")
        Put(Me.FRM_SubmergedPump, Me.TXT_SubmergedTemperature, 130, 99, 60)
        Put(Me.FRM_SubmergedPump, Me.CMB_SubmergedTemperatureUnits, 195, 99, 90)
        Put(Me.FRM_SubmergedPump, Me.LBL_SubmergedNotAvailable, 12, 26, Text:="Not available with the interstage bleed option")
        Me.LBL_SubmergedNotAvailable.Visible = False
        Put(F0, Me.FRM_CloseVelocity, 12, 232, 296, 114)
        Put(Me.FRM_CloseVelocity, Me.LBL_CloseVelocity, 12, 29, Text:="Close Velocity:")
        Put(Me.FRM_CloseVelocity, Me.TXT_CloseVelocity, 150, 26, 35)
        Put(Me.FRM_CloseVelocity, Me.CMB_CloseVelocityUnits, 193, 26, 90)
        Put(Me.FRM_CloseVelocity, Me.OPT_DeltaPressureType_Pressure, 12, 50, Text:="Pressure")
        Put(Me.FRM_CloseVelocity, Me.OPT_DeltaPressureType_Head, 100, 50, Text:="Head")
        Put(Me.FRM_CloseVelocity, Me.LBL_DeltaPressure, 12, 70, Text:="Delta Pressure to Re-Open")
        Put(Me.FRM_CloseVelocity, Me.TXT_DeltaPressure, 150, 88, 35)
        Put(Me.FRM_CloseVelocity, Me.CMB_DeltaPressureUnits, 193, 88, 90)
        Put(Me.FRM_CloseVelocity, Me.LBL_CheckValveNotAvaiable, 12, 26, Text:="")
        Me.LBL_CheckValveNotAvaiable.Visible = False
        Put(F0, Me.FRM_InterstageBleedFlow, 12, 346, 296, 164)
        Me.FRM_InterstageBleedFlow.AFTText = "Interstage Bleed Flow"
        Put(Me.FRM_InterstageBleedFlow, Me.BTN_Help_TakeoffFlow, 266, 0, 22, 22, "?")
        Put(Me.FRM_InterstageBleedFlow, Me.OPT_UpstreamJct, 10, 22, 64, 62, "")
        Put(Me.FRM_InterstageBleedFlow, Me.OPT_DownstreamJct, 10, 90, 64, 62, "")
        Put(Me.FRM_InterstageBleedFlow, Me.PIC_MultiStagePump, 80, 22, 90, 68)
        Put(Me.FRM_InterstageBleedFlow, Me.LBL_InterstagePumpCurve, 80, 92, 206, 28, "")
        Put(Me.FRM_InterstageBleedFlow, Me.CMB_SelectUpstreamJct, 176, 24, 110)
        Put(Me.FRM_InterstageBleedFlow, Me.BTN_JumpToSuction, 176, 48, 110, 23, "Jump to Suction")
        Put(Me.FRM_InterstageBleedFlow, Me.CMB_SelectDownstreamJct, 80, 124, 110)
        Put(Me.FRM_InterstageBleedFlow, Me.BTN_JumpToDischarge, 194, 123, 92, 23, "Jump to Discharge")
        Put(F0, Me.FRM_PipingGroup, 12, 510, 296, 30, "Piping Group")
        Put(Me.FRM_PipingGroup, Me.CMB_PipingGroup, 150, 6, 136)
        Put(F0, Me.FRM_PumpSizing, 321, 0, 355, 228, "Pump Sizing")
        Put(Me.FRM_PumpSizing, Me.FRM_FixedCondition, 10, 20, 280, 63, "Flow Type")
        Put(Me.FRM_FixedCondition, Me.OPT_FixedCond_Fixed, 10, 20, Text:="Fixed")
        Put(Me.FRM_FixedCondition, Me.OPT_FixedCond_Periodic_Simple, 68, 20, Text:="Periodic")
        Put(Me.FRM_FixedCondition, Me.OPT_FixedCond_Periodic_Detailed, 140, 20, Text:="Detailed Periodic")
        Put(Me.FRM_FixedCondition, Me.CMB_FixedCond_NomFlowSlurry, 10, 41, 121)
        Me.CMB_FixedCond_NomFlowSlurry.Visible = False
        Put(Me.FRM_PumpSizing, Me.FRM_AssignedFlowPressure, 10, 93, 335, 99, "Flow Rate")
        Put(Me.FRM_AssignedFlowPressure, Me.LBL_NominalEfficiency, 10, 22, Text:="Nominal Efficiency:")
        Put(Me.FRM_AssignedFlowPressure, Me.TXT_NominalEfficiency, 125, 19, 60)
        Put(Me.FRM_AssignedFlowPressure, Me.CMB_NominalEfficiencyUnits, 190, 19, 85)
        Put(Me.FRM_AssignedFlowPressure, Me.LBL_NominalEfficiencyOption, 290, 22, Text:="(Optional)")
        Put(Me.FRM_AssignedFlowPressure, Me.LBL_NominalNPSH, 10, 46, Text:="Nominal NPSH:")
        Put(Me.FRM_AssignedFlowPressure, Me.TXT_NominalNPSH, 130, 43, 60)
        Put(Me.FRM_AssignedFlowPressure, Me.CMB_NominalNPSHUnits, 195, 43, 90)
        Put(Me.FRM_AssignedFlowPressure, Me.LBL_NominalNPSHOption, 290, 46, Text:="(Optional)")
        Put(Me.FRM_AssignedFlowPressure, Me.LBL_AssignedFlowPressure, 10, 22, Text:="Steady Flow Rate:")
        Put(Me.FRM_AssignedFlowPressure, Me.TXT_AssignedFlowPressure, 125, 19, 60)
        Put(Me.FRM_AssignedFlowPressure, Me.CMB_FlowPressureUnits, 190, 19, 85)
        Put(Me.FRM_AssignedFlowPressure, Me.CMB_FlowTypeSlurry, 290, 19, 90)
        Put(Me.FRM_AssignedFlowPressure, Me.PNL_FixedCond_PeriodicControls, 7, 41, 265, 125)
        Put(Me.PNL_FixedCond_PeriodicControls, Me.LBL_FixedCond_NumHeads, 3, 4, Text:="Number of Heads:")
        Put(Me.PNL_FixedCond_PeriodicControls, Me.CMB_NumHeads, 107, 1, 60)
        Put(Me.PNL_FixedCond_PeriodicControls, Me.LBL_FixedCond_PeriodicRPM, 3, 29, Text:="Operating Speed:")
        Put(Me.PNL_FixedCond_PeriodicControls, Me.TXT_FixedCond_PeriodicRPM, 107, 26, 65)
        Put(Me.PNL_FixedCond_PeriodicControls, Me.LBL_FixedCond_PeriodicRPMUnits, 177, 29, Text:="rpm")
        For Each r In {Tuple.Create(Of Control, Control, Control, String, Integer)(Me.LBL_Bore, Me.TXT_Bore, Me.CMB_BoreUnits, "Bore:", 50),
                       Tuple.Create(Of Control, Control, Control, String, Integer)(Me.LBL_Stroke, Me.TXT_Stroke, Me.CMB_StrokeUnits, "Stroke:", 74),
                       Tuple.Create(Of Control, Control, Control, String, Integer)(Me.LBL_RodLength, Me.TXT_RodLength, Me.CMB_RodLengthUnits, "Rod Length:", 99)}
            Put(Me.PNL_FixedCond_PeriodicControls, r.Item1, 3, r.Item5 + 3, Text:=r.Item4)
            Put(Me.PNL_FixedCond_PeriodicControls, r.Item2, 107, r.Item5, 65)
            Put(Me.PNL_FixedCond_PeriodicControls, r.Item3, 177, r.Item5, 85)
        Next
        Put(Me.FRM_PumpSizing, Me.FRM_PDAccHead, 10, 202, 335, 100)
        Me.FRM_PDAccHead.AFTText = "Acceleration Head"
        Put(Me.FRM_PDAccHead, Me.BTN_PDAccHead_Help, 306, 0, 22, 22, "?")
        Put(Me.FRM_PDAccHead, Me.CMB_AccHead_PumpType, 10, 22, 150)
        Put(Me.FRM_PDAccHead, Me.CMB_AccHead_FluidType, 170, 22, 150)
        Put(Me.FRM_PDAccHead, Me.LBL_AccHead_C, 10, 50, Text:="C:")
        Put(Me.FRM_PDAccHead, Me.TXT_AccHead_C, 30, 47, 50)
        Put(Me.FRM_PDAccHead, Me.LBL_AccHead_K, 95, 50, Text:="K:")
        Put(Me.FRM_PDAccHead, Me.TXT_AccHead_K, 115, 47, 50)
        Put(Me.FRM_PDAccHead, Me.LBL_AccHead_PDSpeed, 10, 75, Text:="Pump Speed:")
        Put(Me.FRM_PDAccHead, Me.TXT_AccHead_SpeedRPM, 95, 72, 60)
        Put(Me.FRM_PDAccHead, Me.LBL_PDSpeedUnits, 160, 75, Text:="rpm")
        Put(F0, Me.PNL_PDCompressor, 321, 0, 500, 340)
        Put(Me.PNL_PDCompressor, Me.FRM_PDCompressorType, 0, 0, 500, 340, "Compressor")
        Me.PNL_PDCompressor.Visible = False
        Dim Recip As Control = Me.FRM_PDCompressorType
        Put(Recip, OptionGroup(Me.OPT_FixedFlowRate, Me.OPT_ReciprocatingCompressor), 10, 16)
        Put(Recip, Me.BTN_Help_RecipCompressorConfig, 470, 16, 22, 22, "?")
        Put(Recip, OptionGroup(Me.OPT_RecipSingleActing, Me.OPT_RecipDoubleActing), 10, 44)
        Put(Recip, Me.LBL_RecipCylinderArrangement, 10, 78, Text:="Cylinder Arrangement:")
        Put(Recip, Me.CMB_RecipCylinderArrangement, 170, 75, 120)
        Put(Recip, Me.BTN_CrankAngles, 300, 74, 120, 23, "Crank Angles...")
        Put(Recip, Me.LBL_CylinderClearance, 10, 103, Text:="Cylinder Clearance:")
        Put(Recip, Me.TXT_CylinderClearance, 170, 100, 60)
        Put(Recip, Me.CMB_CylinderClearanceUnits, 235, 100, 90)
        Put(Recip, Me.LBL_CrankEndClearance, 10, 128, Text:="Crank End Clearance:")
        Put(Recip, Me.TXT_CrankEndClearance, 170, 125, 60)
        Put(Recip, Me.CMB_CrankEndClearanceUnits, 235, 125, 90)
        Put(Recip, Me.LBL_RecipRodDiameter, 10, 153, Text:="Rod Diameter:")
        Put(Recip, Me.TXT_RecipRodDiameter, 170, 150, 60)
        Put(Recip, Me.CMB_RecipRodDiameterUnits, 235, 150, 90)
        Put(Recip, Me.IMG_RecipCylinder, 340, 100, 150, 75)
        Put(Recip, Me.FRM_SuctionValveTiming, 10, 180, 235, 70, "Suction Valve Timing")
        Put(Recip, Me.FRM_DischargeValveTiming, 255, 180, 235, 70, "Discharge Valve Timing")
        For Each v In {Tuple.Create(Of Control, Control, Control, Control, Control, Control, Control)(Me.FRM_SuctionValveTiming,
                           Me.LBL_SuctionValveOpeningAngle, Me.TXT_SuctionValveOpeningAngle, Me.LBL_SuctionValveOpeningAngleUnits,
                           Me.LBL_SuctionValveClosingAngle, Me.TXT_SuctionValveClosingAngle, Me.LBL_SuctionValveClosingAngleUnits),
                       Tuple.Create(Of Control, Control, Control, Control, Control, Control, Control)(Me.FRM_DischargeValveTiming,
                           Me.LBL_DischargeValveOpeningAngle, Me.TXT_DischargeValveOpeningAngle, Me.LBL_DischargeValveOpeningAngleUnits,
                           Me.LBL_DischargeValveClosingAngle, Me.TXT_DischargeValveClosingAngle, Me.LBL_DischargeValveClosingAngleUnits)}
            Put(v.Item1, v.Item2, 10, 21, Text:="Opening Angle:")
            Put(v.Item1, v.Item3, 120, 18, 50)
            Put(v.Item1, v.Item4, 175, 21, Text:="deg")
            Put(v.Item1, v.Item5, 10, 45, Text:="Closing Angle:")
            Put(v.Item1, v.Item6, 120, 42, 50)
            Put(v.Item1, v.Item7, 175, 45, Text:="deg")
        Next
        Put(Me.FRM_SuctionValveTiming, Me.BTN_Help_RecipSuctionTiming, 208, 0, 22, 22, "?")
        Put(Me.FRM_DischargeValveTiming, Me.BTN_Help_RecipDischargeTiming, 208, 0, 22, 22, "?")
        Put(Recip, Me.FRM_RecipInitialConditions, 10, 255, 480, 75, "Initial Conditions")
        Put(Me.FRM_RecipInitialConditions, Me.LBL_RecipPressureCrankAngleOffset, 10, 21, Text:="Initial Crank Angle:")
        Put(Me.FRM_RecipInitialConditions, Me.TXT_RecipPressureInitialCrankAngle, 160, 18, 50)
        Put(Me.FRM_RecipInitialConditions, Me.LBL_RecipPressureCrankAngleOffsetDegrees, 215, 21, Text:="deg")
        Put(Me.FRM_RecipInitialConditions, Me.LBL_RecipPressureRatio, 10, 46, Text:="Pressure Ratio:")
        Put(Me.FRM_RecipInitialConditions, Me.TXT_RecipPressureRatio, 160, 43, 50)
        Put(Me.FRM_RecipInitialConditions, Me.BTN_Help_RecipInitialConditions, 452, 0, 22, 22, "?")
        Put(F0, Me.FRM_PeriodicGraph, 321, 0, 500, 340, "Periodic Flow")
        Put(Me.FRM_PeriodicGraph, Me.GRA_Periodic, 8, 18, 484, 314)
        'The speed and impeller rows and the graph tabs stand where ShowConfigCombos puts them, so the
        'rated speed that ArrangeForm puts under the configuration button clears them while it does not run.
        Put(F0, Me.FRM_PumpCurve, 321, 0, 500, 343, "Standard Pump Curve")
        Put(Me.FRM_PumpCurve, Me.BTN_PumpConfig, 10, 18, 130, 25, "Pump Configuration...")
        Put(Me.FRM_PumpCurve, Me.LBL_Inert_PumpSpeed, 160, 23, Text:="Rated Pump Speed:")
        Put(Me.FRM_PumpCurve, Me.TXT_Inert_PumpSpeed, 280, 21, 60)
        Put(Me.FRM_PumpCurve, Me.LBL_Inert_RPM, 345, 23, Text:="RPM")
        Put(Me.FRM_PumpCurve, Me.LBL_RPM, 160, 46, Text:="Speed:")
        Put(Me.FRM_PumpCurve, Me.LBL_ImpellerDia, 160, 72, 60, Text:="Impeller:")
        Put(Me.FRM_PumpCurve, Me.CMB_PumpConfig_RPM, 220, 44, 120)
        Put(Me.FRM_PumpCurve, Me.CMB_PumpConfig_Impeller, 220, 70, 120)
        Put(Me.FRM_PumpCurve, Me.LBL_ConfigNameHeader, 343, 47, Text:="Configuration:")
        Put(Me.FRM_PumpCurve, Me.LBL_ConfigName, 345, 70, 143, 21, "")
        Me.LBL_ConfigName.BorderStyle = BorderStyle.Fixed3D
        Me.LBL_ConfigName.TextAlign = ContentAlignment.MiddleLeft
        Put(Me.FRM_PumpCurve, Me.BTN_Help_PumpBehavior, 461, 18, 22, 22, "?")
        Put(Me.FRM_PumpCurve, Me.TAB_Curve, 6, 96, 488, 240)
        Place(Me.TAB_Curve, Me.TAB_Curve_PumpGraph, Me.TAB_Curve_NPSHRGraph, Me.TAB_Curve_EfficiencyGraph, Me.TAB_Curve_ParametersAndConstants)
        Put(Me.FRM_PumpCurve, Me.TAB_Curve, 6, 96, 488, 240)
        For Each GraphPage In {Tuple.Create(Of Control, Control, Control, Control, Control, Control, String)(Me.TAB_Curve_PumpGraph, Me.pnl_Tab_Curve_PumpGraph,
                           Me.GRA_Curve, Me.LBL_MaxAxis_Pump, Me.TXT_MaxAxisValue_Pump, Me.BTN_UpdateGraph_Pump, "Pump"),
                       Tuple.Create(Of Control, Control, Control, Control, Control, Control, String)(Me.TAB_Curve_NPSHRGraph, Me.pnl_TAB_Curve_NPSHRGraph,
                           Me.GRA_NPSHR, Me.LBL_MaxAxis_NPSHR, Me.TXT_MaxAxisValue_NPSHR, Me.BTN_UpdateGraph_NPSHR, "NPSHR"),
                       Tuple.Create(Of Control, Control, Control, Control, Control, Control, String)(Me.TAB_Curve_EfficiencyGraph, Me.pnl_TAB_Curve_EfficiencyGraph,
                           Me.GRA_Efficiency, Me.LBL_MaxAxis_Efficiency, Me.TXT_MaxAxisValue_Efficiency, Me.BTN_UpdateGraph_Efficiency, "Efficiency")}
            GraphPage.Item1.Text = GraphPage.Item7
            Put(GraphPage.Item1, GraphPage.Item2, 0, 186, 480, 30)
            Put(GraphPage.Item1, GraphPage.Item3, 0, 0, 480, 186)
            Put(GraphPage.Item2, GraphPage.Item4, 4, 7, Text:="Maximum Flow Axis:")
            Put(GraphPage.Item2, GraphPage.Item5, 130, 4, 60)
            Put(GraphPage.Item2, GraphPage.Item6, 195, 3, 100, 23, "Update Graph")
        Next
        Me.TAB_Curve_ParametersAndConstants.Text = "Parameters"
        Put(Me.TAB_Curve_ParametersAndConstants, Me.pnl_TAB_Curve_ParametersAndConstants, 0, 0, 480, 216)
        Put(Me.pnl_TAB_Curve_ParametersAndConstants, Me.IMG_Equation, 6, 6, 300, 40)
        Put(Me.pnl_TAB_Curve_ParametersAndConstants, Me.GRD_Constants, 6, 50, 300, 160)
        Put(Me.pnl_TAB_Curve_ParametersAndConstants, Me.LBL_AffinityExponent, 315, 54, Text:="")
        Put(Me.pnl_TAB_Curve_ParametersAndConstants, Me.LBL_EndofCurve, 315, 94, Text:="")
        Put(Me.pnl_Tab_Curve_PumpGraph, Me.PNL_4QOP, 300, 0, 175, 30)
        Put(Me.PNL_4QOP, Me.LBL_4QOP_Sample, 2, 7, Text:="Operating Point:")
        Put(Me.PNL_4QOP, Me.TXT_4QOP_OP, 110, 4, 47)
        Me.PNL_4QOP.Visible = False
        Put(Me.GRA_Curve, Me.TRK_4QOP, 0, 150, 480, 30)
        Me.TRK_4QOP.Visible = False
        Put(F0, Me.PNL_PumpDiagram, 319, 345, 505, 195)
        Put(Me.PNL_PumpDiagram, Me.FRM_PumpDiagram, 0, 3, 500, 192, "Pump Diagram")
        Put(Me.FRM_PumpDiagram, Me.IMG_Diagram, 8, 16, 306, 123)
        Put(Me.FRM_PumpDiagram, Me.IMG_DiagramReference, 8, 140, 306, 16)
        Put(Me.FRM_PumpDiagram, Me.BTN_StartStopAnim, 8, 162, 26, 26, "")
        Put(Me.FRM_PumpDiagram, Me.FRM_DiagGraph, 320, 16, 170, 111, "Hydraulic Characteristics:")
        Put(Me.FRM_DiagGraph, Me.IMG_4Q, 10, 18, 150, 86)
        Put(F0, Me.FRM_AddEfficiencyData, 321, 0, 500, 260, "Motor and VFD Efficiency")
        Put(Me.FRM_AddEfficiencyData, Me.GRD_EfficiencyData, 10, 20, 360, 180)
        Put(Me.FRM_AddEfficiencyData, Me.BTN_EditLossGrid, 10, 206, 103, 23, "Edit Table")
        Put(Me.FRM_AddEfficiencyData, Me.LBL_EffPowerUnits, 380, 23, Text:="Power Units:")
        Put(Me.FRM_AddEfficiencyData, Me.CMB_EffPowerUnits, 380, 40, 100)
        Put(Me.FRM_AddEfficiencyData, Me.LBL_OptionalColor, 380, 75, 20, 14, "")
        '
        'Variable Speed: fixed or variable speed, the controlled parameter and its setpoint, when the
        'control applies and the pressure basis.
        '
        Dim F1 As Control = Me._FRM_TabFolder_1
        Put(F1, Me.FRM_Speed, 14, 10, 300, 100, "Pump Speed")
        Put(Me.FRM_Speed, Me.OPT_Speed_Fixed, 12, 20, Text:="&Fixed Speed")
        Put(Me.FRM_Speed, Me.OPT_Speed_Variable, 12, 70, Text:="&Controlled (Variable Speed)")
        Put(Me.FRM_Speed, Me.LBL_Speed, 32, 45, Text:="Percent of Rated Speed:")
        Put(Me.FRM_Speed, Me.LBL_FixedSpeedDisableInfo, 120, 22, Text:="(Why is this Disabled?)")
        Me.LBL_FixedSpeedDisableInfo.Visible = False
        Me.TXT_Speed.Width = 60
        Put(Me.FRM_Speed, OptionGroup(Me.TXT_Speed), 180, 38)
        Put(F1, Me.FRM_Control, 14, 118, 300, 230, "Control Parameter")
        For Each c In {Tuple.Create(Me.OPT_ControlType_SuctionHead, 108, "Suction Head"), Tuple.Create(Me.OPT_ControlType_SuctionPressure, 130, "Suction Pressure"),
                       Tuple.Create(Me.OPT_ControlType_DischargePressure, 86, "Discharge Pressure"),
                       Tuple.Create(Me.OPT_ControlType_DischargeHead, 64, "Discharge Head"), Tuple.Create(Me.OPT_ControlType_MassFlow, 42, "Mass Flow Rate"),
                       Tuple.Create(Me.OPT_ControlType_VolumetricFlow, 20, "Volumetric Flow Rate")}
            Put(Me.FRM_Control, c.Item1, 12, c.Item2, Text:=c.Item3)
        Next
        Put(Me.FRM_Control, Me.LBL_ControlledSetting, 12, 156, Text:="Controlled Setpoint:")
        Put(Me.FRM_Control, Me.TXT_ControlSetpoint, 130, 153, 60)
        Put(Me.FRM_Control, Me.CMB_ControlSetpointUnits, 195, 153, 95)
        Put(Me.FRM_Control, Me.LBL_ControlFlowTypeSlurry, 12, 182, Text:="Slurry Flow Type:")
        Put(Me.FRM_Control, Me.CMB_ControlFlowTypeSlurry, 130, 179, 160)
        Put(F1, Me.LBL_MinSpeed, 28, 360, Text:="Minimum Speed (Percent):")
        Put(F1, Me.TXT_MinSpeed, 194, 357, 60)
        Put(F1, Me.FRM_ControlExceed, 330, 10, 270, 90, "Control Applies")
        Put(Me.FRM_ControlExceed, Me.OPT_ControlExceed_Always, 12, 20, Text:="Always")
        Put(Me.FRM_ControlExceed, Me.OPT_ControlExceed_ExceedsSetting, 12, 42, Text:="Only When Flow Exceeds Setpoint")
        Put(Me.FRM_ControlExceed, Me.OPT_ControlExceed_BelowSetting, 12, 64, Text:="Only When Flow Is Below Setpoint")
        Put(F1, Me.FRM_StagnationControl, 330, 110, 270, 68, "Control Pressure Basis")
        Put(Me.FRM_StagnationControl, Me.OPT_StagnationControl_Static, 12, 20, Text:="Static")
        Put(Me.FRM_StagnationControl, Me.OPT_StagnationControl_Stagnation, 12, 42, Text:="Stagnation")
        '
        'Thermal: the heat the pump adds and, for compressors, the compression thermodynamics.
        '
        Dim F2 As Control = Me._FRM_TabFolder_2
        Put(F2, Me.FRM_Thermal, 14, 10, 340, 115, "Heat Added to Fluid")
        Put(Me.FRM_Thermal, Me.OPT_HeatAddedType_PercentOfInefficiency, 12, 20, Text:="Percent of Pump Inefficiency")
        Put(Me.FRM_Thermal, Me.OPT_HeatAddedType_PercentOfIdeal, 12, 42, Text:="Percent of Ideal Power")
        Put(Me.FRM_Thermal, Me.OPT_HeatAddedType_UserSpecified, 12, 64, Text:="User Specified")
        Put(Me.FRM_Thermal, Me.TXT_ThermalPercentage, 12, 88, 60)
        Put(Me.FRM_Thermal, Me.CMB_ThermalPercentageUnits, 77, 88, 95)
        Put(F2, Me.FRM_CompressionThermodynamics, 14, 135, 340, 150, "Compression Thermodynamics")
        Put(Me.FRM_CompressionThermodynamics, Me.OPT_Thermal_Polytropic, 12, 20, Text:="Polytropic")
        Put(Me.FRM_CompressionThermodynamics, Me.OPT_Thermal_Adiabatic, 12, 42, Text:="Adiabatic")
        Put(Me.FRM_CompressionThermodynamics, Me.OPT_Thermal_FromEfficiencyData, 12, 64, Text:="From Efficiency Data")
        Put(Me.FRM_CompressionThermodynamics, Me.LBL_PolytropicConstant, 150, 23, Text:="Polytropic Constant:")
        Put(Me.FRM_CompressionThermodynamics, Me.TXT_PolytropicConstant, 270, 20, 55)
        Put(Me.FRM_CompressionThermodynamics, Me.LBL_ThermalComment, 12, 92, 316, 50, "")
        '
        'De-Rating (settling slurry): the method, its data and the efficiency de-rating.
        '
        Dim F3 As Control = Me._FRM_TabFolder_3
        Put(F3, Me.FRM_DeratingMethod, 14, 10, 340, 50, "De-Rating Method")
        Put(Me.FRM_DeratingMethod, Me.CMB_DeratingMethod, 12, 18, 316)
        Put(F3, Me.BTN_Help_4CMEfficiencyDerating, 360, 28, 22, 22, "?")
        Put(F3, Me.FRM_DeratingData, 14, 68, 340, 120, "De-Rating Data")
        Put(Me.FRM_DeratingData, Me.OPT_DeratingImpellerLink_LinkToPumpCurve, 12, 20, Text:="Impeller Size from Pump Curve")
        Put(Me.FRM_DeratingData, Me.OPT_DeratingImpellerLink_Specify, 12, 42, Text:="Specify Impeller Size")
        Put(Me.FRM_DeratingData, Me.LBL_DerateImpellerSize, 12, 70, Text:="Impeller Size:")
        Put(Me.FRM_DeratingData, Me.TXT_DerateImpellerSize, 130, 67, 60)
        Put(Me.FRM_DeratingData, Me.CMB_DerateImpellerSizeUnits, 195, 67, 95)
        Put(Me.FRM_DeratingData, Me.LBL_DeratePercentFines, 12, 95, Text:="Percent Fines:")
        Put(Me.FRM_DeratingData, Me.TXT_DeratePercentFines, 130, 92, 60)
        Put(Me.FRM_DeratingData, Me.LBL_DeratePercentFinesUnits, 195, 95, Text:="%")
        Put(F3, Me.FRM_UserDeratingFactors, 14, 196, 340, 100, "User De-Rating Factors")
        For Each d In {Tuple.Create(Of Control, Control, Integer, String)(Me.LBL_UserHeadDerating, Me.TXT_UserHeadDerating, 20, "Head:"),
                       Tuple.Create(Of Control, Control, Integer, String)(Me.LBL_UserFlowDerating, Me.TXT_UserFlowDerating, 45, "Flow:"),
                       Tuple.Create(Of Control, Control, Integer, String)(Me.LBL_UserEffDerating, Me.TXT_UserEffDerating, 70, "Efficiency:")}
            Put(Me.FRM_UserDeratingFactors, d.Item1, 12, d.Item3 + 3, Text:=d.Item4)
            Put(Me.FRM_UserDeratingFactors, d.Item2, 130, d.Item3, 60)
        Next
        Put(F3, Me.FRM_EffDerating, 370, 68, 300, 95, "Efficiency De-Rating")
        Put(Me.FRM_EffDerating, Me.OPT_EffDerating_EffSameAsHead, 12, 20, Text:="Same as Head De-Rating")
        Put(Me.FRM_EffDerating, Me.OPT_EffDerating_UserSpecified, 12, 42, Text:="User Specified:")
        Put(Me.FRM_EffDerating, Me.TXT_EffDerating, 150, 42, 60)
        '
        'Transient: the kinds of transient over their names, the special condition and the initiation
        'of the transient with its events at the left; the inertia and the transient data at the right.
        '
        Dim F4 As Control = Me._FRM_TabFolder_4
        Put(F4, Me.LBL_trans_woutInertSep, 18, 15, 180, 1, "")
        Put(F4, Me.LBL_trans_wInertSep, 205, 15, 190, 1, "")
        Me.LBL_trans_woutInertSep.BackColor = Color.Black
        Me.LBL_trans_wInertSep.BackColor = Color.Black
        Put(F4, Me.LBL_trans_WithoutInert, 55, 8, Text:="Without Inertia")
        Put(F4, Me.LBL_trans_WithInert, 250, 8, Text:="With Inertia")
        'The captions stand over their lines (the code colours the one of the kind chosen).
        Me.LBL_trans_WithoutInert.BringToFront() : Me.LBL_trans_WithInert.BringToFront()
        Put(F4, Me.OPT_Trans_None, 17, 26, 70, 60, "")
        Put(F4, Me.OPT_Trans_vTime, 108, 26, 70, 60, "")
        Put(F4, Me.OPT_Trans_Startup, 204, 26, 70, 60, "")
        Put(F4, Me.OPT_Trans_Trip, 299, 26, 70, 60, "")
        Put(F4, Me.LBL_trans_None, 31, 89, Text:="None")
        Put(F4, Me.LBL_trans_vTime, 97, 89, Text:="Speed vs. Time")
        Put(F4, Me.LBL_trans_Startup, 213, 89, Text:="Startup")
        Put(F4, Me.LBL_trans_Trip, 317, 89, Text:="Trip")
        Put(F4, Me.LBL_wInertDisableInfo, 215, 103, Text:="(Why is this Disabled?)")
        Me.LBL_wInertDisableInfo.Visible = False
        Put(F4, Me.LBL_TransientModel, 14, 125, Text:="Transient Model:")
        Put(F4, Me.CMB_TransientModel, 120, 122, 200)
        Put(F4, Me.FRM_ApplyTransient, 13, 52, 330, 63, "Transient Special Condition")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_None, 11, 17, Text:="&None")
        Put(Me.FRM_ApplyTransient, Me.OPT_ApplyTransient_Ignore, 11, 36, Text:="I&gnore Transient Data")
        Put(F4, Me.FRM_Event, 13, 170, 390, 370, "Initiation of Transient")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Time, 22, 18, Text:="T&ime")
        Put(Me.FRM_Event, Me.OPT_StartTransient_Single, 22, 38, Text:="&Single Event")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualCyclic, 140, 18, Text:="Dual Event C&yclic")
        Put(Me.FRM_Event, Me.OPT_StartTransient_DualSequential, 140, 38, Text:="Dual Event Se&quential")
        Place(Me.TAB_Event, Me.TAB_Event_FirstEvent, Me.TAB_Event_SecondEvent, Me.TAB_Event_InertialData)
        Put(Me.FRM_Event, Me.TAB_Event, 16, 62, 360, 300)
        Me.TAB_Event_FirstEvent.Text = "First Event"
        Me.TAB_Event_SecondEvent.Text = "S&econd Event"
        Me.TAB_Event_InertialData.Text = "Inertial Data"
        Put(Me.TAB_Event_FirstEvent, Me.FRM_EventTab_FirstEvent, 0, 0)
        Put(Me.TAB_Event_SecondEvent, Me.FRM_EventTab_SecondEvent, 0, 0)
        EventFields(Me, "FirstEvent")
        EventFields(Me, "SecondEvent")
        Put(Me.TAB_Event_InertialData, Me.FRM_EventTab_InertialData, 0, 0)
        Me.FRM_EventTab_InertialData.Dock = DockStyle.Fill
        Dim InertialData As Control = Me.FRM_EventTab_InertialData
        Put(InertialData, Me.LBL_FourQuadDataSource, 9, 13, Text:="Four Quadrant Data:")
        Put(InertialData, Me.CMB_FourQuadDataSource, 130, 10, 200)
        Put(InertialData, Me.LBL_RatedSpeed, 9, 38, Text:="Rated Speed:")
        Put(InertialData, Me.TXT_RatedSpeed, 130, 35, 60)
        Put(InertialData, Me.LBL_RatedSpeedUnits, 195, 38, Text:="rpm")
        Put(InertialData, Me.LBL_Inertia, 9, 63, Text:="Inertia:")
        Put(InertialData, Me.TXT_Inertia, 130, 60, 60)
        Put(InertialData, Me.CMB_InertiaUnits, 195, 60, 100)
        Put(InertialData, Me.LBL_NumAngleIncr, 9, 88, Text:="Angle Increments:")
        Put(InertialData, Me.TXT_NumAngleIncr, 130, 85, 60)
        Put(InertialData, Me.FRM_RatedConditions, 9, 112, 330, 90, "Rated Conditions")
        Put(Me.FRM_RatedConditions, Me.OPT_RatedConditions_BEP, 12, 20, Text:="Best Efficiency Point")
        Put(Me.FRM_RatedConditions, Me.OPT_RatedConditions_SteadyState, 12, 42, Text:="Steady-State Operating Point")
        Put(Me.FRM_RatedConditions, Me.OPT_RatedConditions_FourQuadInSteady, 12, 64, Text:="Four Quadrant in Steady State")
        Me.OPT_AngleType_A.Text = "Angle Type A"
        Me.OPT_AngleType_B.Text = "Angle Type B"
        Dim AngleType As Panel = OptionGroup(Me.OPT_AngleType_A, Me.OPT_AngleType_B, Me.IMG_AngleTypeEnabled_TypeA, Me.IMG_AngleTypeEnabled_TypeB,
                                             Me.IMG_AngleTypeDisabled_TypeA, Me.IMG_AngleTypeDisabled_TypeB)
        Put(F4, AngleType, 420, 470)
        AngleType.Visible = False
        Put(F4, Me.FRM_Trans_InertialChar, 413, 15, 410, 80, "Inertia")
        Put(Me.FRM_Trans_InertialChar, Me.OPT_InertRot_Custom, 12, 46, Text:="Specified:")
        Put(Me.FRM_Trans_InertialChar, Me.OPT_InertRot_Estimated, 12, 20, Text:="Estimated")
        Put(Me.FRM_Trans_InertialChar, Me.TXT_InertRot, 136, 45, 70)
        Put(Me.FRM_Trans_InertialChar, Me.CMB_InertRotUnits, 224, 45, 85)
        Put(Me.FRM_Trans_InertialChar, Me.LBL_EstDisableInfo, 100, 23, Text:="(Why is this Disabled?)")
        Me.LBL_EstDisableInfo.Visible = False
        Put(Me.FRM_Trans_InertialChar, Me.BTN_Help_Inertia, 380, 14, 22, 22, "?")
        Put(Me.FRM_Trans_InertialChar, Me.BTN_EstimateInertia, 250, 16, 110, 23, "Estimate...")
        Me.BTN_EstimateInertia.Visible = False
        Put(F4, Me.FRM_TransientData, 413, 15, 410, 520, "Transient Data")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Absolute, 25, 16, Text:="Absolute Transient")
        Put(Me.FRM_TransientData, Me.OPT_AbsoluteTransient_Relative, 25, 37, Text:="Relative Transient")
        Put(Me.FRM_TransientData, Me.BTN_Help_TransData, 343, 14, 22, 22, "?")
        'The code sets the units box 25 px into the label's width (ArrangeForm): the box goes in front.
        Put(Me.FRM_TransientData, Me.CMB_TorqueUnits, 105, 15, 110)
        Put(Me.FRM_TransientData, Me.LBL_TorqueUnits, 25, 18, 105, Text:="Torque Units:")
        Place(Me.TAB_TransientData, Me.TAB_TransientData_FirstTransient, Me.TAB_TransientData_SecondTransient)
        Put(Me.FRM_TransientData, Me.TAB_TransientData, 25, 61, 360, 455)
        Me.TAB_TransientData_FirstTransient.Text = "First Transient"
        Me.TAB_TransientData_SecondTransient.Text = "Second Transient"
        Put(Me.TAB_TransientData_FirstTransient, Me.FRM_TransientTab_FirstTransient, 0, 0)
        Put(Me.TAB_TransientData_SecondTransient, Me.FRM_TransientTab_SecondTransient, 0, 0)
        TransientDataFields(Me, "FirstTransient", 330, 428)
        TransientDataFields(Me, "SecondTransient", 330, 428)
        Me.GRD_TransientData_FirstTransient.Left = 18
        Me.GRD_TransientData_SecondTransient.Left = 18
        Put(Me.FRM_TransientData, Me.FRM_Trans_StartupGridOptions, 25, 39, 360, 95, "Start Speed")
        Put(Me.FRM_Trans_StartupGridOptions, Me.OPT_Trans_StartupSpeedSyncMotor, 12, 18, Text:="Synchronous Motor")
        Put(Me.FRM_Trans_StartupGridOptions, Me.LBL_Trans_StartupSpeedSync, 150, 21, Text:="Speed:")
        Put(Me.FRM_Trans_StartupGridOptions, Me.TXT_Trans_StartupSpeedSyncRPM, 200, 17, 60)
        Put(Me.FRM_Trans_StartupGridOptions, Me.LBL_Trans_StartupSpeedRPM, 265, 20, Text:="rpm")
        Put(Me.FRM_Trans_StartupGridOptions, Me.OPT_Trans_StartupSpeedRatedPump, 12, 42, Text:="Rated Pump Speed")
        Put(Me.FRM_Trans_StartupGridOptions, Me.LBL_Trans_Startup_RatedSpeed, 200, 45, Text:="(Undefined)")
        Put(Me.FRM_Trans_StartupGridOptions, Me.OPT_Trans_StartupSpeedShaft, 12, 66, Text:="Shaft Speed in Transient Data")
        Me.FRM_Trans_StartupGridOptions.Visible = False
        Me.TXT_Trans_StartupSpeedSyncRPM.Enabled = False
        '
        'Optional: the initial guess, design factor, icon, special condition and display frames, the
        'number of pumps, the viscosity correction with its best efficiency flow, the shaft and
        'impeller sizes.
        '
        Dim F5 As Control = Me._FRM_TabFolder_5
        OptionalFrames(Me, F5)
        Me.FRM_InitialPressure.Height = 87
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_None, 16, 21, Text:="&None")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_OffWithFlow, 16, 42, Text:="Pump Off, Flow Through")
        Put(Me.FRM_SpecialCondition, Me.OPT_SpecialCondition_OffNoFlow, 16, 63, Text:="Pump Off, No Flow")
        Put(F5, Me.FRM_SpecialCondition, 250, 8, 185, 87)
        Put(F5, Me.FRM_Display, 445, 8, 149, 87)
        Put(F5, Me.FRM_NumParallelPumps, 605, 8, 215, 87, "Multiple Pumps")
        Put(Me.FRM_NumParallelPumps, Me.OPT_MultiplePumps_OnePump, 12, 18, Text:="One Pump")
        Put(Me.FRM_NumParallelPumps, Me.OPT_MultiplePumps_Parallel, 12, 38, Text:="Parallel")
        Put(Me.FRM_NumParallelPumps, Me.OPT_MultiplePumps_Series, 12, 58, Text:="Series")
        Put(Me.FRM_NumParallelPumps, Me.LBL_NumPumps, 110, 40, Text:="Number:")
        Put(Me.FRM_NumParallelPumps, Me.CMB_NumPumps, 162, 37, 45)
        Put(F5, Me.LBL_LayersInfoHelp, 14, 280, 220, 56)
        Put(F5, Me.CHK_ViscosityCorrection, 258, 120, Text:="Viscosity Correction (ANSI/HI 9.6.7-2015)")
        Put(F5, Me.FRM_Viscosity, 250, 142, 290, 195, "")
        Put(Me.FRM_Viscosity, Me.LBL_HeadCorrection, 12, 14, Text:="Head Correction:")
        Put(Me.FRM_Viscosity, Me.OPT_HeadCorrection_AssumeFlowAtBEP, 12, 34, Text:="Assume Flow at BEP")
        Put(Me.FRM_Viscosity, Me.OPT_HeadCorrection_BaseCorrectionOnBEP, 12, 56, Text:="Base Correction on BEP")
        Put(Me.FRM_Viscosity, Me.OPT_HeadCorrection_WarmanDerating, 12, 78, Text:="Warman De-Rating")
        Put(Me.FRM_Viscosity, Me.LBL_RatedPumpSpeedRPM, 12, 110, Text:="Rated Pump Speed (rpm):")
        Put(Me.FRM_Viscosity, Me.LBL_Visc_RatedRPM, 170, 110, Text:="")
        Put(Me.FRM_Viscosity, Me.TXT_RatedPumpSpeedRPM, 170, 107, 60)
        Put(Me.FRM_Viscosity, Me.BTN_ViscCorrectionHelp, 260, 10, 22, 22, "?")
        Put(Me.FRM_Viscosity, Me.LBL_4CMViscosityCorrectionNote, 12, 135, 270, 50, "")
        Put(F5, Me.FRM_BEPFlow, 550, 142, 270, 95, "Best Efficiency Flow Rate")
        Put(Me.FRM_BEPFlow, Me.OPT_BEPFlow_Calculated, 12, 20, Text:="Calculated From Curve")
        Put(Me.FRM_BEPFlow, Me.OPT_BEPFlow_UserSpecified, 12, 42, Text:="User Specified:")
        Put(Me.FRM_BEPFlow, Me.TXT_MaxEffFlowRate, 30, 66, 70)
        Put(Me.FRM_BEPFlow, Me.CMB_MaxEffFlowRateUnits, 105, 66, 110)
        Put(F5, Me.FRM_ShaftSize, 550, 245, 270, 50, "Shaft Size")
        Put(Me.FRM_ShaftSize, Me.TXT_ShaftSize, 12, 18, 70)
        Put(Me.FRM_ShaftSize, Me.CMB_ShaftSizeUnits, 90, 18, 110)
        Put(F5, Me.FRM_ImpellerDia, 550, 300, 270, 75, "Impeller Diameter")
        Put(Me.FRM_ImpellerDia, Me.LBL_MinImpellerDia, 12, 21, Text:="Minimum:")
        Put(Me.FRM_ImpellerDia, Me.TXT_MinImpellerDia, 80, 18, 60)
        Put(Me.FRM_ImpellerDia, Me.LBL_MaxImpellerDia, 12, 46, Text:="Maximum:")
        Put(Me.FRM_ImpellerDia, Me.TXT_MaxImpellerDia, 80, 43, 60)
        Put(Me.FRM_ImpellerDia, Me.CMB_ImpellerDiaUnits, 150, 18, 100)
        Me.FRM_ShaftSize.Visible = False
        Me.FRM_ImpellerDia.Visible = False
        '
        'Cost and sizing: the cost report choice, the sizing choice, the pumps to size, the linking
        'and the constraint sets.
        '
        Dim F6 As Control = Me._FRM_TabFolder_6
        Me.OPT_IncludeCost_DoNotInclude.Text = "Do Not Inclu&de Cost in Report"
        Me.OPT_IncludeCost_CostReportOnly.Text = "Include Cost in &Report"
        Me.OPT_IncludeCost_All.Text = "&Include in Cost Report and Sizing Calculations"
        Put(F6, OptionGroup(Me.OPT_IncludeCost_DoNotInclude, Me.OPT_IncludeCost_CostReportOnly, Me.OPT_IncludeCost_All), 17, 12)
        Put(F6, Me.FRM_Sizing, 17, 100, 268, 100, "Sizing")
        Put(Me.FRM_Sizing, Me.OPT_Sizing_Off, 10, 20)
        Put(Me.FRM_Sizing, Me.OPT_Sizing_DischargePressure, 10, 42)
        Put(Me.FRM_Sizing, Me.OPT_Sizing_Flow, 10, 64)
        Put(Me.FRM_Sizing, Me.BTN_SizingSummary, 146, 64, 116, 23, "Sizing Summar&y...")
        Put(F6, Me.FRM_Linking, 17, 210, 268, 120, "Linking")
        Put(Me.FRM_Linking, Me.OPT_Linking_LinkTo, 10, 20, Text:="Link To:")
        Put(Me.FRM_Linking, Me.CMB_LinkToPump, 100, 18, 150)
        Put(Me.FRM_Linking, Me.OPT_Linking_LinkBasis, 10, 42, Text:="Link Basis")
        Put(Me.FRM_Linking, Me.OPT_Linking_NoLink, 10, 64, Text:="No Link")
        Me.OPT_Optimize_Optimize.Text = "Optimize"
        Me.OPT_Optimize_DoNotOptimize.Text = "Do Not Optimize"
        Put(F6, OptionGroup(Me.OPT_Optimize_Optimize, Me.OPT_Optimize_DoNotOptimize), 17, 335)
        Put(F6, Me.LBL_CostDBDesc, 316, 16, Text:="Cost Information:")
        Put(F6, Me.LST_CostsInfo, 316, 32, 334, 100)
        Put(F6, Me.BTN_SetJctCost, 316, 136, 155, 23, "Cost Application...")
        Put(F6, Me.LBL_PumpList, 316, 166, Text:="Pumps:")
        Put(F6, Me.LST_PumpList, 316, 182, 334, 80)
        Put(F6, Me.LBL_Constraints, 316, 270, Text:="Constraint &Sets:")
        Put(F6, Me.LST_Constraints, 316, 286, 334, 64)
        Put(F6, Me.BTN_SelectConstraint_All, 316, 355, 42, 23, "All")
        Put(F6, Me.BTN_SelectConstraint_None, 358, 355, 42, 23, "None")
        Put(F6, Me.BTN_SelectConstraint_Invert, 400, 355, 42, 23, "Invert")
        Put(F6, Me.BTN_Constraints, 532, 355, 118, 23, "Sizing &Parameters...")
        '
        'Status: the undefined items and, below them, the pump's data summary.
        '
        Me.LST_Undefined.Height = 200
        Put(Me._FRM_TabFolder_8, Me.LBL_Status_ConsolData, 17, 245, Text:="Pump Data Summary:")
        Put(Me._FRM_TabFolder_8, Me.BTN_CopySet, 740, 240, 26, 23, "")
        Put(Me._FRM_TabFolder_8, Me.BTN_CopyImage, 770, 240, 26, 23, "")
        Put(Me._FRM_TabFolder_8, Me.PNL_PumpDataSpace, 20, 266, 790, 262)
        Put(Me.PNL_PumpDataSpace, Me.TXT_PumpData, 0, 0, 790, 262)
        '
        'The buttons, lists, options, boxes and grids run the form's own handlers
        '
        AddHandler Me.TAB_Curve.SelectedPageChanged, AddressOf GRA_Curve_SelectedTabChanged
        AddHandler Me.FRM_ImpellerRatio.CheckedChanged, AddressOf FRM_ImpellerRatio_CheckedChanged
        AddHandler Me.FRM_CloseVelocity.CheckedChanged, AddressOf FRM_CloseVelocity_CheckedChanged
        AddHandler Me.FRM_InterstageBleedFlow.CheckedChanged, AddressOf FRM_InterstageBleedFlow_CheckedChanged
        AddHandler Me.FRM_PDAccHead.CheckedChanged, AddressOf FRM_PDAccHead_CheckedChanged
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
                ' The sizing options set Tag to 0, 1 and 2, so OPT_Sizing_Flow gives 2; a Tag of
                ' Nothing converts to 0 under CInt.
                Return CInt(Tag)
            End Get
        End Property
    End Class

End Class

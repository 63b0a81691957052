Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    'The configurations tree on the left; the configuration, reference density, property and
    'solid panels across the top (each usage shows its own); the data tabs below them (raw data
    'with its curve fit, configuration data, enthalpy/constant data and the graphs); OK, Cancel and
    'Help at the bottom. ArrangeForm shows, hides, names and moves them for each usage.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CMB_UserRefDensityUnits = New AFTUnitComboBox With {.Name = "CMB_UserRefDensityUnits"}
        Me.CMB_MaterialDensityUnits = New AFTUnitComboBox With {.Name = "CMB_MaterialDensityUnits"}
        Me.LBL_RefDensityAllConfigs = New System.Windows.Forms.Label With {.Name = "LBL_RefDensityAllConfigs", .Text = "Ref Density All Configs"}
        Me.OPT_TermVelParam_ShapeFactorK = New System.Windows.Forms.RadioButton With {.Name = "OPT_TermVelParam_ShapeFactorK", .Text = "Shape Factor K"}
        Me.FRM_TermVelParam = New System.Windows.Forms.GroupBox With {.Name = "FRM_TermVelParam", .Text = "Term Vel Param"}
        Me.OPT_BEP_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "OPT_BEP_UserSpecified", .Text = "User Specified"}
        Me.OPT_BEP_Calculate = New System.Windows.Forms.RadioButton With {.Name = "OPT_BEP_Calculate", .Text = "Calculate"}
        Me.TXT_BEP = New System.Windows.Forms.TextBox With {.Name = "TXT_BEP"}
        Me.LBL_BEPUnits = New System.Windows.Forms.Label With {.Name = "LBL_BEPUnits"}
        Me.FRM_BEP = New System.Windows.Forms.GroupBox With {.Name = "FRM_BEP", .Text = "BEP"}
        Me.TXT_RunoutFlowRate = New System.Windows.Forms.TextBox With {.Name = "TXT_RunoutFlowRate"}
        Me.LBL_RunOutUnits = New System.Windows.Forms.Label With {.Name = "LBL_RunOutUnits"}
        Me.FRM_Runout = New System.Windows.Forms.GroupBox With {.Name = "FRM_Runout", .Text = "Runout"}
        Me.TXT_NPSHVarSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_NPSHVarSpeed"}
        Me.LBL_NPSH = New System.Windows.Forms.Label With {.Name = "LBL_NPSH", .Text = "NPSH"}
        Me.LBL_Affinity = New System.Windows.Forms.Label With {.Name = "LBL_Affinity", .Text = "Affinity"}
        Me.FRM_NPSH = New System.Windows.Forms.GroupBox With {.Name = "FRM_NPSH", .Text = "NPSH"}
        Me.TXT_PoissonRatio = New System.Windows.Forms.TextBox With {.Name = "TXT_PoissonRatio"}
        Me.FRM_PoissonRatio = New System.Windows.Forms.GroupBox With {.Name = "FRM_PoissonRatio", .Text = "Poisson Ratio"}
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_1", .Dock = DockStyle.Fill, .Width = 640, .AutoScroll = True}
        Me.TAB_ConfigData = New AFTTabPage With {.Name = "TAB_ConfigData", .Text = "Config Data"}
        Me.TXT_RefEnthalpy = New System.Windows.Forms.TextBox With {.Name = "TXT_RefEnthalpy"}
        Me.TXT_RefTemp = New System.Windows.Forms.TextBox With {.Name = "TXT_RefTemp"}
        Me.BTN_EnthalpyInfo = New System.Windows.Forms.Button With {.Name = "BTN_EnthalpyInfo", .Text = "?", .Width = 24}
        Me.GRD_PressEnthalpy = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_PressEnthalpy", .Size = New Size(300, 130), .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse}
        Me.LBL_RefEnthUnits = New System.Windows.Forms.Label With {.Name = "LBL_RefEnthUnits"}
        Me.LBL_RefEnthalpy = New System.Windows.Forms.Label With {.Name = "LBL_RefEnthalpy", .Text = "Ref Enthalpy"}
        Me.LBL_RefTemp = New System.Windows.Forms.Label With {.Name = "LBL_RefTemp", .Text = "Ref Temp"}
        Me.LBL_EnthPress = New System.Windows.Forms.Label With {.Name = "LBL_EnthPress", .Text = "Enth Press"}
        Me.LBL_PressEnthUnits = New System.Windows.Forms.Label With {.Name = "LBL_PressEnthUnits"}
        Me.LBL_RefTempUnits = New System.Windows.Forms.Label With {.Name = "LBL_RefTempUnits"}
        Me.FRM_Enthalpy = New System.Windows.Forms.GroupBox With {.Name = "FRM_Enthalpy", .Text = "Enthalpy"}
        Me.TXT_MaterialDensity = New System.Windows.Forms.TextBox With {.Name = "TXT_MaterialDensity"}
        Me.BTN_DensityConversion = New System.Windows.Forms.Button With {.Name = "BTN_DensityConversion", .Text = "Density Conversion"}
        Me.FRM_PipeDensity = New System.Windows.Forms.GroupBox With {.Name = "FRM_PipeDensity", .Text = "Pipe Density"}
        Me.BTN_DensityInfo = New System.Windows.Forms.Button With {.Name = "BTN_DensityInfo", .Text = "?", .Width = 24}
        Me.GRD_PressDensity = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_PressDensity", .Size = New Size(300, 130), .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse}
        Me.LBL_PressDensityUnits = New System.Windows.Forms.Label With {.Name = "LBL_PressDensityUnits"}
        Me.FRM_DensityPressures = New System.Windows.Forms.GroupBox With {.Name = "FRM_DensityPressures", .Text = "Density Pressures"}
        Me.BTN_FluidConstantsInfo = New System.Windows.Forms.Button With {.Name = "BTN_FluidConstantsInfo", .Text = "?", .Width = 24}
        Me.GRD_FluidConstants = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_FluidConstants", .Size = New Size(300, 130)}
        Me.FRM_Constants = New System.Windows.Forms.GroupBox With {.Name = "FRM_Constants", .Text = "Constants"}
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_2", .Dock = DockStyle.Fill, .Width = 640, .AutoScroll = True}
        Me.TAB_EnthalpyData = New AFTTabPage With {.Name = "TAB_EnthalpyData", .Text = "Enthalpy Data"}
        Me.TAB_Graph_0 = New AFTTabPage With {.Name = "TAB_Graph_0", .Text = "Graph 0"}
        Me.TAB_Graph_1 = New AFTTabPage With {.Name = "TAB_Graph_1", .Text = "Graph 1"}
        Me.TAB_Graph_2 = New AFTTabPage With {.Name = "TAB_Graph_2", .Text = "Graph 2"}
        Me.TAB_Graph_3 = New AFTTabPage With {.Name = "TAB_Graph_3", .Text = "Graph 3"}
        Me.TAB_Graph_4 = New AFTTabPage With {.Name = "TAB_Graph_4", .Text = "Graph 4"}
        Me.TAB_Data = New AFTTab With {.Name = "TAB_Data", .Dock = DockStyle.Fill}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.BTN_Create = New System.Windows.Forms.Button With {.Name = "BTN_Create", .Text = "Create"}
        Me.BTN_Delete = New System.Windows.Forms.Button With {.Name = "BTN_Delete", .Text = "Delete"}
        Me.TVW_PumpConfigs = New System.Windows.Forms.TreeView With {.Name = "TVW_PumpConfigs", .Size = New Size(186, 320), .HideSelection = False}
        Me.CMB_RefEnthalpyUnits = New AFTUnitComboBox With {.Name = "CMB_RefEnthalpyUnits"}
        Me.GRA_Curve_0 = New AFTGraph With {.Name = "GRA_Curve_0", .Dock = DockStyle.Fill}
        Me.GRA_Curve_1 = New AFTGraph With {.Name = "GRA_Curve_1", .Dock = DockStyle.Fill}
        Me.GRA_Curve_2 = New AFTGraph With {.Name = "GRA_Curve_2", .Dock = DockStyle.Fill}
        Me.GRA_Curve_3 = New AFTGraph With {.Name = "GRA_Curve_3", .Dock = DockStyle.Fill}
        Me.GRA_Curve_4 = New AFTGraph With {.Name = "GRA_Curve_4", .Dock = DockStyle.Fill}
        Me.LBL_MinTempUnits = New System.Windows.Forms.Label With {.Name = "LBL_MinTempUnits"}
        Me.LBL_MaxTempUnits = New System.Windows.Forms.Label With {.Name = "LBL_MaxTempUnits"}
        Me.CMB_D50_Units = New AFTUnitComboBox With {.Name = "CMB_D50_Units"}
        Me.CMB_SolidDensityUnits = New AFTUnitComboBox With {.Name = "CMB_SolidDensityUnits"}
        Me.CMB_SolidSpecificHeatUnits = New AFTUnitComboBox With {.Name = "CMB_SolidSpecificHeatUnits"}
        Me.CMB_SolidConductivityUnits = New AFTUnitComboBox With {.Name = "CMB_SolidConductivityUnits"}
        Me.CMB_SolidTemperatureUnits = New AFTUnitComboBox With {.Name = "CMB_SolidTemperatureUnits"}
        Me.TXT_SolidBulkMod = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidBulkMod"}
        Me.CMB_SolidBulkModUnits = New AFTUnitComboBox With {.Name = "CMB_SolidBulkModUnits"}
        Me.LBL_SolidBulkMod = New System.Windows.Forms.Label With {.Name = "LBL_SolidBulkMod", .Text = "Solid Bulk Mod"}
        Me.TXT_ConfigName = New System.Windows.Forms.TextBox With {.Name = "TXT_ConfigName"}
        Me.LBL_ConfigName = New System.Windows.Forms.Label With {.Name = "LBL_ConfigName", .Text = "Config Name"}
        Me.LBL_RPM = New System.Windows.Forms.Label With {.Name = "LBL_RPM", .Text = "RPM"}
        Me.LBL_ImpellerDia = New System.Windows.Forms.Label With {.Name = "LBL_ImpellerDia", .Text = "Impeller Dia"}
        Me.FRM_Optional = New System.Windows.Forms.GroupBox With {.Name = "FRM_Optional", .Text = "Optional"}
        Me.TXT_Name = New System.Windows.Forms.TextBox With {.Name = "TXT_Name"}
        Me.CHK_ConstantSolidProps = New System.Windows.Forms.CheckBox With {.Name = "CHK_ConstantSolidProps", .Text = "Constant Solid Props"}
        Me.TXT_SolidDensity = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidDensity"}
        Me.TXT_SolidSpecificHeat = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidSpecificHeat"}
        Me.TXT_SolidConductivity = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidConductivity"}
        Me.TXT_SolidName = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidName"}
        Me.LBL_PropNote = New System.Windows.Forms.Label With {.Name = "LBL_PropNote", .Text = "Prop Note"}
        Me.LBL_SolidDensity = New System.Windows.Forms.Label With {.Name = "LBL_SolidDensity", .Text = "Solid Density"}
        Me.LBL_SolidSpecifiHeat = New System.Windows.Forms.Label With {.Name = "LBL_SolidSpecifiHeat", .Text = "Solid Specifi Heat"}
        Me.LBL_SolidConductivity = New System.Windows.Forms.Label With {.Name = "LBL_SolidConductivity", .Text = "Solid Conductivity"}
        Me.LBL_SolidName = New System.Windows.Forms.Label With {.Name = "LBL_SolidName", .Text = "Solid Name"}
        Me.LBL_SolidTempUnits = New System.Windows.Forms.Label With {.Name = "LBL_SolidTempUnits"}
        Me.FRM_SolidConstants = New System.Windows.Forms.GroupBox With {.Name = "FRM_SolidConstants", .Text = "Solid Constants"}
        Me.LBL_Name = New System.Windows.Forms.Label With {.Name = "LBL_Name", .Text = "Name:"}
        Me.LBL_ConfigurationStatus = New System.Windows.Forms.Label With {.Name = "LBL_ConfigurationStatus", .Text = "Configuration Status"}
        Me.LBL_PumpConfigurations = New System.Windows.Forms.Label With {.Name = "LBL_PumpConfigurations", .Text = "Pump Configurations"}
        Me.CMB_CurveOrder = New AFTComboBox With {.Name = "CMB_CurveOrder"}
        Me.CMB_ImpellerDiaUnits = New AFTUnitComboBox With {.Name = "CMB_ImpellerDiaUnits"}
        Me.CMB_ImpellerDia = New AFTComboBox With {.Name = "CMB_ImpellerDia"}
        Me.CMB_RPM = New AFTComboBox With {.Name = "CMB_RPM"}
        Me.CMB_IGV_Angle = New AFTComboBox With {.Name = "CMB_IGV_Angle"}
        Me.CMB_CorrectedSpeed = New AFTComboBox With {.Name = "CMB_CorrectedSpeed"}
        Me.TXT_CompressorMap_ConfigName = New TextBox With {.Name = "TXT_CompressorMap_ConfigName"}
        Me.LBL_CompressoreMap_Speed = New Label With {.Name = "LBL_CompressoreMap_Speed", .Text = "Compressore Map Speed"}
        Me.CMB_HIStandard = New AFTComboBox With {.Name = "CMB_HIStandard"}
        Me.LBL_IGV_Angle = New System.Windows.Forms.Label With {.Name = "LBL_IGV_Angle", .Text = "IGV Angle"}
        Me.TIM_ButtonFlash = New System.Windows.Forms.Timer(Me.components) With {.Interval = 500}
        Me.CMB_FluidPropertyIndependentVariable = New CodeBase.AFTComboBox With {.Name = "CMB_FluidPropertyIndependentVariable"}
        Me.TXT_MaxTemp = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxTemp"}
        Me.TXT_MinTemp = New System.Windows.Forms.TextBox With {.Name = "TXT_MinTemp"}
        Me.LBL_MaxTemp = New System.Windows.Forms.Label With {.Name = "LBL_MaxTemp", .Text = "Max Temp"}
        Me.LBL_MinTemp = New System.Windows.Forms.Label With {.Name = "LBL_MinTemp", .Text = "Min Temp"}
        Me.FRM_Independent = New System.Windows.Forms.GroupBox With {.Name = "FRM_Independent", .Text = "Independent"}
        Me.BTN_Accept = New System.Windows.Forms.Button With {.Name = "BTN_Accept", .Text = "Accept"}
        Me.OPT_ConfigurationMethod_Multiple = New System.Windows.Forms.RadioButton With {.Name = "OPT_ConfigurationMethod_Multiple", .Text = "Multiple"}
        Me.OPT_ConfigurationMethod_Simple = New System.Windows.Forms.RadioButton With {.Name = "OPT_ConfigurationMethod_Simple", .Text = "Simple"}
        Me.FRM_ConfigurationMethod = New System.Windows.Forms.GroupBox With {.Name = "FRM_ConfigurationMethod", .Text = "Configuration Method"}
        Me.BTN_GraphXYData = New System.Windows.Forms.Button With {.Name = "BTN_GraphXYData", .Text = "Graph Data", .Width = 90}
        Me.BTN_CreateQuadratic = New System.Windows.Forms.Button With {.Name = "BTN_CreateQuadratic", .Text = "Create Quadratic"}
        Me.BTN_Select_None = New System.Windows.Forms.Button With {.Name = "BTN_Select_None", .Text = "Select None"}
        Me.BTN_Select_All = New System.Windows.Forms.Button With {.Name = "BTN_Select_All", .Text = "Select All"}
        Me.BTN_Select_Invert = New System.Windows.Forms.Button With {.Name = "BTN_Select_Invert", .Text = "Select Invert"}
        Me.LST_CurveFitComponents = New CodeBase.AFTCheckedListBox With {.Name = "LST_CurveFitComponents", .Size = New Size(210, 70)}
        Me.LST_CurveFitType = New CodeBase.AFTListBox With {.Name = "LST_CurveFitType", .Size = New Size(210, 56)}
        Me.BTN_PerformCurveFit = New System.Windows.Forms.Button With {.Name = "BTN_PerformCurveFit", .Text = "Generate Curve Fit Now", .Width = 150}
        Me.LBL_CurveOrder = New System.Windows.Forms.Label With {.Name = "LBL_CurveOrder", .Text = "Curve Order"}
        Me.LBL_CurveFitType = New System.Windows.Forms.Label With {.Name = "LBL_CurveFitType", .Text = "Curve Fit Type"}
        Me.FRM_CurveFitTo = New System.Windows.Forms.GroupBox With {.Name = "FRM_CurveFitTo", .Text = "Curve Fit To"}
        Me.GRD_Constants = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_Constants", .Size = New Size(220, 110), .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse}
        Me.GRD_Data = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_Data", .Dock = DockStyle.Fill, .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse}
        Me.LBL_OptionalColor = New System.Windows.Forms.Label With {.Name = "LBL_OptionalColor", .Text = "Optional Color"}
        Me.IMG_Equation = New System.Windows.Forms.PictureBox With {.Name = "IMG_Equation", .Size = New Size(220, 40), .SizeMode = PictureBoxSizeMode.Zoom}
        Me.LBL_RawData = New System.Windows.Forms.Label With {.Name = "LBL_RawData", .Text = "Raw Data"}
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel With {.Name = "_FRM_TabFolder_0", .Dock = DockStyle.Fill}
        Me.TAB_PumpData = New AFTTabPage With {.Name = "TAB_PumpData", .Text = "Pump Data"}
        Me.TXT_D50 = New System.Windows.Forms.TextBox With {.Name = "TXT_D50"}
        Me.TXT_D85 = New System.Windows.Forms.TextBox With {.Name = "TXT_D85"}
        Me.CHK_UseMeshData = New System.Windows.Forms.CheckBox With {.Name = "CHK_UseMeshData", .Text = "Use Mesh Data"}
        Me.TXT_CheckPct = New System.Windows.Forms.TextBox With {.Name = "TXT_CheckPct"}
        Me.GRD_MeshData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_MeshData", .Size = New Size(300, 130), .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse}
        Me.FRM_MeshData = New System.Windows.Forms.GroupBox With {.Name = "FRM_MeshData", .Text = "Mesh Data"}
        Me.LBL_D50 = New System.Windows.Forms.Label With {.Name = "LBL_D50", .Text = "D50"}
        Me.LBL_D85 = New System.Windows.Forms.Label With {.Name = "LBL_D85", .Text = "D85"}
        Me.FRM_ParticleSize = New System.Windows.Forms.GroupBox With {.Name = "FRM_ParticleSize", .Text = "Particle Size"}
        Me.TXT_MValue = New System.Windows.Forms.TextBox With {.Name = "TXT_MValue"}
        Me.BTN_SlurryCalcM = New System.Windows.Forms.Button With {.Name = "BTN_SlurryCalcM", .Text = "Slurry Calc M"}
        Me.OPT_MCalc_User = New System.Windows.Forms.RadioButton With {.Name = "OPT_MCalc_User", .Text = "User"}
        Me.OPT_MCalc_Calculated = New System.Windows.Forms.RadioButton With {.Name = "OPT_MCalc_Calculated", .Text = "Calculated"}
        Me.FRM_MExponent = New System.Windows.Forms.GroupBox With {.Name = "FRM_MExponent", .Text = "MExponent"}
        Me.TXT_SolidTermVelParam = New System.Windows.Forms.TextBox With {.Name = "TXT_SolidTermVelParam"}
        Me.OPT_TermVelParam_VtVts = New System.Windows.Forms.RadioButton With {.Name = "OPT_TermVelParam_VtVts", .Text = "Vt Vts"}
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components) With {.ShowAlways = True}
        Me.PNL_PumpConfigs = New System.Windows.Forms.Panel With {.Name = "PNL_PumpConfigs", .Dock = DockStyle.Left, .Width = 200}
        Me.PNL_FluidProps = New System.Windows.Forms.Panel With {.Name = "PNL_FluidProps", .Dock = DockStyle.Top, .Width = 660}
        Me.PNL_SolidProps = New System.Windows.Forms.Panel With {.Name = "PNL_SolidProps", .Dock = DockStyle.Top, .Width = 660}
        Me.PNL_PumpConfigType = New System.Windows.Forms.Panel With {.Name = "PNL_PumpConfigType", .Dock = DockStyle.Top, .Width = 660}
        Me.PNL_CurveData = New System.Windows.Forms.Panel With {.Name = "PNL_CurveData", .Dock = DockStyle.Fill}
        Me.CMB_PressEnthUnits = New AFTUnitComboBox With {.Name = "CMB_PressEnthUnits"}
        Me.CMB_PressDensityUnits = New AFTUnitComboBox With {.Name = "CMB_PressDensityUnits"}
        Me.PNL_OKCancelHelp = New System.Windows.Forms.Panel With {.Name = "PNL_OKCancelHelp", .Dock = DockStyle.Bottom, .Width = 860}
        Me.PNL_Graph_0_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_0_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_0 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_0", .Text = "Custom Graph 0"}
        Me.BTN_PrintGraph_0 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_0", .Text = "Print Graph 0"}
        Me.BTN_UpdateGraph_0 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_0", .Text = "Update Graph 0"}
        Me.TXT_MaxX_0 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_0", .Width = 70}
        Me.LBL_MaxX_0 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_0", .Text = "Max X 0"}
        Me.PNL_CurveFit = New System.Windows.Forms.Panel With {.Name = "PNL_CurveFit", .Dock = DockStyle.Right, .Width = 240, .AutoScroll = True}
        Me.PNL_RawDataTop = New System.Windows.Forms.Panel With {.Name = "PNL_RawDataTop", .Dock = DockStyle.Top, .Width = 640}
        Me.PNL_Equation = New System.Windows.Forms.Panel With {.Name = "PNL_Equation", .Width = 400}
        Me.PNL_Graph_1_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_1_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_1 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_1", .Text = "Custom Graph 1"}
        Me.BTN_PrintGraph_1 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_1", .Text = "Print Graph 1"}
        Me.BTN_UpdateGraph_1 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_1", .Text = "Update Graph 1"}
        Me.TXT_MaxX_1 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_1", .Width = 70}
        Me.LBL_MaxX_1 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_1", .Text = "Max X 1"}
        Me.PNL_Graph_2_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_2_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_2 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_2", .Text = "Custom Graph 2"}
        Me.BTN_PrintGraph_2 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_2", .Text = "Print Graph 2"}
        Me.BTN_UpdateGraph_2 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_2", .Text = "Update Graph 2"}
        Me.TXT_MaxX_2 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_2", .Width = 70}
        Me.LBL_MaxX_2 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_2", .Text = "Max X 2"}
        Me.PNL_Graph_3_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_3_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_3 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_3", .Text = "Custom Graph 3"}
        Me.BTN_PrintGraph_3 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_3", .Text = "Print Graph 3"}
        Me.BTN_UpdateGraph_3 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_3", .Text = "Update Graph 3"}
        Me.TXT_MaxX_3 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_3", .Width = 70}
        Me.LBL_MaxX_3 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_3", .Text = "Max X 3"}
        Me.PNL_Graph_4_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_4_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_4 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_4", .Text = "Custom Graph 4"}
        Me.BTN_PrintGraph_4 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_4", .Text = "Print Graph 4"}
        Me.BTN_UpdateGraph_4 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_4", .Text = "Update Graph 4"}
        Me.TXT_MaxX_4 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_4", .Width = 70}
        Me.LBL_MaxX_4 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_4", .Text = "Max X 4"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem1", .Text = "Tool Strip Menu Item1"}
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem2", .Text = "Tool Strip Menu Item2"}
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem3", .Text = "Tool Strip Menu Item3"}
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem4", .Text = "Tool Strip Menu Item4"}
        Me.TXT_UserRefDensity = New System.Windows.Forms.TextBox With {.Name = "TXT_UserRefDensity"}
        Me.OPT_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "OPT_UserSpecified", .Text = "User Specified"}
        Me.OPT_NoDensityCorrection = New System.Windows.Forms.RadioButton With {.Name = "OPT_NoDensityCorrection", .Text = "No Density Correction"}
        Me.OPT_WaterSTP = New System.Windows.Forms.RadioButton With {.Name = "OPT_WaterSTP", .Text = "Water at STP"}
        Me.PNL_RefDensity = New System.Windows.Forms.Panel With {.Name = "PNL_RefDensity", .Dock = DockStyle.Top, .Width = 660}
        Me.FRM_ReferenceDensity = New System.Windows.Forms.GroupBox With {.Name = "FRM_ReferenceDensity", .Text = "Reference Density"}
        Me.BTN_RefDesnityInfo = New System.Windows.Forms.Button With {.Name = "BTN_RefDesnityInfo", .Text = "?", .Width = 24}
        Me.TAB_Graph_5 = New AFTTabPage With {.Name = "TAB_Graph_5", .Text = "Graph 5"}
        Me.PNL_Graph_5_Controls = New System.Windows.Forms.Panel With {.Name = "PNL_Graph_5_Controls", .Dock = DockStyle.Bottom, .Width = 640}
        Me.BTN_CustomGraph_5 = New System.Windows.Forms.Button With {.Name = "BTN_CustomGraph_5", .Text = "Custom Graph 5"}
        Me.BTN_PrintGraph_5 = New System.Windows.Forms.Button With {.Name = "BTN_PrintGraph_5", .Text = "Print Graph 5"}
        Me.BTN_UpdateGraph_5 = New System.Windows.Forms.Button With {.Name = "BTN_UpdateGraph_5", .Text = "Update Graph 5"}
        Me.TXT_MaxX_5 = New System.Windows.Forms.TextBox With {.Name = "TXT_MaxX_5", .Width = 70}
        Me.LBL_MaxX_5 = New System.Windows.Forms.Label With {.Name = "LBL_MaxX_5", .Text = "Max X 5"}
        Me.GRA_Curve_5 = New AFTGraph With {.Name = "GRA_Curve_5", .Dock = DockStyle.Fill}
        Me.OPT_PORUserSpec = New System.Windows.Forms.RadioButton With {.Name = "OPT_PORUserSpec", .Text = "PORUser Spec"}
        Me.OPT_PORHIStandard = New System.Windows.Forms.RadioButton With {.Name = "OPT_PORHIStandard", .Text = "PORHIStandard"}
        Me.FRM_POR = New System.Windows.Forms.GroupBox With {.Name = "FRM_POR", .Text = "POR"}
        Me.TXT_PORHigh = New System.Windows.Forms.TextBox With {.Name = "TXT_PORHigh"}
        Me.TXT_PORLow = New System.Windows.Forms.TextBox With {.Name = "TXT_PORLow"}
        Me.LBL_PORHighBEPQ = New System.Windows.Forms.Label With {.Name = "LBL_PORHighBEPQ", .Text = "PORHigh BEPQ"}
        Me.LBL_PORHighEnd = New System.Windows.Forms.Label With {.Name = "LBL_PORHighEnd", .Text = "PORHigh End"}
        Me.LBL_PORLowBEPQ = New System.Windows.Forms.Label With {.Name = "LBL_PORLowBEPQ", .Text = "PORLow BEPQ"}
        Me.LBL_PORLowEnd = New System.Windows.Forms.Label With {.Name = "LBL_PORLowEnd", .Text = "PORLow End"}
        Me.FRM_AOR = New System.Windows.Forms.GroupBox With {.Name = "FRM_AOR", .Text = "AOR"}
        Me.TXT_AORLowFlowMinSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_AORLowFlowMinSpeed"}
        Me.TXT_AORLowFlowFullSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_AORLowFlowFullSpeed"}
        Me.LBL_AORLowFlow = New System.Windows.Forms.Label With {.Name = "LBL_AORLowFlow", .Text = "AORLow Flow"}
        Me.LBL_AORMinSpeed = New System.Windows.Forms.Label With {.Name = "LBL_AORMinSpeed", .Text = "AORMin Speed"}
        Me.LBL_AORFullSpeed = New System.Windows.Forms.Label With {.Name = "LBL_AORFullSpeed", .Text = "AORFull Speed"}
        Me.LBL_AORHighFlow = New System.Windows.Forms.Label With {.Name = "LBL_AORHighFlow", .Text = "AORHigh Flow"}
        Me.LBL_SpecificSpeed = New System.Windows.Forms.Label With {.Name = "LBL_SpecificSpeed", .Text = "Specific Speed"}
        Me.OPT_PORNone = New System.Windows.Forms.RadioButton With {.Name = "OPT_PORNone", .Text = "PORNone"}
        Me.OPT_AORUserSpec = New System.Windows.Forms.RadioButton With {.Name = "OPT_AORUserSpec", .Text = "AORUser Spec"}
        Me.OPT_AORNone = New System.Windows.Forms.RadioButton With {.Name = "OPT_AORNone", .Text = "AORNone"}
        Me.TXT_AORHighFlowMinSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_AORHighFlowMinSpeed"}
        Me.TXT_AORHighFlowFullSpeed = New System.Windows.Forms.TextBox With {.Name = "TXT_AORHighFlowFullSpeed"}
        Me.LBL_AORFlowUnits = New System.Windows.Forms.Label With {.Name = "LBL_AORFlowUnits"}
        Me.LBL_AORFlowUnitsUpper = New System.Windows.Forms.Label With {.Name = "LBL_AORFlowUnitsUpper"}
        Me.LBL_AORFlowUnitsLower = New System.Windows.Forms.Label With {.Name = "LBL_AORFlowUnitsLower"}
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator With {.Name = "ToolStripSeparator1"}
        Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mChangeMaxDataPoints", .Text = "Change Max Data Points"}
        Me.OPT_PORAPI610 = New System.Windows.Forms.RadioButton With {.Name = "OPT_PORAPI610", .Text = "PORAPI610"}
        Me.BTN_EditGrid = New AFTButtonSplit With {.Name = "BTN_EditGrid", .Text = "Edit", .Width = 70}
        Me.BTN_EditDensityPressures = New AFTButtonSplit With {.Name = "BTN_EditDensityPressures", .Text = "Edit", .Width = 70}
        Me.BTN_EditEnthalpyPressures = New AFTButtonSplit With {.Name = "BTN_EditEnthalpyPressures", .Text = "Edit", .Width = 70}
        Me.PNL_CompressionRatioReference = New System.Windows.Forms.Panel With {.Name = "PNL_CompressionRatioReference", .Width = 400}
        Me.OPT_ISOConditions = New System.Windows.Forms.RadioButton With {.Name = "OPT_ISOConditions", .Text = "ISOConditions"}
        Me.TXT_RefInletTemperature = New System.Windows.Forms.TextBox With {.Name = "TXT_RefInletTemperature"}
        Me.OPT_UserSpecifiedInletConditions = New System.Windows.Forms.RadioButton With {.Name = "OPT_UserSpecifiedInletConditions", .Text = "User Specified Inlet Conditions"}
        Me.TXT_RefInletPressure = New System.Windows.Forms.TextBox With {.Name = "TXT_RefInletPressure"}
        Me.TXT_D100 = New System.Windows.Forms.TextBox With {.Name = "TXT_D100"}
        Me.LBL_MaxParticleDiameter = New System.Windows.Forms.Label With {.Name = "LBL_MaxParticleDiameter", .Text = "Max Particle Diameter"}
        Me.LBL_MeshDataType = New System.Windows.Forms.Label With {.Name = "LBL_MeshDataType", .Text = "Mesh Data Type"}
        Me.CMB_RefInletTemperatureUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_RefInletTemperatureUnits"}
        Me.CMB_RefInletPressureUnits = New CodeBase.AFTUnitComboBox With {.Name = "CMB_RefInletPressureUnits"}
        Me.LBL_RefInletPressure = New System.Windows.Forms.Label With {.Name = "LBL_RefInletPressure", .Text = "Ref Inlet Pressure"}
        Me.LBL_RefInletTemperature = New System.Windows.Forms.Label With {.Name = "LBL_RefInletTemperature", .Text = "Ref Inlet Temperature"}
        Me.LBL_ReferenceFluid = New System.Windows.Forms.Label With {.Name = "LBL_ReferenceFluid", .Text = "Reference Fluid"}
        Me.OPT_ShearRate_TubeFlow = New System.Windows.Forms.RadioButton With {.Name = "OPT_ShearRate_TubeFlow", .Text = "Tube Flow"}
        Me.OPT_ShearRate_ShearRheometerData = New System.Windows.Forms.RadioButton With {.Name = "OPT_ShearRate_ShearRheometerData", .Text = "Shear Rheometer Data"}
        Me.LBL_RawDataType = New System.Windows.Forms.Label With {.Name = "LBL_RawDataType", .Text = "Raw Data Type"}
        Me.BTN_RawDataTypeInfo = New System.Windows.Forms.Button With {.Name = "BTN_RawDataTypeInfo", .Text = "?", .Width = 24}
        Me.FRM_CompressorMap_Configs = New System.Windows.Forms.GroupBox With {.Name = "FRM_CompressorMap_Configs", .Text = "Compressor Map Configs"}
        Me.LBL_CompressorMap_ConfigName = New System.Windows.Forms.Label With {.Name = "LBL_CompressorMap_ConfigName", .Text = "Compressor Map Config Name"}
        Me.CMB_MeshDataType = New CodeBase.AFTComboBox With {.Name = "CMB_MeshDataType"}
        Me.SuspendLayout()
        Place(Me.PNL_OKCancelHelp, Me.BTN_OK, Me.BTN_Cancel, Me.BTN_Help)
        Place(Me.PNL_PumpConfigs, Me.LBL_PumpConfigurations, Me.TVW_PumpConfigs, Me.BTN_Create, Me.BTN_Delete, Me.LBL_ConfigurationStatus)
        Place(Me.FRM_ConfigurationMethod, Me.OPT_ConfigurationMethod_Simple, Me.OPT_ConfigurationMethod_Multiple)
        Place(Me.PNL_PumpConfigType, Me.FRM_ConfigurationMethod)
        Place(Me.PNL_CompressionRatioReference, Me.LBL_ReferenceFluid, Me.OPT_ISOConditions, Me.OPT_UserSpecifiedInletConditions, Me.LBL_RefInletPressure, Me.TXT_RefInletPressure, Me.CMB_RefInletPressureUnits, Me.LBL_RefInletTemperature, Me.TXT_RefInletTemperature, Me.CMB_RefInletTemperatureUnits)
        Place(Me.FRM_ReferenceDensity, Me.OPT_WaterSTP, Me.OPT_NoDensityCorrection, Me.OPT_UserSpecified, Me.TXT_UserRefDensity, Me.CMB_UserRefDensityUnits, Me.BTN_RefDesnityInfo, Me.PNL_CompressionRatioReference)
        Place(Me.PNL_RefDensity, Me.FRM_ReferenceDensity, Me.LBL_RefDensityAllConfigs)
        Place(Me.FRM_Independent, Me.CMB_FluidPropertyIndependentVariable, Me.LBL_MinTemp, Me.TXT_MinTemp, Me.LBL_MinTempUnits, Me.LBL_MaxTemp, Me.TXT_MaxTemp, Me.LBL_MaxTempUnits)
        Place(Me.FRM_PipeDensity, Me.TXT_MaterialDensity, Me.CMB_MaterialDensityUnits, Me.BTN_DensityConversion)
        Place(Me.FRM_PoissonRatio, Me.TXT_PoissonRatio)
        Place(Me.PNL_FluidProps, Me.LBL_Name, Me.TXT_Name, Me.FRM_Independent, Me.FRM_PipeDensity, Me.FRM_PoissonRatio)
        Place(Me.FRM_SolidConstants, Me.CHK_ConstantSolidProps, Me.LBL_SolidDensity, Me.TXT_SolidDensity, Me.CMB_SolidDensityUnits, Me.LBL_SolidSpecifiHeat, Me.TXT_SolidSpecificHeat, Me.CMB_SolidSpecificHeatUnits, Me.LBL_SolidConductivity, Me.TXT_SolidConductivity, Me.CMB_SolidConductivityUnits, Me.LBL_SolidBulkMod, Me.TXT_SolidBulkMod, Me.CMB_SolidBulkModUnits, Me.LBL_SolidTempUnits, Me.CMB_SolidTemperatureUnits, Me.LBL_PropNote)
        Place(Me.FRM_ParticleSize, Me.LBL_D50, Me.TXT_D50, Me.CMB_D50_Units, Me.LBL_D85, Me.TXT_D85, Me.LBL_MaxParticleDiameter, Me.TXT_D100)
        Place(Me.FRM_MeshData, Me.CHK_UseMeshData, Me.LBL_MeshDataType, Me.CMB_MeshDataType, Me.GRD_MeshData, Me.TXT_CheckPct)
        Place(Me.FRM_MExponent, Me.OPT_MCalc_Calculated, Me.OPT_MCalc_User, Me.TXT_MValue, Me.BTN_SlurryCalcM)
        Place(Me.FRM_TermVelParam, Me.OPT_TermVelParam_VtVts, Me.OPT_TermVelParam_ShapeFactorK, Me.TXT_SolidTermVelParam)
        Place(Me.PNL_SolidProps, Me.LBL_SolidName, Me.TXT_SolidName, Me.FRM_SolidConstants, Me.FRM_ParticleSize, Me.FRM_MeshData, Me.FRM_MExponent, Me.FRM_TermVelParam)
        Place(Me.PNL_RawDataTop, Me.LBL_RawData, Me.BTN_EditGrid, Me.BTN_GraphXYData, Me.LBL_OptionalColor, Me.LBL_RawDataType, Me.OPT_ShearRate_TubeFlow, Me.OPT_ShearRate_ShearRheometerData, Me.BTN_RawDataTypeInfo)
        Place(Me.FRM_CurveFitTo, Me.LBL_CurveFitType, Me.LST_CurveFitType, Me.LBL_CurveOrder, Me.CMB_CurveOrder, Me.LST_CurveFitComponents, Me.BTN_Select_All, Me.BTN_Select_None, Me.BTN_Select_Invert, Me.BTN_PerformCurveFit, Me.BTN_Accept, Me.BTN_CreateQuadratic)
        Place(Me.PNL_Equation, Me.IMG_Equation)
        Place(Me.PNL_CurveFit, Me.FRM_CurveFitTo, Me.PNL_Equation, Me.GRD_Constants)
        Me._FRM_TabFolder_0.Controls.AddRange(New Control() {Me.GRD_Data, Me.PNL_CurveFit, Me.PNL_RawDataTop})
        'The raw data grid takes the room the curve fit column leaves, so a pump's flow, head, NPSH
        'and efficiency columns (60 + 85 + 85 + 80 + 100 wide, SizeGrid) show whole in the single
        'configuration width (700). Above the grid: the edit and graph buttons, the non-Newtonian
        'raw data type choice (hidden unless ArrangeForm shows it) and a row for the labels the code
        'lines up with the grid's columns (the raw data label at its left edge, Create Quadratic at
        'column 2, the optional color key over the optional columns). At the right, the fit type,
        'order, components and the button that runs the fit, then the equation and its constants.
        Me.PNL_RawDataTop.Height = 54
        Lay(Me, Me.PNL_RawDataTop, "BTN_EditGrid 0 4 70 23", "BTN_GraphXYData 74 4 90 23", "LBL_RawDataType 172 8 86 16 Raw Data Type:",
            "OPT_ShearRate_TubeFlow 262 5 0 0", "OPT_ShearRate_ShearRheometerData 346 5 0 0", "BTN_RawDataTypeInfo 500 4 24 23",
            "LBL_RawData 0 34 56 16", "BTN_CreateQuadratic 60 30 110 23", "LBL_OptionalColor 250 33 80 18 Optional")
        Me.LBL_OptionalColor.TextAlign = ContentAlignment.MiddleCenter
        Me.LBL_RawDataType.Visible = False : Me.OPT_ShearRate_TubeFlow.Visible = False
        Me.OPT_ShearRate_ShearRheometerData.Visible = False : Me.BTN_RawDataTypeInfo.Visible = False
        Me.PNL_CurveFit.Width = 250
        Lay(Me, Me.FRM_CurveFitTo, "LBL_CurveFitType 8 18 120 16 Curve Fit Type:", "LST_CurveFitType 8 36 224 46", "LBL_CurveOrder 8 89 100 16 Curve Fit Order",
            "CMB_CurveOrder 112 85 60 21", "LST_CurveFitComponents 8 112 224 60", "BTN_Select_All 8 176 72 23 All", "BTN_Select_None 84 176 72 23 None",
            "BTN_Select_Invert 160 176 72 23 Invert", "BTN_PerformCurveFit 8 204 224 23")
        Me.FRM_CurveFitTo.Bounds = New Rectangle(4, 0, 240, 236)
        Me.PNL_Equation.Bounds = New Rectangle(4, 240, 240, 48)
        Me.IMG_Equation.Bounds = New Rectangle(4, 4, 232, 40)
        Me.GRD_Constants.Bounds = New Rectangle(4, 292, 240, 170)
        'The configurations column of the multiple configuration layout (MultiplePumpFormWidth
        '900): the tree with Create and Delete, the status the ConfigurationStatus property writes
        'and Accept, which that property enables with it.
        Me.PNL_PumpConfigs.Width = 200
        Lay(Me, Me.PNL_PumpConfigs, "LBL_PumpConfigurations 6 6 188 16")
        Place(Me.FRM_Optional, Me.LBL_ConfigName, Me.TXT_ConfigName, Me.LBL_RPM, Me.CMB_RPM, Me.LBL_ImpellerDia, Me.CMB_ImpellerDia, Me.CMB_ImpellerDiaUnits)
        Place(Me.FRM_CompressorMap_Configs, Me.LBL_CompressorMap_ConfigName, Me.TXT_CompressorMap_ConfigName, Me.LBL_IGV_Angle, Me.CMB_IGV_Angle, Me.LBL_CompressoreMap_Speed, Me.CMB_CorrectedSpeed)
        Place(Me.FRM_BEP, Me.OPT_BEP_Calculate, Me.OPT_BEP_UserSpecified, Me.TXT_BEP, Me.LBL_BEPUnits)
        Place(Me.FRM_Runout, Me.TXT_RunoutFlowRate, Me.LBL_RunOutUnits)
        Place(Me.FRM_NPSH, Me.LBL_NPSH, Me.TXT_NPSHVarSpeed, Me.LBL_Affinity)
        Place(Me.FRM_POR, Me.OPT_PORNone, Me.OPT_PORHIStandard, Me.LBL_SpecificSpeed, Me.CMB_HIStandard, Me.OPT_PORAPI610, Me.OPT_PORUserSpec, Me.LBL_PORLowEnd, Me.TXT_PORLow, Me.LBL_PORLowBEPQ, Me.LBL_PORHighEnd, Me.TXT_PORHigh, Me.LBL_PORHighBEPQ)
        Place(Me.FRM_AOR, Me.OPT_AORNone, Me.OPT_AORUserSpec, Me.LBL_AORFlowUnits, Me.LBL_AORFullSpeed, Me.TXT_AORLowFlowFullSpeed, Me.LBL_AORFlowUnitsLower, Me.LBL_AORMinSpeed, Me.TXT_AORHighFlowFullSpeed, Me.LBL_AORFlowUnitsUpper, Me.LBL_AORLowFlow, Me.TXT_AORLowFlowMinSpeed, Me.LBL_AORHighFlow, Me.TXT_AORHighFlowMinSpeed)
        Place(Me._FRM_TabFolder_1, Me.FRM_Optional, Me.FRM_CompressorMap_Configs, Me.FRM_BEP, Me.FRM_Runout, Me.FRM_NPSH, Me.FRM_POR, Me.FRM_AOR)
        'A configuration's name, speed and impeller (a compressor map's name, IGV angle and speed)
        'sit in the configurations column above its status, as the compressor map layout takes
        'them (it puts the status under them and Accept 20 higher). The configuration data page
        'holds the BEP, runout and NPSH frames down the left and POR and AOR beside them where the
        'pump layout moves them (it closes up POR's HI and API rows and lays out AOR's low and high
        'ends); for solids, "Other Solids Parameters", the M exponent and terminal velocity frames
        'at the left and the particle sizes at 242. Each frame shows once its usage's layout shows
        'it. The solids panel holds the name, the constants (two to a row) and the distribution.
        Lay(Me, Me.PNL_PumpConfigs, "TVW_PumpConfigs 6 24 188 200", "BTN_Create 6 230 90 23", "BTN_Delete 104 230 90 23", "FRM_Optional 6 258 188 100",
            "FRM_CompressorMap_Configs 6 258 188 110", "LBL_ConfigurationStatus 6 366 188 40", "BTN_Accept 6 440 188 23")
        Lay(Me, Me.FRM_Optional, "LBL_ConfigName 8 21 72 16 Config Name", "TXT_ConfigName 82 18 98 20", "LBL_RPM 8 44 72 26 RPM", "CMB_RPM 82 44 98 21",
            "LBL_ImpellerDia 8 70 72 26 Impeller Dia", "CMB_ImpellerDia 82 70 44 21", "CMB_ImpellerDiaUnits 128 70 52 21")
        Lay(Me, Me.FRM_CompressorMap_Configs, "LBL_CompressorMap_ConfigName 8 21 72 16 Config Name", "TXT_CompressorMap_ConfigName 82 18 98 20",
            "LBL_IGV_Angle 8 47 72 16 IGV Angle", "CMB_IGV_Angle 82 44 98 21", "LBL_CompressoreMap_Speed 8 68 172 16 Corrected Speed:", "CMB_CorrectedSpeed 82 84 98 21")
        Lay(Me, Me._FRM_TabFolder_1, "FRM_BEP 8 8 300 75 BEP Flow Rate", "FRM_Runout 8 89 300 50 Runout Flow", "FRM_NPSH 8 145 300 50 NPSH",
            "FRM_POR 316 8 360 175 POR", "FRM_AOR 316 191 360 150 AOR", "FRM_MExponent 16 8 220 68 M (Stratification Ratio Exponent)",
            "FRM_TermVelParam 16 82 220 62 Terminal Velocity Parameter", "FRM_ParticleSize 242 8 240 100 Particle Size")
        Lay(Me, Me.FRM_BEP, "OPT_BEP_Calculate 10 20 100 20 Calculate", "OPT_BEP_UserSpecified 10 44 110 20 User Specified", "TXT_BEP 130 43 70 20", "LBL_BEPUnits 205 46 90 16")
        Lay(Me, Me.FRM_Runout, "TXT_RunoutFlowRate 10 20 70 20", "LBL_RunOutUnits 85 23 90 16")
        Lay(Me, Me.FRM_NPSH, "LBL_NPSH 10 23 110 16 Affinity Exponent:", "TXT_NPSHVarSpeed 125 20 50 20")
        Lay(Me, Me.FRM_POR, "OPT_PORNone 10 20 100 20 None", "OPT_PORHIStandard 10 44 100 20 HI Standard", "LBL_SpecificSpeed 118 47 128 16 Specific Speed:",
            "CMB_HIStandard 248 44 104 21", "OPT_PORAPI610 10 70 100 20 API 610", "OPT_PORUserSpec 10 96 110 20 User Specified", "LBL_PORLowEnd 28 125 60 16 Low End:",
            "TXT_PORLow 90 122 50 20", "LBL_PORLowBEPQ 145 125 100 16 % of BEP Flow", "LBL_PORHighEnd 28 151 60 16 High End:", "TXT_PORHigh 90 148 50 20",
            "LBL_PORHighBEPQ 145 151 100 16 % of BEP Flow")
        Lay(Me, Me.FRM_AOR, "OPT_AORNone 10 20 100 20 None", "OPT_AORUserSpec 10 44 110 20 User Specified", "LBL_AORFlowUnits 130 47 220 16", "LBL_AORLowFlow 64 70 58 16 Low Flow",
            "LBL_AORHighFlow 130 70 58 16 High Flow", "LBL_AORFullSpeed 8 95 56 16 Full Speed", "TXT_AORLowFlowFullSpeed 64 92 58 20", "TXT_AORHighFlowFullSpeed 130 92 58 20",
            "LBL_AORMinSpeed 8 121 56 16 Min Speed", "TXT_AORLowFlowMinSpeed 64 118 58 20", "TXT_AORHighFlowMinSpeed 130 118 58 20", "LBL_AORFlowUnitsLower 126 95 90 16",
            "LBL_AORFlowUnitsUpper 126 121 90 16")
        Lay(Me, Me.FRM_MExponent, "OPT_MCalc_Calculated 10 18 100 20 Calculated", "OPT_MCalc_User 10 42 105 20 User Specified", "BTN_SlurryCalcM 120 14 94 23 M Curve Fit...", "TXT_MValue 120 41 50 20")
        Lay(Me, Me.FRM_TermVelParam, "OPT_TermVelParam_ShapeFactorK 10 18 125 20 Shape Factor (K)", "OPT_TermVelParam_VtVts 10 38 125 20 Vt / Vts (Xi)", "TXT_SolidTermVelParam 140 28 60 20")
        Lay(Me, Me.FRM_ParticleSize, "LBL_D50 10 22 40 16 &d50:", "TXT_D50 55 19 70 20", "CMB_D50_Units 130 19 100 21", "LBL_D85 10 48 40 16 &d85:", "TXT_D85 55 45 70 20",
            "LBL_MaxParticleDiameter 10 74 40 16 &d100:", "TXT_D100 55 71 70 20")
        For Each c As Control In New Control() {Me.FRM_BEP, Me.FRM_Runout, Me.FRM_NPSH, Me.FRM_POR, Me.FRM_AOR, Me.FRM_MExponent, Me.FRM_TermVelParam, Me.FRM_ParticleSize, Me.FRM_CompressorMap_Configs, Me.LBL_AORFlowUnitsLower, Me.LBL_AORFlowUnitsUpper, Me.LBL_Affinity, Me.TXT_CheckPct}
            c.Visible = False
        Next
        Lay(Me, Me.PNL_SolidProps, "LBL_SolidName 8 9 80 16 Solids Name:", "TXT_SolidName 92 6 200 20", "FRM_SolidConstants 6 32 776 100 Solid Constants",
            "FRM_MeshData 6 138 520 154 Particle Size Distribution")
        Lay(Me, Me.FRM_SolidConstants, "CHK_ConstantSolidProps 10 18 140 20 Constant Properties", "LBL_SolidTempUnits 400 21 110 16 Temperature Units:",
            "CMB_SolidTemperatureUnits 515 18 100 21", "LBL_SolidDensity 10 47 115 16 &Density:", "TXT_SolidDensity 130 44 70 20", "CMB_SolidDensityUnits 205 44 110 21",
            "LBL_SolidSpecifiHeat 10 73 115 16 Specific &Heat:", "TXT_SolidSpecificHeat 130 70 70 20", "CMB_SolidSpecificHeatUnits 205 70 110 21",
            "LBL_SolidConductivity 400 47 115 16 Thermal &Conductivity:", "TXT_SolidConductivity 515 44 70 20", "CMB_SolidConductivityUnits 590 44 110 21",
            "LBL_SolidBulkMod 400 73 115 16 &Bulk Modulus:", "TXT_SolidBulkMod 515 70 70 20", "CMB_SolidBulkModUnits 590 70 110 21",
            "LBL_PropNote 10 47 600 16 The properties vary with temperature: they are entered on the Solids Property Data page.")
        Lay(Me, Me.FRM_MeshData, "CHK_UseMeshData 10 18 230 20 Use Particle Size Distribution Table", "LBL_MeshDataType 245 21 62 16 Mesh Type:", "CMB_MeshDataType 310 18 200 21",
            "GRD_MeshData 10 46 300 100")
        Me.PNL_SolidProps.Height = 298
        Place(Me.FRM_Enthalpy, Me.LBL_RefTemp, Me.TXT_RefTemp, Me.LBL_RefTempUnits, Me.LBL_RefEnthalpy, Me.TXT_RefEnthalpy, Me.LBL_RefEnthUnits, Me.CMB_RefEnthalpyUnits, Me.BTN_EnthalpyInfo, Me.LBL_EnthPress, Me.LBL_PressEnthUnits, Me.CMB_PressEnthUnits, Me.BTN_EditEnthalpyPressures, Me.GRD_PressEnthalpy)
        Place(Me.FRM_DensityPressures, Me.LBL_PressDensityUnits, Me.CMB_PressDensityUnits, Me.BTN_EditDensityPressures, Me.BTN_DensityInfo, Me.GRD_PressDensity)
        Place(Me.FRM_Constants, Me.BTN_FluidConstantsInfo, Me.GRD_FluidConstants)
        Place(Me._FRM_TabFolder_2, Me.FRM_Enthalpy, Me.FRM_DensityPressures, Me.FRM_Constants)
        Me.TAB_PumpData.Controls.Add(Me._FRM_TabFolder_0)
        Me.TAB_ConfigData.Controls.Add(Me._FRM_TabFolder_1)
        Me.TAB_EnthalpyData.Controls.Add(Me._FRM_TabFolder_2)
        Place(Me.PNL_Graph_0_Controls, Me.LBL_MaxX_0, Me.TXT_MaxX_0, Me.BTN_UpdateGraph_0, Me.BTN_CustomGraph_0, Me.BTN_PrintGraph_0)
        Place(Me.PNL_Graph_1_Controls, Me.LBL_MaxX_1, Me.TXT_MaxX_1, Me.BTN_UpdateGraph_1, Me.BTN_CustomGraph_1, Me.BTN_PrintGraph_1)
        Place(Me.PNL_Graph_2_Controls, Me.LBL_MaxX_2, Me.TXT_MaxX_2, Me.BTN_UpdateGraph_2, Me.BTN_CustomGraph_2, Me.BTN_PrintGraph_2)
        Place(Me.PNL_Graph_3_Controls, Me.LBL_MaxX_3, Me.TXT_MaxX_3, Me.BTN_UpdateGraph_3, Me.BTN_CustomGraph_3, Me.BTN_PrintGraph_3)
        Place(Me.PNL_Graph_4_Controls, Me.LBL_MaxX_4, Me.TXT_MaxX_4, Me.BTN_UpdateGraph_4, Me.BTN_CustomGraph_4, Me.BTN_PrintGraph_4)
        Place(Me.PNL_Graph_5_Controls, Me.LBL_MaxX_5, Me.TXT_MaxX_5, Me.BTN_UpdateGraph_5, Me.BTN_CustomGraph_5, Me.BTN_PrintGraph_5)
        Me.TAB_Graph_0.Controls.AddRange(New Control() {Me.GRA_Curve_0, Me.PNL_Graph_0_Controls})
        Me.TAB_Graph_1.Controls.AddRange(New Control() {Me.GRA_Curve_1, Me.PNL_Graph_1_Controls})
        Me.TAB_Graph_2.Controls.AddRange(New Control() {Me.GRA_Curve_2, Me.PNL_Graph_2_Controls})
        Me.TAB_Graph_3.Controls.AddRange(New Control() {Me.GRA_Curve_3, Me.PNL_Graph_3_Controls})
        Me.TAB_Graph_4.Controls.AddRange(New Control() {Me.GRA_Curve_4, Me.PNL_Graph_4_Controls})
        Me.TAB_Graph_5.Controls.AddRange(New Control() {Me.GRA_Curve_5, Me.PNL_Graph_5_Controls})
        Me.TAB_Data.TabPages.AddRange(Me.TAB_PumpData, Me.TAB_ConfigData, Me.TAB_EnthalpyData, Me.TAB_Graph_0, Me.TAB_Graph_1, Me.TAB_Graph_2, Me.TAB_Graph_3, Me.TAB_Graph_4, Me.TAB_Graph_5)
        Me.PNL_CurveData.Controls.Add(Me.TAB_Data)
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mCopy, Me.mPaste, Me.mClear, Me.mImport, Me.ToolStripSeparator1, Me.mChangeMaxDataPoints})
        Me.Controls.AddRange(New Control() {Me.PNL_CurveData, Me.PNL_SolidProps, Me.PNL_FluidProps, Me.PNL_RefDensity, Me.PNL_PumpConfigType, Me.PNL_PumpConfigs, Me.PNL_OKCancelHelp})
        '
        'The handlers that name their control but carry no Handles clause
        '
        AddHandler Me.CMB_CurveOrder.SelectedIndexChanged, AddressOf CMB_CurveOrder_SelectedIndexChanged
        AddHandler Me.CMB_ImpellerDia.TextChanged, AddressOf CMB_ImpellerDia_TextChanged
        AddHandler Me.CMB_ImpellerDiaUnits.SelectedIndexChanged, AddressOf CMB_ImpellerDiaUnits_SelectedIndexChanged
        AddHandler Me.CMB_RPM.TextChanged, AddressOf CMB_RPM_TextChanged
        AddHandler Me.BTN_UpdateGraph_0.Click, AddressOf BTN_UpdateGraph_0_Click
        AddHandler Me.BTN_UpdateGraph_1.Click, AddressOf BTN_UpdateGraph_1_Click
        AddHandler Me.BTN_UpdateGraph_2.Click, AddressOf BTN_UpdateGraph_2_Click
        AddHandler Me.BTN_UpdateGraph_3.Click, AddressOf BTN_UpdateGraph_3_Click
        AddHandler Me.BTN_UpdateGraph_4.Click, AddressOf BTN_UpdateGraph_4_Click
        AddHandler Me.BTN_UpdateGraph_5.Click, AddressOf BTN_UpdateGraph_5_Click
        AddHandler Me.TXT_MaxX_0.Leave, AddressOf TXT_MaxX_0_Leave
        AddHandler Me.TXT_MaxX_1.Leave, AddressOf TXT_MaxX_1_Leave
        AddHandler Me.TXT_MaxX_2.Leave, AddressOf TXT_MaxX_2_Leave
        AddHandler Me.TXT_MaxX_3.Leave, AddressOf TXT_MaxX_3_Leave
        AddHandler Me.TXT_MaxX_4.Leave, AddressOf TXT_MaxX_4_Leave
        AddHandler Me.TXT_MaxX_5.Leave, AddressOf TXT_MaxX_5_Leave
        AddHandler Me.CMB_SolidTemperatureUnits.SelectedIndexChanged, AddressOf CMB_SolidTemperatureUnits_SelectedIndexChanged
        AddHandler Me.mEditGrid.ItemClicked, AddressOf mEditGrid_ItemClicked
        AddHandler Me.OPT_WaterSTP.CheckedChanged, AddressOf OPT_WaterSTP_CheckedChanged
        AddHandler Me.OPT_NoDensityCorrection.CheckedChanged, AddressOf OPT_NoDensityCorrection_CheckedChanged
        AddHandler Me.OPT_UserSpecified.CheckedChanged, AddressOf OPT_UserSpecified_CheckedChanged
        AddHandler Me.BTN_RefDesnityInfo.Click, AddressOf BTN_RefDesnityInfo_Click
        AddHandler Me.BTN_PrintGraph_0.Click, AddressOf BTN_PrintGraph_0_Click
        AddHandler Me.BTN_PrintGraph_1.Click, AddressOf BTN_PrintGraph_1_Click
        AddHandler Me.BTN_PrintGraph_2.Click, AddressOf BTN_PrintGraph_2_Click
        AddHandler Me.BTN_PrintGraph_3.Click, AddressOf BTN_PrintGraph_3_Click
        AddHandler Me.BTN_PrintGraph_4.Click, AddressOf BTN_PrintGraph_4_Click
        AddHandler Me.BTN_PrintGraph_5.Click, AddressOf BTN_PrintGraph_5_Click
        AddHandler Me.BTN_CustomGraph_0.Click, AddressOf BTN_CustomGraph_0_Click
        AddHandler Me.BTN_CustomGraph_1.Click, AddressOf BTN_CustomGraph_1_Click
        AddHandler Me.BTN_CustomGraph_2.Click, AddressOf BTN_CustomGraph_2_Click
        AddHandler Me.BTN_CustomGraph_3.Click, AddressOf BTN_CustomGraph_3_Click
        AddHandler Me.BTN_CustomGraph_4.Click, AddressOf BTN_CustomGraph_4_Click
        AddHandler Me.BTN_CustomGraph_5.Click, AddressOf BTN_CustomGraph_5_Click
        AddHandler Me.OPT_PORUserSpec.CheckedChanged, AddressOf OPT_PORUserSpec_CheckedChanged
        AddHandler Me.CMB_HIStandard.SelectedValueChanged, AddressOf CMB_HIStandard_SelectedValueChanged
        AddHandler Me.OPT_PORNone.CheckedChanged, AddressOf OPT_PORNone_CheckedChanged
        AddHandler Me.OPT_AORUserSpec.CheckedChanged, AddressOf OPT_AORUserSpec_CheckedChanged
        AddHandler Me.TXT_PORLow.Click, AddressOf TXT_PORLow_Click
        AddHandler Me.TXT_PORHigh.Click, AddressOf TXT_PORHigh_Click
        AddHandler Me.TXT_AORLowFlowFullSpeed.Click, AddressOf TXT_AORLowFlowFullSpeed_Click
        AddHandler Me.TXT_AORLowFlowMinSpeed.Click, AddressOf TXT_AORLowFlowMinSpeed_Click
        AddHandler Me.mEditGrid.Opening, AddressOf mEditGrid_Opening
        AddHandler Me.CMB_D50_Units.SelectedIndexChanged, AddressOf CMB_D50_Units_SelectedIndexChanged
        ' With mesh data the d50 and d85 boxes are read-only: they follow the mesh grid as it is edited
        AddHandler Me.GRD_MeshData.AfterEdit, AddressOf UpdateD50D85FromGrid
        Me.ClientSize = New Size(860, 560)
        Me.Name = "CurveFit_Form"
        Me.Text = "Curve Fit"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
    End Sub

End Class

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OPT_SlurryType_Basic = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryType_Advanced = New System.Windows.Forms.RadioButton()
        Me.BTN_EditSolidDB = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.BTN_EditFluids = New System.Windows.Forms.Button()
        Me.SSTab = New CodeBase.AFTTab()
        Me.SSTab_FluidData = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel()
        Me.OPT_Database_RefProp = New System.Windows.Forms.RadioButton()
        Me.OPT_Database_ASMESteam = New System.Windows.Forms.RadioButton()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.FRM_ChempakPhase = New System.Windows.Forms.GroupBox()
        Me.OPT_Phase_Gas = New System.Windows.Forms.RadioButton()
        Me.OPT_Phase_Liquid = New System.Windows.Forms.RadioButton()
        Me.FRM_Constant = New System.Windows.Forms.GroupBox()
        Me.TXT_SlurryThermCondAdv = New System.Windows.Forms.TextBox()
        Me.TXT_SlurrySpecificHeatAdv = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryBulkModulusAdv = New System.Windows.Forms.TextBox()
        Me.CHK_ViscosityOverrideAdv = New System.Windows.Forms.CheckBox()
        Me.TXT_SlurryVaporPressureAdv = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryDensityAdv = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryViscosityAdv = New System.Windows.Forms.TextBox()
        Me.TXT_ThermalConductivity = New System.Windows.Forms.TextBox()
        Me.CMB_ThermalConductivityUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SpecificHeat = New System.Windows.Forms.TextBox()
        Me.CMB_SpecificHeatUnits = New CodeBase.AFTUnitComboBox()
        Me.BTN_Calculate = New System.Windows.Forms.Button()
        Me.CMB_TemperatureUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_DensityUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_ViscosityUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_Viscosity = New System.Windows.Forms.TextBox()
        Me.TXT_Density = New System.Windows.Forms.TextBox()
        Me.TXT_VaporPressure = New System.Windows.Forms.TextBox()
        Me.CMB_VaporPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_Temperature = New System.Windows.Forms.TextBox()
        Me.TXT_Pressure = New System.Windows.Forms.TextBox()
        Me.CMB_PressureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_BulkModulus = New System.Windows.Forms.TextBox()
        Me.CMB_BulkModulusUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_SlurryHeaderAdv = New System.Windows.Forms.Label()
        Me.LBL_PureFluidHeaderAdv = New System.Windows.Forms.Label()
        Me.LBL_ThermalConductivity = New System.Windows.Forms.Label()
        Me.LBL_SpecificHeat = New System.Windows.Forms.Label()
        Me.LBL_TempRange = New System.Windows.Forms.Label()
        Me.LBL_Temperature = New System.Windows.Forms.Label()
        Me.LBL_Viscosity = New System.Windows.Forms.Label()
        Me.LBL_Density = New System.Windows.Forms.Label()
        Me.LBL_VaporPressure = New System.Windows.Forms.Label()
        Me.LBL_Optional = New System.Windows.Forms.Label()
        Me.LBL_Pressure = New System.Windows.Forms.Label()
        Me.LBL_BulkModulus = New System.Windows.Forms.Label()
        Me.LBL_Optional_BulkModulus = New System.Windows.Forms.Label()
        Me.OPT_Database_RENVEVIAStandard = New System.Windows.Forms.RadioButton()
        Me.OPT_Database_AFTStandard = Me.OPT_Database_RENVEVIAStandard ' one button, known by both names
        Me.OPT_Database_Unspecified = New System.Windows.Forms.RadioButton()
        Me.BTN_Add = New System.Windows.Forms.Button()
        Me.OPT_Database_Chempak = New System.Windows.Forms.RadioButton()
        Me.BTN_Remove = New System.Windows.Forms.Button()
        Me.FRM_PropertyAccuracy = New System.Windows.Forms.GroupBox()
        Me.OPT_PropertyAccuracy_High = New System.Windows.Forms.RadioButton()
        Me.OPT_PropertyAccuracy_Standard = New System.Windows.Forms.RadioButton()
        Me.BTN_ResetAlias = New System.Windows.Forms.Button()
        Me.FRM_MixFractionBasis = New System.Windows.Forms.GroupBox()
        Me.OPT_MixtureFraction_Mass = New System.Windows.Forms.RadioButton()
        Me.OPT_MixtureFraction_Mole = New System.Windows.Forms.RadioButton()
        Me.BTN_EditMixture = New System.Windows.Forms.Button()
        Me.BTN_AddToDatabase = New System.Windows.Forms.Button()
        Me.TXT_Alias = New System.Windows.Forms.TextBox()
        Me.TVW_ProjectFluids = New System.Windows.Forms.TreeView()
        Me.LVW_AvailableFluids = New System.Windows.Forms.ListView()
        Me.BTN_CreateMixture = New System.Windows.Forms.Button()
        Me.OPT_Database_BayerLiquor = New System.Windows.Forms.RadioButton()
        Me.LBL_Looking = New System.Windows.Forms.Label()
        Me.LBL_AvailableFluids = New System.Windows.Forms.Label()
        Me.LBL_ProjectFluids = New System.Windows.Forms.Label()
        Me.LBL_Alias = New System.Windows.Forms.Label()
        Me.FRM_BayerLiquor = New System.Windows.Forms.GroupBox()
        Me.TXT_BayerTOC = New System.Windows.Forms.TextBox()
        Me.TXT_BayerSO4 = New System.Windows.Forms.TextBox()
        Me.TXT_BayerCl = New System.Windows.Forms.TextBox()
        Me.TXT_BayerA = New System.Windows.Forms.TextBox()
        Me.TXT_BayerTC = New System.Windows.Forms.TextBox()
        Me.TXT_BayerTA = New System.Windows.Forms.TextBox()
        Me.LBL_GpL_TOC = New System.Windows.Forms.Label()
        Me.LBL_GpL_SO4 = New System.Windows.Forms.Label()
        Me.LBL_GpL_Cl = New System.Windows.Forms.Label()
        Me.LBL_GpL_A = New System.Windows.Forms.Label()
        Me.LBL_GpL_TC = New System.Windows.Forms.Label()
        Me.LBL_GpL_TA = New System.Windows.Forms.Label()
        Me.LBL_BayerTOC = New System.Windows.Forms.Label()
        Me.LBL_BayerSO4 = New System.Windows.Forms.Label()
        Me.LBL_BayerCl = New System.Windows.Forms.Label()
        Me.LBL_BayerA = New System.Windows.Forms.Label()
        Me.LBL_BayerTC = New System.Windows.Forms.Label()
        Me.LBL_BayerTA = New System.Windows.Forms.Label()
        Me.SSTab_SlurryData = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel()
        Me.FRM_VsmCalc = New System.Windows.Forms.GroupBox()
        Me.CMB_VSMCalcMethod = New CodeBase.AFTComboBox()
        Me.TXT_VsmValue = New System.Windows.Forms.TextBox()
        Me.CMB_VsmUnits = New CodeBase.AFTUnitComboBox()
        Me.FRM_CalcMethod = New System.Windows.Forms.GroupBox()
        Me.OPT_SlurryCalcMethod_Minimal = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryCalcMethod_Simplified = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryCalcMethod_Detailed = New System.Windows.Forms.RadioButton()
        Me.FRM_SlurryProps = New System.Windows.Forms.GroupBox()
        Me.CMB_SlurryBulkModulusUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_PureFluidBulkModulus = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryBulkModulus = New System.Windows.Forms.TextBox()
        Me.LBL_SlurryBulkModulus = New System.Windows.Forms.Label()
        Me.CMB_BedCbUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_BedCb = New System.Windows.Forms.TextBox()
        Me.LBL_BedCb = New System.Windows.Forms.Label()
        Me.TXT_Mus = New System.Windows.Forms.TextBox()
        Me.CMB_SlurryModel = New CodeBase.AFTComboBox()
        Me.TXT_SlurryAlias = New System.Windows.Forms.TextBox()
        Me.BTN_SlurryResetAlias = New System.Windows.Forms.Button()
        Me.CHK_SlurryViscosityOverride = New System.Windows.Forms.CheckBox()
        Me.CMB_SlurryDensityUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_SlurryViscosityUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_PureFluidViscosity = New System.Windows.Forms.TextBox()
        Me.TXT_PureFluidDensity = New System.Windows.Forms.TextBox()
        Me.TXT_PureFluidVP = New System.Windows.Forms.TextBox()
        Me.CMB_SlurryVPUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SlurryViscosity = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryDensity = New System.Windows.Forms.TextBox()
        Me.TXT_SlurryVP = New System.Windows.Forms.TextBox()
        Me.BTN_CalcSlurryProps = New System.Windows.Forms.Button()
        Me.CMB_SlurryConcType = New CodeBase.AFTComboBox()
        Me.CMB_SolidConcentrationUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SolidAmount = New System.Windows.Forms.TextBox()
        Me.LBL_Mus = New System.Windows.Forms.Label()
        Me.LBL_SlurryViscModel = New System.Windows.Forms.Label()
        Me.LBL_SlurryAlias = New System.Windows.Forms.Label()
        Me.LBL_SlurryViscosity = New System.Windows.Forms.Label()
        Me.LBL_SlurryDensity = New System.Windows.Forms.Label()
        Me.LBL_SlurryVaporPressure = New System.Windows.Forms.Label()
        Me.LBL_SlurryHeaderFluid = New System.Windows.Forms.Label()
        Me.LBL_SlurryHeaderSlurry = New System.Windows.Forms.Label()
        Me.LBL_SolidAmount = New System.Windows.Forms.Label()
        Me.LBL_ConcType = New System.Windows.Forms.Label()
        Me.FRM_SolidProps = New System.Windows.Forms.GroupBox()
        Me.CHK_SolidBulkModulusOverride = New System.Windows.Forms.CheckBox()
        Me.CMB_SolidBulkModulusUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SolidBulkModulus = New System.Windows.Forms.TextBox()
        Me.LBL_SolidBulkModulus = New System.Windows.Forms.Label()
        Me.FRM_TermVelParam = New System.Windows.Forms.GroupBox()
        Me.OPT_TermVelParam_K = New System.Windows.Forms.RadioButton()
        Me.OPT_TermVelParam_Xi = New System.Windows.Forms.RadioButton()
        Me.TXT_SolidTermVelParam = New System.Windows.Forms.TextBox()
        Me.CHK_SolidTermVelParamOverride = New System.Windows.Forms.CheckBox()
        Me.FRM_MExponent = New System.Windows.Forms.GroupBox()
        Me.TXT_SolidM = New System.Windows.Forms.TextBox()
        Me.CHK_SolidMOverride = New System.Windows.Forms.CheckBox()
        Me.BTN_SlurryCalcM = New System.Windows.Forms.Button()
        Me.OPT_SolidMCalc_User = New System.Windows.Forms.RadioButton()
        Me.OPT_SolidMCalc_Calculated = New System.Windows.Forms.RadioButton()
        Me.CMB_SolidD85Units = New CodeBase.AFTUnitComboBox()
        Me.CHK_SolidD85Override = New System.Windows.Forms.CheckBox()
        Me.CHK_SolidD50Override = New System.Windows.Forms.CheckBox()
        Me.CHK_SolidDensityOverride = New System.Windows.Forms.CheckBox()
        Me.TXT_SolidD85 = New System.Windows.Forms.TextBox()
        Me.CMB_SolidD50Units = New CodeBase.AFTUnitComboBox()
        Me.TXT_SolidD50 = New System.Windows.Forms.TextBox()
        Me.CMB_SolidDensityUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SolidDensity = New System.Windows.Forms.TextBox()
        Me.CMB_SolidName = New CodeBase.AFTComboBox()
        Me.OPT_SolidSource_User = New System.Windows.Forms.RadioButton()
        Me.OPT_SolidSource_Database = New System.Windows.Forms.RadioButton()
        Me.OPT_SolidSource_NoSolids = New System.Windows.Forms.RadioButton()
        Me.LBL_SolidD50 = New System.Windows.Forms.Label()
        Me.LBL_SolidProps = New System.Windows.Forms.Label()
        Me.LBL_SolidD85 = New System.Windows.Forms.Label()
        Me.LBL_SolidDensity = New System.Windows.Forms.Label()
        Me.FRM_FluidProps = New System.Windows.Forms.GroupBox()
        Me.CMB_SimpleTemperatureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_SimpleTemperature = New System.Windows.Forms.TextBox()
        Me.LBL_SimpleTempRange = New System.Windows.Forms.Label()
        Me.LBL_SimpleFluidWater = New System.Windows.Forms.Label()
        Me.LBL_SimpleFluidName = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SSTab_ViscosityModel = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel()
        Me.TXT_NewtonianOnlyWarning = New System.Windows.Forms.TextBox()
        Me.FRM_Nonnewtonian = New System.Windows.Forms.Panel()
        Me.LBL_PlasticViscosity = New System.Windows.Forms.Label()
        Me.CMB_ViscModelUnits_K = New CodeBase.AFTUnitComboBox()
        Me.LBL_ViscModelValue_K = New System.Windows.Forms.Label()
        Me.CMB_ViscModelUnits_n = New CodeBase.AFTUnitComboBox()
        Me.LBL_ViscModelValue_n = New System.Windows.Forms.Label()
        Me.TXT_ViscModelValue_K = New System.Windows.Forms.TextBox()
        Me.TXT_ViscModelValue_n = New System.Windows.Forms.TextBox()
        Me.CMB_ViscModelUnits_HB = New CodeBase.AFTUnitComboBox()
        Me.TXT_ViscModelValue_HB = New System.Windows.Forms.TextBox()
        Me.LBL_ViscModelValue_HB = New System.Windows.Forms.Label()
        Me.BTN_EnterScaledData = New System.Windows.Forms.Button()
        Me.FRM_NSLConstantCalculation = New System.Windows.Forms.Panel()
        Me.BTN_NSLConstantCalculation = New System.Windows.Forms.Button()
        Me.OPT_NSLConstantCalculation_Rheological = New System.Windows.Forms.RadioButton()
        Me.OPT_NSLConstantCalculation_User = New System.Windows.Forms.RadioButton()
        Me.CMB_ViscModel = New CodeBase.AFTComboBox()
        Me.IMG_PowerLaw = New System.Windows.Forms.PictureBox()
        Me.IMG_Bingham = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FRM_PulpStock = New System.Windows.Forms.Panel()
        Me.FRM_Correction = New System.Windows.Forms.GroupBox()
        Me.TXT_Correction = New System.Windows.Forms.TextBox()
        Me.OPT_CorrectionFactor_User = New System.Windows.Forms.RadioButton()
        Me.OPT_CorrectionFactor_Automatic = New System.Windows.Forms.RadioButton()
        Me.CMB_PulpModel = New CodeBase.AFTComboBox()
        Me.TXT_Dryness = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LBL_Dryness = New System.Windows.Forms.Label()
        Me.SSTab_SystemData = New CodeBase.AFTTabPage()
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel()
        Me.FRM_Environment = New System.Windows.Forms.GroupBox()
        Me.BTN_PAmbientTable = New System.Windows.Forms.Button()
        Me.TXT_SubZeroDensity = New System.Windows.Forms.TextBox()
        Me.CMB_SubZeroDensityUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_SubZeroDensity = New System.Windows.Forms.Label()
        Me.OPT_PAmbientTable = New System.Windows.Forms.RadioButton()
        Me.OPT_SubZeroDensity = New System.Windows.Forms.RadioButton()
        Me.OPT_ConstantAmbientPressure = New System.Windows.Forms.RadioButton()
        Me.BTN_VariableG = New System.Windows.Forms.Button()
        Me.TXT_AmbientPressure = New System.Windows.Forms.TextBox()
        Me.CMB_AmbientPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.TXT_Gravity = New System.Windows.Forms.TextBox()
        Me.LBL_AmbientPressure = New System.Windows.Forms.Label()
        Me.LBL_Gravity = New System.Windows.Forms.Label()
        Me.FRM_Transition = New System.Windows.Forms.GroupBox()
        Me.TXT_Turbulent = New System.Windows.Forms.TextBox()
        Me.TXT_Laminar = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FRM_NSLFittings = New System.Windows.Forms.GroupBox()
        Me.CHK_ATKFImproved = New System.Windows.Forms.CheckBox()
        Me.BTN_SetAsDefault = New System.Windows.Forms.Button()
        Me.BTN_UserDefault = New System.Windows.Forms.Button()
        Me.BTN_NonNewtonianAppDefault = New System.Windows.Forms.Button()
        Me.CHK_ATKFInTurbulent = New System.Windows.Forms.CheckBox()
        Me.FRM_NonNewtonianJctsApply = New System.Windows.Forms.GroupBox()
        Me.BTN_NonNewtonianJctsNone = New System.Windows.Forms.Button()
        Me.BTN_NonNewtonianJctsAll = New System.Windows.Forms.Button()
        Me.LST_NonNewtonianJctApply = New CodeBase.AFTCheckedListBox()
        Me.FRM_KNonNewtonian = New System.Windows.Forms.GroupBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_JctK = New System.Windows.Forms.CheckBox()
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses = New System.Windows.Forms.CheckBox()
        Me.BTN_ATKFInfo = New System.Windows.Forms.Button()
        Me.TXT_ATKFWarning = New System.Windows.Forms.RichTextBox()
        Me.OPT_Fittings_None = New System.Windows.Forms.RadioButton()
        Me.OPT_Fittings_FrictionRatio = New System.Windows.Forms.RadioButton()
        Me.OPT_Fittings_EqLen = New System.Windows.Forms.RadioButton()
        Me.LBL_PropNote = New System.Windows.Forms.Label()
        Me.OPT_PropertyVariation_HTMultFluid = New System.Windows.Forms.RadioButton()
        Me.OPT_PropertyVariation_Constant = New System.Windows.Forms.RadioButton()
        Me.OPT_PropertyVariation_HT = New System.Windows.Forms.RadioButton()
        Me.OPT_PropertyVariation_Variable = New System.Windows.Forms.RadioButton()
        Me.CHK_ConstantDensity = New System.Windows.Forms.CheckBox()
        Me.LBL_ReadOnly = New System.Windows.Forms.Label()
        Me.cmData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mFluidData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mViscosityModelData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mSystemData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mSlurryData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mAllData = New System.Windows.Forms.ToolStripMenuItem()
        Me.BTN_SameAsParent = New CodeBase.AFTButtonSplit()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LBL_DisableInfo = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PNL_FluidGroups = New System.Windows.Forms.Panel()
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab.SuspendLayout()
        Me.SSTab_FluidData.SuspendLayout()
        Me._FRM_TabFolder_0.SuspendLayout()
        Me.FRM_ChempakPhase.SuspendLayout()
        Me.FRM_Constant.SuspendLayout()
        Me.FRM_PropertyAccuracy.SuspendLayout()
        Me.FRM_MixFractionBasis.SuspendLayout()
        Me.FRM_BayerLiquor.SuspendLayout()
        Me.SSTab_SlurryData.SuspendLayout()
        Me._FRM_TabFolder_1.SuspendLayout()
        Me.FRM_VsmCalc.SuspendLayout()
        Me.FRM_CalcMethod.SuspendLayout()
        Me.FRM_SlurryProps.SuspendLayout()
        Me.FRM_SolidProps.SuspendLayout()
        Me.FRM_TermVelParam.SuspendLayout()
        Me.FRM_MExponent.SuspendLayout()
        Me.FRM_FluidProps.SuspendLayout()
        Me.SSTab_ViscosityModel.SuspendLayout()
        Me._FRM_TabFolder_2.SuspendLayout()
        Me.FRM_Nonnewtonian.SuspendLayout()
        Me.FRM_NSLConstantCalculation.SuspendLayout()
        CType(Me.IMG_PowerLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IMG_Bingham, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_PulpStock.SuspendLayout()
        Me.FRM_Correction.SuspendLayout()
        Me.SSTab_SystemData.SuspendLayout()
        Me._FRM_TabFolder_3.SuspendLayout()
        Me.FRM_Environment.SuspendLayout()
        Me.FRM_Transition.SuspendLayout()
        Me.FRM_NSLFittings.SuspendLayout()
        Me.FRM_NonNewtonianJctsApply.SuspendLayout()
        Me.FRM_KNonNewtonian.SuspendLayout()
        Me.cmData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OPT_SlurryType_Basic
        '
        Me.OPT_SlurryType_Basic.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryType_Basic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryType_Basic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryType_Basic.Location = New System.Drawing.Point(30, 169)
        Me.OPT_SlurryType_Basic.Name = "OPT_SlurryType_Basic"
        Me.OPT_SlurryType_Basic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Basic.Size = New System.Drawing.Size(134, 23)
        Me.OPT_SlurryType_Basic.TabIndex = 0
        Me.OPT_SlurryType_Basic.TabStop = True
        Me.OPT_SlurryType_Basic.Tag = "1"
        Me.OPT_SlurryType_Basic.Text = "Basic Water Slurry Input"
        Me.OPT_SlurryType_Basic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.OPT_SlurryType_Basic, "Enables Basic Water-Based Slurry Modeling")
        Me.OPT_SlurryType_Basic.UseVisualStyleBackColor = False
        '
        'OPT_SlurryType_Advanced
        '
        Me.OPT_SlurryType_Advanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryType_Advanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryType_Advanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryType_Advanced.Location = New System.Drawing.Point(166, 169)
        Me.OPT_SlurryType_Advanced.Name = "OPT_SlurryType_Advanced"
        Me.OPT_SlurryType_Advanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Advanced.Size = New System.Drawing.Size(124, 23)
        Me.OPT_SlurryType_Advanced.TabIndex = 1
        Me.OPT_SlurryType_Advanced.TabStop = True
        Me.OPT_SlurryType_Advanced.Tag = "2"
        Me.OPT_SlurryType_Advanced.Text = "Advanced Slurry Input"
        Me.OPT_SlurryType_Advanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.OPT_SlurryType_Advanced, "Enables Advanced Slurry Modeling Features")
        Me.OPT_SlurryType_Advanced.UseVisualStyleBackColor = False
        '
        'BTN_EditSolidDB
        '
        Me.BTN_EditSolidDB.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_EditSolidDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_EditSolidDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_EditSolidDB.Location = New System.Drawing.Point(278, 232)
        Me.BTN_EditSolidDB.Name = "BTN_EditSolidDB"
        Me.BTN_EditSolidDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_EditSolidDB.Size = New System.Drawing.Size(135, 27)
        Me.BTN_EditSolidDB.TabIndex = 5
        Me.BTN_EditSolidDB.Text = "Edit Solids Library..."
        Me.BTN_EditSolidDB.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(224, 206)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(90, 27)
        Me.BTN_OK.TabIndex = 6
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(320, 206)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Cancel.TabIndex = 7
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(15, 136)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Help.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Help.TabIndex = 8
        Me.BTN_Help.Text = "&Help"
        Me.BTN_Help.UseVisualStyleBackColor = False
        Me.BTN_Help.Visible = False
        '
        'BTN_EditFluids
        '
        Me.BTN_EditFluids.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_EditFluids.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_EditFluids.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_EditFluids.Location = New System.Drawing.Point(17, 232)
        Me.BTN_EditFluids.Name = "BTN_EditFluids"
        Me.BTN_EditFluids.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_EditFluids.Size = New System.Drawing.Size(119, 27)
        Me.BTN_EditFluids.TabIndex = 3
        Me.BTN_EditFluids.Text = "&Edit Fluid List..."
        Me.BTN_EditFluids.UseVisualStyleBackColor = False
        '
        'SSTab
        '
        Me.SSTab.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.SSTab.Controls.Add(Me.SSTab_FluidData)
        Me.SSTab.Controls.Add(Me.SSTab_SlurryData)
        Me.SSTab.Controls.Add(Me.SSTab_ViscosityModel)
        Me.SSTab.Controls.Add(Me.SSTab_SystemData)
        Me.SSTab.ImageList = Nothing
        Me.SSTab.Location = New System.Drawing.Point(3, 17)
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.SelectedTab = Me.SSTab_FluidData
        Me.SSTab.SelectedTabPage = Me.SSTab_FluidData
        Me.SSTab.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.SSTab.ShowTabs = True
        Me.SSTab.Size = New System.Drawing.Size(170, 122)
        Me.SSTab.TabIndex = 2
        Me.SSTab.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.SSTab_FluidData, Me.SSTab_SlurryData, Me.SSTab_ViscosityModel, Me.SSTab_SystemData})
        Me.SSTab.TabsSpacing = 0
        '
        'SSTab_FluidData
        '
        Me.SSTab_FluidData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_FluidData.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_FluidData.Controls.Add(Me._FRM_TabFolder_0)
        Me.SSTab_FluidData.Name = "SSTab_FluidData"
        Me.SSTab_FluidData.Size = New System.Drawing.Size(168, 97)
        Me.SSTab_FluidData.TabVisible = True
        Me.SSTab_FluidData.Text = "&Fluid Data"
        '
        '_FRM_TabFolder_0
        '
        Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_RefProp)
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_ASMESteam)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_Search)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ChempakPhase)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_Constant)
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_RENVEVIAStandard)
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_Unspecified)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_Add)
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_Chempak)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_Remove)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_PropertyAccuracy)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_ResetAlias)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_MixFractionBasis)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_EditMixture)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_AddToDatabase)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_Alias)
        Me._FRM_TabFolder_0.Controls.Add(Me.TVW_ProjectFluids)
        Me._FRM_TabFolder_0.Controls.Add(Me.LVW_AvailableFluids)
        Me._FRM_TabFolder_0.Controls.Add(Me.BTN_CreateMixture)
        Me._FRM_TabFolder_0.Controls.Add(Me.OPT_Database_BayerLiquor)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_Looking)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_AvailableFluids)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_ProjectFluids)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_Alias)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_BayerLiquor)
        Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_0.Size = New System.Drawing.Size(168, 97)
        Me._FRM_TabFolder_0.TabIndex = 0
        '
        'OPT_Database_RefProp
        '
        Me.OPT_Database_RefProp.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_RefProp.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_RefProp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_RefProp.Location = New System.Drawing.Point(138, 34)
        Me.OPT_Database_RefProp.Name = "OPT_Database_RefProp"
        Me.OPT_Database_RefProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_RefProp.Size = New System.Drawing.Size(121, 17)
        Me.OPT_Database_RefProp.TabIndex = 4
        Me.OPT_Database_RefProp.TabStop = True
        Me.OPT_Database_RefProp.Tag = "6"
        Me.OPT_Database_RefProp.Text = "NIST REFPROP"
        Me.OPT_Database_RefProp.UseVisualStyleBackColor = False
        '
        'OPT_Database_ASMESteam
        '
        Me.OPT_Database_ASMESteam.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_ASMESteam.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_ASMESteam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_ASMESteam.Location = New System.Drawing.Point(138, 15)
        Me.OPT_Database_ASMESteam.Name = "OPT_Database_ASMESteam"
        Me.OPT_Database_ASMESteam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_ASMESteam.Size = New System.Drawing.Size(125, 17)
        Me.OPT_Database_ASMESteam.TabIndex = 1
        Me.OPT_Database_ASMESteam.TabStop = True
        Me.OPT_Database_ASMESteam.Tag = "4"
        Me.OPT_Database_ASMESteam.Text = "ASME Steam/&Water"
        Me.OPT_Database_ASMESteam.UseVisualStyleBackColor = False
        '
        'BTN_Search
        '
        Me.BTN_Search.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Search.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Search.Location = New System.Drawing.Point(388, 198)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Search.Size = New System.Drawing.Size(79, 21)
        Me.BTN_Search.TabIndex = 11
        Me.BTN_Search.Text = "Search..."
        Me.BTN_Search.UseVisualStyleBackColor = False
        Me.BTN_Search.Visible = False
        '
        'FRM_ChempakPhase
        '
        Me.FRM_ChempakPhase.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ChempakPhase.Controls.Add(Me.OPT_Phase_Gas)
        Me.FRM_ChempakPhase.Controls.Add(Me.OPT_Phase_Liquid)
        Me.FRM_ChempakPhase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ChempakPhase.Location = New System.Drawing.Point(473, 5)
        Me.FRM_ChempakPhase.Name = "FRM_ChempakPhase"
        Me.FRM_ChempakPhase.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ChempakPhase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ChempakPhase.Size = New System.Drawing.Size(159, 45)
        Me.FRM_ChempakPhase.TabIndex = 23
        Me.FRM_ChempakPhase.TabStop = False
        Me.FRM_ChempakPhase.Text = "Fluid Phase"
        '
        'OPT_Phase_Gas
        '
        Me.OPT_Phase_Gas.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Phase_Gas.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Phase_Gas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Phase_Gas.Location = New System.Drawing.Point(81, 18)
        Me.OPT_Phase_Gas.Name = "OPT_Phase_Gas"
        Me.OPT_Phase_Gas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Phase_Gas.Size = New System.Drawing.Size(66, 19)
        Me.OPT_Phase_Gas.TabIndex = 1
        Me.OPT_Phase_Gas.TabStop = True
        Me.OPT_Phase_Gas.Tag = "1"
        Me.OPT_Phase_Gas.Text = "Gas"
        Me.OPT_Phase_Gas.UseVisualStyleBackColor = False
        '
        'OPT_Phase_Liquid
        '
        Me.OPT_Phase_Liquid.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Phase_Liquid.Checked = True
        Me.OPT_Phase_Liquid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Phase_Liquid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Phase_Liquid.Location = New System.Drawing.Point(9, 18)
        Me.OPT_Phase_Liquid.Name = "OPT_Phase_Liquid"
        Me.OPT_Phase_Liquid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Phase_Liquid.Size = New System.Drawing.Size(66, 19)
        Me.OPT_Phase_Liquid.TabIndex = 0
        Me.OPT_Phase_Liquid.TabStop = True
        Me.OPT_Phase_Liquid.Tag = "0"
        Me.OPT_Phase_Liquid.Text = "Liquid"
        Me.OPT_Phase_Liquid.UseVisualStyleBackColor = False
        '
        'FRM_Constant
        '
        Me.FRM_Constant.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryThermCondAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurrySpecificHeatAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryBulkModulusAdv)
        Me.FRM_Constant.Controls.Add(Me.CHK_ViscosityOverrideAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryVaporPressureAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryDensityAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryViscosityAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_ThermalConductivity)
        Me.FRM_Constant.Controls.Add(Me.CMB_ThermalConductivityUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_SpecificHeat)
        Me.FRM_Constant.Controls.Add(Me.CMB_SpecificHeatUnits)
        Me.FRM_Constant.Controls.Add(Me.BTN_Calculate)
        Me.FRM_Constant.Controls.Add(Me.CMB_TemperatureUnits)
        Me.FRM_Constant.Controls.Add(Me.CMB_DensityUnits)
        Me.FRM_Constant.Controls.Add(Me.CMB_ViscosityUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_Viscosity)
        Me.FRM_Constant.Controls.Add(Me.TXT_Density)
        Me.FRM_Constant.Controls.Add(Me.TXT_VaporPressure)
        Me.FRM_Constant.Controls.Add(Me.CMB_VaporPressureUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_Temperature)
        Me.FRM_Constant.Controls.Add(Me.TXT_Pressure)
        Me.FRM_Constant.Controls.Add(Me.CMB_PressureUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_BulkModulus)
        Me.FRM_Constant.Controls.Add(Me.CMB_BulkModulusUnits)
        Me.FRM_Constant.Controls.Add(Me.LBL_SlurryHeaderAdv)
        Me.FRM_Constant.Controls.Add(Me.LBL_PureFluidHeaderAdv)
        Me.FRM_Constant.Controls.Add(Me.LBL_ThermalConductivity)
        Me.FRM_Constant.Controls.Add(Me.LBL_SpecificHeat)
        Me.FRM_Constant.Controls.Add(Me.LBL_TempRange)
        Me.FRM_Constant.Controls.Add(Me.LBL_Temperature)
        Me.FRM_Constant.Controls.Add(Me.LBL_Viscosity)
        Me.FRM_Constant.Controls.Add(Me.LBL_Density)
        Me.FRM_Constant.Controls.Add(Me.LBL_VaporPressure)
        Me.FRM_Constant.Controls.Add(Me.LBL_Optional)
        Me.FRM_Constant.Controls.Add(Me.LBL_Pressure)
        Me.FRM_Constant.Controls.Add(Me.LBL_BulkModulus)
        Me.FRM_Constant.Controls.Add(Me.LBL_Optional_BulkModulus)
        Me.FRM_Constant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Constant.Location = New System.Drawing.Point(473, 63)
        Me.FRM_Constant.Name = "FRM_Constant"
        Me.FRM_Constant.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Constant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Constant.Size = New System.Drawing.Size(290, 313)
        Me.FRM_Constant.TabIndex = 24
        Me.FRM_Constant.TabStop = False
        Me.FRM_Constant.Text = "Fluid Properties"
        '
        'TXT_SlurryThermCondAdv
        '
        Me.TXT_SlurryThermCondAdv.AcceptsReturn = True
        Me.TXT_SlurryThermCondAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryThermCondAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryThermCondAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryThermCondAdv.Location = New System.Drawing.Point(189, 185)
        Me.TXT_SlurryThermCondAdv.MaxLength = 0
        Me.TXT_SlurryThermCondAdv.Name = "TXT_SlurryThermCondAdv"
        Me.TXT_SlurryThermCondAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryThermCondAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryThermCondAdv.TabIndex = 25
        Me.TXT_SlurryThermCondAdv.Visible = False
        '
        'TXT_SlurrySpecificHeatAdv
        '
        Me.TXT_SlurrySpecificHeatAdv.AcceptsReturn = True
        Me.TXT_SlurrySpecificHeatAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurrySpecificHeatAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurrySpecificHeatAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurrySpecificHeatAdv.Location = New System.Drawing.Point(189, 173)
        Me.TXT_SlurrySpecificHeatAdv.MaxLength = 0
        Me.TXT_SlurrySpecificHeatAdv.Name = "TXT_SlurrySpecificHeatAdv"
        Me.TXT_SlurrySpecificHeatAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurrySpecificHeatAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurrySpecificHeatAdv.TabIndex = 24
        Me.TXT_SlurrySpecificHeatAdv.Visible = False
        '
        'TXT_SlurryBulkModulusAdv
        '
        Me.TXT_SlurryBulkModulusAdv.AcceptsReturn = True
        Me.TXT_SlurryBulkModulusAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryBulkModulusAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryBulkModulusAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryBulkModulusAdv.Location = New System.Drawing.Point(189, 290)
        Me.TXT_SlurryBulkModulusAdv.MaxLength = 0
        Me.TXT_SlurryBulkModulusAdv.Name = "TXT_SlurryBulkModulusAdv"
        Me.TXT_SlurryBulkModulusAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryBulkModulusAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryBulkModulusAdv.TabIndex = 39
        Me.TXT_SlurryBulkModulusAdv.Visible = False
        '
        'CHK_ViscosityOverrideAdv
        '
        Me.CHK_ViscosityOverrideAdv.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ViscosityOverrideAdv.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ViscosityOverrideAdv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ViscosityOverrideAdv.Location = New System.Drawing.Point(189, 264)
        Me.CHK_ViscosityOverrideAdv.Name = "CHK_ViscosityOverrideAdv"
        Me.CHK_ViscosityOverrideAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ViscosityOverrideAdv.Size = New System.Drawing.Size(147, 17)
        Me.CHK_ViscosityOverrideAdv.TabIndex = 36
        Me.CHK_ViscosityOverrideAdv.Text = "Override Slurry Viscosity"
        Me.CHK_ViscosityOverrideAdv.UseVisualStyleBackColor = False
        Me.CHK_ViscosityOverrideAdv.Visible = False
        '
        'TXT_SlurryVaporPressureAdv
        '
        Me.TXT_SlurryVaporPressureAdv.AcceptsReturn = True
        Me.TXT_SlurryVaporPressureAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryVaporPressureAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryVaporPressureAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryVaporPressureAdv.Location = New System.Drawing.Point(189, 280)
        Me.TXT_SlurryVaporPressureAdv.MaxLength = 0
        Me.TXT_SlurryVaporPressureAdv.Name = "TXT_SlurryVaporPressureAdv"
        Me.TXT_SlurryVaporPressureAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryVaporPressureAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryVaporPressureAdv.TabIndex = 37
        Me.TXT_SlurryVaporPressureAdv.Visible = False
        '
        'TXT_SlurryDensityAdv
        '
        Me.TXT_SlurryDensityAdv.AcceptsReturn = True
        Me.TXT_SlurryDensityAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryDensityAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryDensityAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryDensityAdv.Location = New System.Drawing.Point(189, 221)
        Me.TXT_SlurryDensityAdv.MaxLength = 0
        Me.TXT_SlurryDensityAdv.Name = "TXT_SlurryDensityAdv"
        Me.TXT_SlurryDensityAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryDensityAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryDensityAdv.TabIndex = 31
        Me.TXT_SlurryDensityAdv.Visible = False
        '
        'TXT_SlurryViscosityAdv
        '
        Me.TXT_SlurryViscosityAdv.AcceptsReturn = True
        Me.TXT_SlurryViscosityAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryViscosityAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryViscosityAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryViscosityAdv.Location = New System.Drawing.Point(189, 243)
        Me.TXT_SlurryViscosityAdv.MaxLength = 0
        Me.TXT_SlurryViscosityAdv.Name = "TXT_SlurryViscosityAdv"
        Me.TXT_SlurryViscosityAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryViscosityAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryViscosityAdv.TabIndex = 34
        Me.TXT_SlurryViscosityAdv.Visible = False
        '
        'TXT_ThermalConductivity
        '
        Me.TXT_ThermalConductivity.AcceptsReturn = True
        Me.TXT_ThermalConductivity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ThermalConductivity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ThermalConductivity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ThermalConductivity.Location = New System.Drawing.Point(110, 219)
        Me.TXT_ThermalConductivity.MaxLength = 0
        Me.TXT_ThermalConductivity.Name = "TXT_ThermalConductivity"
        Me.TXT_ThermalConductivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ThermalConductivity.Size = New System.Drawing.Size(77, 20)
        Me.TXT_ThermalConductivity.TabIndex = 30
        Me.TXT_ThermalConductivity.Visible = False
        '
        'CMB_ThermalConductivityUnits
        '
        Me.CMB_ThermalConductivityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ThermalConductivityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ThermalConductivityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ThermalConductivityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ThermalConductivityUnits.Location = New System.Drawing.Point(189, 219)
        Me.CMB_ThermalConductivityUnits.Name = "CMB_ThermalConductivityUnits"
        Me.CMB_ThermalConductivityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ThermalConductivityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_ThermalConductivityUnits.TabIndex = 50
        Me.CMB_ThermalConductivityUnits.Visible = False
        '
        'TXT_SpecificHeat
        '
        Me.TXT_SpecificHeat.AcceptsReturn = True
        Me.TXT_SpecificHeat.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SpecificHeat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SpecificHeat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SpecificHeat.Location = New System.Drawing.Point(110, 197)
        Me.TXT_SpecificHeat.MaxLength = 0
        Me.TXT_SpecificHeat.Name = "TXT_SpecificHeat"
        Me.TXT_SpecificHeat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SpecificHeat.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SpecificHeat.TabIndex = 27
        Me.TXT_SpecificHeat.Visible = False
        '
        'CMB_SpecificHeatUnits
        '
        Me.CMB_SpecificHeatUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SpecificHeatUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SpecificHeatUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SpecificHeatUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SpecificHeatUnits.Location = New System.Drawing.Point(189, 197)
        Me.CMB_SpecificHeatUnits.Name = "CMB_SpecificHeatUnits"
        Me.CMB_SpecificHeatUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SpecificHeatUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SpecificHeatUnits.TabIndex = 28
        Me.CMB_SpecificHeatUnits.Visible = False
        '
        'BTN_Calculate
        '
        Me.BTN_Calculate.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Calculate.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Calculate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Calculate.Location = New System.Drawing.Point(69, 84)
        Me.BTN_Calculate.Name = "BTN_Calculate"
        Me.BTN_Calculate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Calculate.Size = New System.Drawing.Size(136, 21)
        Me.BTN_Calculate.TabIndex = 11
        Me.BTN_Calculate.Text = "&Calculate Properties"
        Me.BTN_Calculate.UseVisualStyleBackColor = False
        '
        'CMB_TemperatureUnits
        '
        Me.CMB_TemperatureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TemperatureUnits.Location = New System.Drawing.Point(189, 42)
        Me.CMB_TemperatureUnits.Name = "CMB_TemperatureUnits"
        Me.CMB_TemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TemperatureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_TemperatureUnits.TabIndex = 5
        '
        'CMB_DensityUnits
        '
        Me.CMB_DensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_DensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_DensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_DensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_DensityUnits.Location = New System.Drawing.Point(189, 115)
        Me.CMB_DensityUnits.Name = "CMB_DensityUnits"
        Me.CMB_DensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_DensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_DensityUnits.TabIndex = 16
        '
        'CMB_ViscosityUnits
        '
        Me.CMB_ViscosityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscosityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscosityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscosityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscosityUnits.Location = New System.Drawing.Point(189, 137)
        Me.CMB_ViscosityUnits.Name = "CMB_ViscosityUnits"
        Me.CMB_ViscosityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscosityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_ViscosityUnits.TabIndex = 19
        '
        'TXT_Viscosity
        '
        Me.TXT_Viscosity.AcceptsReturn = True
        Me.TXT_Viscosity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Viscosity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Viscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Viscosity.Location = New System.Drawing.Point(110, 137)
        Me.TXT_Viscosity.MaxLength = 0
        Me.TXT_Viscosity.Name = "TXT_Viscosity"
        Me.TXT_Viscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Viscosity.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Viscosity.TabIndex = 18
        '
        'TXT_Density
        '
        Me.TXT_Density.AcceptsReturn = True
        Me.TXT_Density.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Density.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Density.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Density.Location = New System.Drawing.Point(110, 115)
        Me.TXT_Density.MaxLength = 0
        Me.TXT_Density.Name = "TXT_Density"
        Me.TXT_Density.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Density.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Density.TabIndex = 15
        '
        'TXT_VaporPressure
        '
        Me.TXT_VaporPressure.AcceptsReturn = True
        Me.TXT_VaporPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_VaporPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_VaporPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_VaporPressure.Location = New System.Drawing.Point(110, 160)
        Me.TXT_VaporPressure.MaxLength = 0
        Me.TXT_VaporPressure.Name = "TXT_VaporPressure"
        Me.TXT_VaporPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_VaporPressure.Size = New System.Drawing.Size(77, 20)
        Me.TXT_VaporPressure.TabIndex = 21
        '
        'CMB_VaporPressureUnits
        '
        Me.CMB_VaporPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_VaporPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_VaporPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VaporPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VaporPressureUnits.Location = New System.Drawing.Point(189, 160)
        Me.CMB_VaporPressureUnits.Name = "CMB_VaporPressureUnits"
        Me.CMB_VaporPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_VaporPressureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_VaporPressureUnits.TabIndex = 22
        '
        'TXT_Temperature
        '
        Me.TXT_Temperature.AcceptsReturn = True
        Me.TXT_Temperature.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Temperature.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Temperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Temperature.Location = New System.Drawing.Point(110, 42)
        Me.TXT_Temperature.MaxLength = 0
        Me.TXT_Temperature.Name = "TXT_Temperature"
        Me.TXT_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Temperature.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Temperature.TabIndex = 4
        '
        'TXT_Pressure
        '
        Me.TXT_Pressure.AcceptsReturn = True
        Me.TXT_Pressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Pressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Pressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Pressure.Location = New System.Drawing.Point(110, 19)
        Me.TXT_Pressure.MaxLength = 0
        Me.TXT_Pressure.Name = "TXT_Pressure"
        Me.TXT_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Pressure.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Pressure.TabIndex = 1
        '
        'CMB_PressureUnits
        '
        Me.CMB_PressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PressureUnits.Location = New System.Drawing.Point(189, 19)
        Me.CMB_PressureUnits.Name = "CMB_PressureUnits"
        Me.CMB_PressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PressureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_PressureUnits.TabIndex = 2
        '
        'TXT_BulkModulus
        '
        Me.TXT_BulkModulus.AcceptsReturn = True
        Me.TXT_BulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BulkModulus.Location = New System.Drawing.Point(110, 65)
        Me.TXT_BulkModulus.MaxLength = 0
        Me.TXT_BulkModulus.Name = "TXT_BulkModulus"
        Me.TXT_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BulkModulus.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BulkModulus.TabIndex = 8
        '
        'CMB_BulkModulusUnits
        '
        Me.CMB_BulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_BulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_BulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_BulkModulusUnits.Location = New System.Drawing.Point(189, 65)
        Me.CMB_BulkModulusUnits.Name = "CMB_BulkModulusUnits"
        Me.CMB_BulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_BulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_BulkModulusUnits.TabIndex = 9
        '
        'LBL_SlurryHeaderAdv
        '
        Me.LBL_SlurryHeaderAdv.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryHeaderAdv.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryHeaderAdv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryHeaderAdv.Location = New System.Drawing.Point(189, 102)
        Me.LBL_SlurryHeaderAdv.Name = "LBL_SlurryHeaderAdv"
        Me.LBL_SlurryHeaderAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryHeaderAdv.Size = New System.Drawing.Size(77, 13)
        Me.LBL_SlurryHeaderAdv.TabIndex = 13
        Me.LBL_SlurryHeaderAdv.Text = "Slurry"
        Me.LBL_SlurryHeaderAdv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_SlurryHeaderAdv.Visible = False
        '
        'LBL_PureFluidHeaderAdv
        '
        Me.LBL_PureFluidHeaderAdv.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PureFluidHeaderAdv.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PureFluidHeaderAdv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PureFluidHeaderAdv.Location = New System.Drawing.Point(110, 102)
        Me.LBL_PureFluidHeaderAdv.Name = "LBL_PureFluidHeaderAdv"
        Me.LBL_PureFluidHeaderAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PureFluidHeaderAdv.Size = New System.Drawing.Size(77, 13)
        Me.LBL_PureFluidHeaderAdv.TabIndex = 12
        Me.LBL_PureFluidHeaderAdv.Text = "Pure Fluid"
        Me.LBL_PureFluidHeaderAdv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_PureFluidHeaderAdv.Visible = False
        '
        'LBL_ThermalConductivity
        '
        Me.LBL_ThermalConductivity.AutoSize = True
        Me.LBL_ThermalConductivity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ThermalConductivity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ThermalConductivity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ThermalConductivity.Location = New System.Drawing.Point(12, 221)
        Me.LBL_ThermalConductivity.Name = "LBL_ThermalConductivity"
        Me.LBL_ThermalConductivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()

    End Sub

End Class

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OPT_SlurryType_Basic = New System.Windows.Forms.RadioButton
        Me.OPT_SlurryType_Advanced = New System.Windows.Forms.RadioButton
        Me.BTN_EditSolidDB = New System.Windows.Forms.Button
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.BTN_Help = New System.Windows.Forms.Button
        Me.BTN_EditFluids = New System.Windows.Forms.Button
        Me.SSTab = New CodeBase.AFTTab
        Me.SSTab_FluidData = New CodeBase.AFTTabPage
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel
        Me.SSTab_SlurryData = New CodeBase.AFTTabPage
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel
        Me.FRM_VsmCalc = New System.Windows.Forms.GroupBox
        Me.CMB_VSMCalcMethod = New CodeBase.AFTComboBox
        Me.TXT_VsmValue = New System.Windows.Forms.TextBox
        Me.CMB_VsmUnits = New CodeBase.AFTUnitComboBox
        Me.FRM_CalcMethod = New System.Windows.Forms.GroupBox
        Me.OPT_SlurryCalcMethod_Minimal = New System.Windows.Forms.RadioButton
        Me.OPT_SlurryCalcMethod_Simplified = New System.Windows.Forms.RadioButton
        Me.OPT_SlurryCalcMethod_Detailed = New System.Windows.Forms.RadioButton
        Me.FRM_SlurryProps = New System.Windows.Forms.GroupBox
        Me.CMB_SlurryBulkModulusUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_PureFluidBulkModulus = New System.Windows.Forms.TextBox
        Me.TXT_SlurryBulkModulus = New System.Windows.Forms.TextBox
        Me.LBL_SlurryBulkModulus = New System.Windows.Forms.Label
        Me.CMB_BedCbUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_BedCb = New System.Windows.Forms.TextBox
        Me.LBL_BedCb = New System.Windows.Forms.Label
        Me.TXT_Mus = New System.Windows.Forms.TextBox
        Me.CMB_SlurryModel = New CodeBase.AFTComboBox
        Me.TXT_SlurryAlias = New System.Windows.Forms.TextBox
        Me.BTN_SlurryResetAlias = New System.Windows.Forms.Button
        Me.CHK_SlurryViscosityOverride = New System.Windows.Forms.CheckBox
        Me.CMB_SlurryDensityUnits = New CodeBase.AFTUnitComboBox
        Me.CMB_SlurryViscosityUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_PureFluidViscosity = New System.Windows.Forms.TextBox
        Me.TXT_PureFluidDensity = New System.Windows.Forms.TextBox
        Me.TXT_PureFluidVP = New System.Windows.Forms.TextBox
        Me.CMB_SlurryVPUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SlurryViscosity = New System.Windows.Forms.TextBox
        Me.TXT_SlurryDensity = New System.Windows.Forms.TextBox
        Me.TXT_SlurryVP = New System.Windows.Forms.TextBox
        Me.BTN_CalcSlurryProps = New System.Windows.Forms.Button
        Me.CMB_SlurryConcType = New CodeBase.AFTComboBox
        Me.CMB_SolidConcentrationUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SolidAmount = New System.Windows.Forms.TextBox
        Me.LBL_Mus = New System.Windows.Forms.Label
        Me.LBL_SlurryViscModel = New System.Windows.Forms.Label
        Me.LBL_SlurryAlias = New System.Windows.Forms.Label
        Me.LBL_SlurryViscosity = New System.Windows.Forms.Label
        Me.LBL_SlurryDensity = New System.Windows.Forms.Label
        Me.LBL_SlurryVaporPressure = New System.Windows.Forms.Label
        Me.LBL_SlurryHeaderFluid = New System.Windows.Forms.Label
        Me.LBL_SlurryHeaderSlurry = New System.Windows.Forms.Label
        Me.LBL_SolidAmount = New System.Windows.Forms.Label
        Me.LBL_ConcType = New System.Windows.Forms.Label
        Me.FRM_SolidProps = New System.Windows.Forms.GroupBox
        Me.CHK_UseMeshData = New System.Windows.Forms.CheckBox
        Me.CMB_SolidD100Units = New CodeBase.AFTUnitComboBox
        Me.FRM_MeshData = New System.Windows.Forms.GroupBox
        Me.LBL_SizeMeshType = New System.Windows.Forms.Label
        Me.CMB_SizeMeshType = New CodeBase.AFTComboBox
        Me.TXT_CheckPct = New System.Windows.Forms.TextBox
        Me.GRD_MeshData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.CHK_SolidD100Override = New System.Windows.Forms.CheckBox
        Me.TXT_SolidD100 = New System.Windows.Forms.TextBox
        Me.LBL_SolidD100 = New System.Windows.Forms.Label
        Me.CHK_SolidBulkModulusOverride = New System.Windows.Forms.CheckBox
        Me.CMB_SolidBulkModulusUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SolidBulkModulus = New System.Windows.Forms.TextBox
        Me.LBL_SolidBulkModulus = New System.Windows.Forms.Label
        Me.FRM_TermVelParam = New System.Windows.Forms.GroupBox
        Me.OPT_TermVelParam_K = New System.Windows.Forms.RadioButton
        Me.OPT_TermVelParam_Xi = New System.Windows.Forms.RadioButton
        Me.TXT_SolidTermVelParam = New System.Windows.Forms.TextBox
        Me.CHK_SolidTermVelParamOverride = New System.Windows.Forms.CheckBox
        Me.FRM_MExponent = New System.Windows.Forms.GroupBox
        Me.TXT_SolidM = New System.Windows.Forms.TextBox
        Me.CHK_SolidMOverride = New System.Windows.Forms.CheckBox
        Me.BTN_SlurryCalcM = New System.Windows.Forms.Button
        Me.OPT_SolidMCalc_User = New System.Windows.Forms.RadioButton
        Me.OPT_SolidMCalc_Calculated = New System.Windows.Forms.RadioButton
        Me.CMB_SolidD85Units = New CodeBase.AFTUnitComboBox
        Me.CHK_SolidD85Override = New System.Windows.Forms.CheckBox
        Me.CHK_SolidD50Override = New System.Windows.Forms.CheckBox
        Me.CHK_SolidDensityOverride = New System.Windows.Forms.CheckBox
        Me.TXT_SolidD85 = New System.Windows.Forms.TextBox
        Me.CMB_SolidD50Units = New CodeBase.AFTUnitComboBox
        Me.TXT_SolidD50 = New System.Windows.Forms.TextBox
        Me.CMB_SolidDensityUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SolidDensity = New System.Windows.Forms.TextBox
        Me.CMB_SolidName = New CodeBase.AFTComboBox
        Me.OPT_SolidSource_User = New System.Windows.Forms.RadioButton
        Me.OPT_SolidSource_Database = New System.Windows.Forms.RadioButton
        Me.OPT_SolidSource_NoSolids = New System.Windows.Forms.RadioButton
        Me.LBL_SolidD50 = New System.Windows.Forms.Label
        Me.LBL_SolidProps = New System.Windows.Forms.Label
        Me.LBL_SolidD85 = New System.Windows.Forms.Label
        Me.LBL_SolidDensity = New System.Windows.Forms.Label
        Me.FRM_FluidProps = New System.Windows.Forms.GroupBox
        Me.CMB_SimpleTemperatureUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SimpleTemperature = New System.Windows.Forms.TextBox
        Me.LBL_SimpleTempRange = New System.Windows.Forms.Label
        Me.LBL_SimpleFluidWater = New System.Windows.Forms.Label
        Me.LBL_SimpleFluidName = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.SSTab_ViscosityModel = New CodeBase.AFTTabPage
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel
        Me.TXT_NewtonianOnlyWarning = New System.Windows.Forms.TextBox
        Me.FRM_Nonnewtonian = New System.Windows.Forms.Panel
        Me.LBL_PlasticViscosity = New System.Windows.Forms.Label
        Me.CMB_ViscModelUnits_K = New CodeBase.AFTUnitComboBox
        Me.LBL_ViscModelValue_K = New System.Windows.Forms.Label
        Me.CMB_ViscModelUnits_n = New CodeBase.AFTUnitComboBox
        Me.LBL_ViscModelValue_n = New System.Windows.Forms.Label
        Me.TXT_ViscModelValue_K = New System.Windows.Forms.TextBox
        Me.TXT_ViscModelValue_n = New System.Windows.Forms.TextBox
        Me.CMB_ViscModelUnits_HB = New CodeBase.AFTUnitComboBox
        Me.TXT_ViscModelValue_HB = New System.Windows.Forms.TextBox
        Me.LBL_ViscModelValue_HB = New System.Windows.Forms.Label
        Me.BTN_EnterScaledData = New System.Windows.Forms.Button
        Me.FRM_NSLConstantCalculation = New System.Windows.Forms.Panel
        Me.BTN_NSLConstantCalculation = New System.Windows.Forms.Button
        Me.OPT_NSLConstantCalculation_Rheological = New System.Windows.Forms.RadioButton
        Me.OPT_NSLConstantCalculation_User = New System.Windows.Forms.RadioButton
        Me.CMB_ViscModel = New CodeBase.AFTComboBox
        Me.IMG_PowerLaw = New System.Windows.Forms.PictureBox
        Me.IMG_Bingham = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.FRM_PulpStock = New System.Windows.Forms.Panel
        Me.FRM_Correction = New System.Windows.Forms.GroupBox
        Me.TXT_Correction = New System.Windows.Forms.TextBox
        Me.OPT_CorrectionFactor_User = New System.Windows.Forms.RadioButton
        Me.OPT_CorrectionFactor_Automatic = New System.Windows.Forms.RadioButton
        Me.CMB_PulpModel = New CodeBase.AFTComboBox
        Me.TXT_Dryness = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LBL_Dryness = New System.Windows.Forms.Label
        Me.SSTab_SystemData = New CodeBase.AFTTabPage
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel
        Me.FRM_Environment = New System.Windows.Forms.GroupBox
        Me.BTN_PAmbientTable = New System.Windows.Forms.Button
        Me.TXT_SubZeroDensity = New System.Windows.Forms.TextBox
        Me.CMB_SubZeroDensityUnits = New CodeBase.AFTUnitComboBox
        Me.LBL_SubZeroDensity = New System.Windows.Forms.Label
        Me.OPT_PAmbientTable = New System.Windows.Forms.RadioButton
        Me.OPT_SubZeroDensity = New System.Windows.Forms.RadioButton
        Me.OPT_ConstantAmbientPressure = New System.Windows.Forms.RadioButton
        Me.BTN_VariableG = New System.Windows.Forms.Button
        Me.TXT_AmbientPressure = New System.Windows.Forms.TextBox
        Me.CMB_AmbientPressureUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_Gravity = New System.Windows.Forms.TextBox
        Me.LBL_AmbientPressure = New System.Windows.Forms.Label
        Me.LBL_Gravity = New System.Windows.Forms.Label
        Me.FRM_Transition = New System.Windows.Forms.GroupBox
        Me.TXT_Turbulent = New System.Windows.Forms.TextBox
        Me.TXT_Laminar = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.FRM_NSLFittings = New System.Windows.Forms.GroupBox
        Me.CHK_ATKFImproved = New System.Windows.Forms.CheckBox
        Me.BTN_SetAsDefault = New System.Windows.Forms.Button
        Me.BTN_UserDefault = New System.Windows.Forms.Button
        Me.BTN_NonNewtonianAppDefault = New System.Windows.Forms.Button
        Me.CHK_ATKFInTurbulent = New System.Windows.Forms.CheckBox
        Me.FRM_NonNewtonianJctsApply = New System.Windows.Forms.GroupBox
        Me.BTN_NonNewtonianJctsNone = New System.Windows.Forms.Button
        Me.BTN_NonNewtonianJctsAll = New System.Windows.Forms.Button
        Me.LST_NonNewtonianJctApply = New CodeBase.AFTCheckedListBox
        Me.FRM_KNonNewtonian = New System.Windows.Forms.GroupBox
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial = New System.Windows.Forms.CheckBox
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial = New System.Windows.Forms.CheckBox
        Me.CHK_NonNewtonianCorrectionToLosses_JctK = New System.Windows.Forms.CheckBox
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses = New System.Windows.Forms.CheckBox
        Me.BTN_ATKFInfo = New System.Windows.Forms.Button
        Me.TXT_ATKFWarning = New System.Windows.Forms.RichTextBox
        Me.OPT_Fittings_None = New System.Windows.Forms.RadioButton
        Me.OPT_Fittings_FrictionRatio = New System.Windows.Forms.RadioButton
        Me.OPT_Fittings_EqLen = New System.Windows.Forms.RadioButton
        Me.OPT_PropertyVariation_HT = New System.Windows.Forms.RadioButton
        Me.CHK_ConstantDensity = New System.Windows.Forms.CheckBox
        Me.OPT_PropertyVariation_Variable = New System.Windows.Forms.RadioButton
        Me.OPT_PropertyVariation_Constant = New System.Windows.Forms.RadioButton
        Me.OPT_PropertyVariation_HTMultFluid = New System.Windows.Forms.RadioButton
        Me.OPT_Database_RefProp = New System.Windows.Forms.RadioButton
        Me.OPT_Database_ASMESteam = New System.Windows.Forms.RadioButton
        Me.BTN_Search = New System.Windows.Forms.Button
        Me.FRM_ChempakPhase = New System.Windows.Forms.GroupBox
        Me.OPT_Phase_Gas = New System.Windows.Forms.RadioButton
        Me.OPT_Phase_Liquid = New System.Windows.Forms.RadioButton
        Me.FRM_Constant = New System.Windows.Forms.GroupBox
        Me.TXT_SlurryThermCondAdv = New System.Windows.Forms.TextBox
        Me.TXT_SlurrySpecificHeatAdv = New System.Windows.Forms.TextBox
        Me.TXT_SlurryBulkModulusAdv = New System.Windows.Forms.TextBox
        Me.CHK_ViscosityOverrideAdv = New System.Windows.Forms.CheckBox
        Me.TXT_SlurryVaporPressureAdv = New System.Windows.Forms.TextBox
        Me.TXT_SlurryDensityAdv = New System.Windows.Forms.TextBox
        Me.TXT_SlurryViscosityAdv = New System.Windows.Forms.TextBox
        Me.TXT_ThermalConductivity = New System.Windows.Forms.TextBox
        Me.CMB_ThermalConductivityUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_SpecificHeat = New System.Windows.Forms.TextBox
        Me.CMB_SpecificHeatUnits = New CodeBase.AFTUnitComboBox
        Me.BTN_Calculate = New System.Windows.Forms.Button
        Me.CMB_TemperatureUnits = New CodeBase.AFTUnitComboBox
        Me.CMB_DensityUnits = New CodeBase.AFTUnitComboBox
        Me.CMB_ViscosityUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_Viscosity = New System.Windows.Forms.TextBox
        Me.TXT_Density = New System.Windows.Forms.TextBox
        Me.TXT_VaporPressure = New System.Windows.Forms.TextBox
        Me.CMB_VaporPressureUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_Temperature = New System.Windows.Forms.TextBox
        Me.TXT_Pressure = New System.Windows.Forms.TextBox
        Me.CMB_PressureUnits = New CodeBase.AFTUnitComboBox
        Me.TXT_BulkModulus = New System.Windows.Forms.TextBox
        Me.CMB_BulkModulusUnits = New CodeBase.AFTUnitComboBox
        Me.LBL_SlurryHeaderAdv = New System.Windows.Forms.Label
        Me.LBL_PureFluidHeaderAdv = New System.Windows.Forms.Label
        Me.LBL_ThermalConductivity = New System.Windows.Forms.Label
        Me.LBL_SpecificHeat = New System.Windows.Forms.Label
        Me.LBL_TempRange = New System.Windows.Forms.Label
        Me.LBL_Temperature = New System.Windows.Forms.Label
        Me.LBL_Viscosity = New System.Windows.Forms.Label
        Me.LBL_Density = New System.Windows.Forms.Label
        Me.LBL_VaporPressure = New System.Windows.Forms.Label
        Me.LBL_Optional = New System.Windows.Forms.Label
        Me.LBL_Pressure = New System.Windows.Forms.Label
        Me.LBL_BulkModulus = New System.Windows.Forms.Label
        Me.LBL_Optional_BulkModulus = New System.Windows.Forms.Label
        Me.OPT_Database_AFTStandard = New System.Windows.Forms.RadioButton
        Me.OPT_Database_RENVEVIAStandard = Me.OPT_Database_AFTStandard ' one button, known by both names
        Me.OPT_Database_Unspecified = New System.Windows.Forms.RadioButton
        Me.BTN_Add = New System.Windows.Forms.Button
        Me.OPT_Database_Chempak = New System.Windows.Forms.RadioButton
        Me.BTN_Remove = New System.Windows.Forms.Button
        Me.FRM_PropertyAccuracy = New System.Windows.Forms.GroupBox
        Me.OPT_PropertyAccuracy_High = New System.Windows.Forms.RadioButton
        Me.OPT_PropertyAccuracy_Standard = New System.Windows.Forms.RadioButton
        Me.BTN_ResetAlias = New System.Windows.Forms.Button
        Me.FRM_MixFractionBasis = New System.Windows.Forms.GroupBox
        Me.OPT_MixtureFraction_Mass = New System.Windows.Forms.RadioButton
        Me.OPT_MixtureFraction_Mole = New System.Windows.Forms.RadioButton
        Me.BTN_EditMixture = New System.Windows.Forms.Button
        Me.BTN_AddToDatabase = New System.Windows.Forms.Button
        Me.TXT_Alias = New System.Windows.Forms.TextBox
        Me.TVW_ProjectFluids = New System.Windows.Forms.TreeView
        Me.LVW_AvailableFluids = New System.Windows.Forms.ListView
        Me.BTN_CreateMixture = New System.Windows.Forms.Button
        Me.OPT_Database_BayerLiquor = New System.Windows.Forms.RadioButton
        Me.LBL_Looking = New System.Windows.Forms.Label
        Me.LBL_PropNote = New System.Windows.Forms.Label
        Me.LBL_AvailableFluids = New System.Windows.Forms.Label
        Me.LBL_ProjectFluids = New System.Windows.Forms.Label
        Me.LBL_Alias = New System.Windows.Forms.Label
        Me.FRM_BayerLiquor = New System.Windows.Forms.GroupBox
        Me.TXT_BayerTOC = New System.Windows.Forms.TextBox
        Me.TXT_BayerSO4 = New System.Windows.Forms.TextBox
        Me.TXT_BayerCl = New System.Windows.Forms.TextBox
        Me.TXT_BayerA = New System.Windows.Forms.TextBox
        Me.TXT_BayerTC = New System.Windows.Forms.TextBox
        Me.TXT_BayerTA = New System.Windows.Forms.TextBox
        Me.LBL_GpL_TOC = New System.Windows.Forms.Label
        Me.LBL_GpL_SO4 = New System.Windows.Forms.Label
        Me.LBL_GpL_Cl = New System.Windows.Forms.Label
        Me.LBL_GpL_A = New System.Windows.Forms.Label
        Me.LBL_GpL_TC = New System.Windows.Forms.Label
        Me.LBL_GpL_TA = New System.Windows.Forms.Label
        Me.LBL_BayerTOC = New System.Windows.Forms.Label
        Me.LBL_BayerSO4 = New System.Windows.Forms.Label
        Me.LBL_BayerCl = New System.Windows.Forms.Label
        Me.LBL_BayerA = New System.Windows.Forms.Label
        Me.LBL_BayerTC = New System.Windows.Forms.Label
        Me.LBL_BayerTA = New System.Windows.Forms.Label
        Me.LBL_ReadOnly = New System.Windows.Forms.Label
        Me.cmData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mFluidData = New System.Windows.Forms.ToolStripMenuItem
        Me.mViscosityModelData = New System.Windows.Forms.ToolStripMenuItem
        Me.mSystemData = New System.Windows.Forms.ToolStripMenuItem
        Me.mSlurryData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mAllData = New System.Windows.Forms.ToolStripMenuItem
        Me.BTN_SameAsParent = New CodeBase.AFTButtonSplit
        Me.PNL_Fluid = New System.Windows.Forms.Panel
        Me.OPT_Database_UserLib = New System.Windows.Forms.RadioButton
        Me.PNL_CurrentFluids = New System.Windows.Forms.Panel
        Me.LBL_SSLNoUserSpecifiedReason = New System.Windows.Forms.Label
        Me.PNL_HiddenControls = New System.Windows.Forms.Panel
        Me.PNL_SlurryModes = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.PNL_Buttons = New System.Windows.Forms.Panel
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab.SuspendLayout()
        Me.SSTab_FluidData.SuspendLayout()
        Me.SSTab_SlurryData.SuspendLayout()
        Me._FRM_TabFolder_1.SuspendLayout()
        Me.FRM_VsmCalc.SuspendLayout()
        Me.FRM_CalcMethod.SuspendLayout()
        Me.FRM_SlurryProps.SuspendLayout()
        Me.FRM_SolidProps.SuspendLayout()
        Me.FRM_MeshData.SuspendLayout()
        CType(Me.GRD_MeshData, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.FRM_ChempakPhase.SuspendLayout()
        Me.FRM_Constant.SuspendLayout()
        Me.FRM_PropertyAccuracy.SuspendLayout()
        Me.FRM_MixFractionBasis.SuspendLayout()
        Me.FRM_BayerLiquor.SuspendLayout()
        Me.cmData.SuspendLayout()
        Me.PNL_Fluid.SuspendLayout()
        Me.PNL_CurrentFluids.SuspendLayout()
        Me.PNL_HiddenControls.SuspendLayout()
        Me.PNL_SlurryModes.SuspendLayout()
        Me.PNL_Buttons.SuspendLayout()
        Me.SuspendLayout()
        '
        'OPT_SlurryType_Basic
        '
        Me.OPT_SlurryType_Basic.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryType_Basic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryType_Basic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryType_Basic.Location = New System.Drawing.Point(3, 2)
        Me.OPT_SlurryType_Basic.Name = "OPT_SlurryType_Basic"
        Me.OPT_SlurryType_Basic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Basic.Size = New System.Drawing.Size(64, 64)
        Me.OPT_SlurryType_Basic.TabIndex = 0
        Me.OPT_SlurryType_Basic.TabStop = True
        Me.OPT_SlurryType_Basic.Tag = "1"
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
        Me.OPT_SlurryType_Advanced.Location = New System.Drawing.Point(76, 2)
        Me.OPT_SlurryType_Advanced.Name = "OPT_SlurryType_Advanced"
        Me.OPT_SlurryType_Advanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Advanced.Size = New System.Drawing.Size(64, 64)
        Me.OPT_SlurryType_Advanced.TabIndex = 1
        Me.OPT_SlurryType_Advanced.TabStop = True
        Me.OPT_SlurryType_Advanced.Tag = "2"
        Me.OPT_SlurryType_Advanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.OPT_SlurryType_Advanced, "Enables Advanced Slurry Modeling Features")
        Me.OPT_SlurryType_Advanced.UseVisualStyleBackColor = False
        '
        'BTN_EditSolidDB
        '
        Me.BTN_EditSolidDB.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_EditSolidDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_EditSolidDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_EditSolidDB.Location = New System.Drawing.Point(264, 1)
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
        Me.BTN_OK.Image = My.Resources.Resources.aft16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(981, 378)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(90, 27)
        Me.BTN_OK.TabIndex = 6
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        Me.BTN_OK.Visible = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.aft16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(1077, 378)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Cancel.TabIndex = 7
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        Me.BTN_Cancel.Visible = False
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Help.Image = My.Resources.Resources.aft16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(2, 36)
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
        Me.BTN_EditFluids.Location = New System.Drawing.Point(1, 1)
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
        Me.SSTab.Location = New System.Drawing.Point(3, 4)
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.SelectedTab = Me.SSTab_FluidData
        Me.SSTab.SelectedTabPage = Me.SSTab_FluidData
        Me.SSTab.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.SSTab.ShowTabs = True
        Me.SSTab.Size = New System.Drawing.Size(777, 467)
        Me.SSTab.TabIndex = 2
        Me.SSTab.TabPages.AddRange(New Global.DevExpress.XtraTab.XtraTabPage() {Me.SSTab_FluidData, Me.SSTab_SlurryData, Me.SSTab_ViscosityModel, Me.SSTab_SystemData})
        Me.SSTab.TabsSpacing = 0
        Me.SSTab.Visible = False
        '
        'SSTab_FluidData
        '
        Me.SSTab_FluidData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_FluidData.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_FluidData.Controls.Add(Me._FRM_TabFolder_0)
        Me.SSTab_FluidData.Name = "SSTab_FluidData"
        Me.SSTab_FluidData.Size = New System.Drawing.Size(775, 442)
        Me.SSTab_FluidData.TabVisible = True
        Me.SSTab_FluidData.Text = "&Fluid Data"
        '
        '_FRM_TabFolder_0
        '
        Me._FRM_TabFolder_0.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_0.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_0.Size = New System.Drawing.Size(775, 442)
        Me._FRM_TabFolder_0.TabIndex = 0
        '
        'SSTab_SlurryData
        '
        Me.SSTab_SlurryData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_SlurryData.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_SlurryData.Controls.Add(Me._FRM_TabFolder_1)
        Me.SSTab_SlurryData.Name = "SSTab_SlurryData"
        Me.SSTab_SlurryData.Size = New System.Drawing.Size(775, 442)
        Me.SSTab_SlurryData.TabVisible = True
        Me.SSTab_SlurryData.Text = "&Slurry Data"
        '
        '_FRM_TabFolder_1
        '
        Me._FRM_TabFolder_1.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_VsmCalc)
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_CalcMethod)
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_SlurryProps)
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_SolidProps)
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_FluidProps)
        Me._FRM_TabFolder_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_1.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_1.Name = "_FRM_TabFolder_1"
        Me._FRM_TabFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_1.Size = New System.Drawing.Size(775, 442)
        Me._FRM_TabFolder_1.TabIndex = 0
        '
        'FRM_VsmCalc
        '
        Me.FRM_VsmCalc.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_VsmCalc.Controls.Add(Me.CMB_VSMCalcMethod)
        Me.FRM_VsmCalc.Controls.Add(Me.TXT_VsmValue)
        Me.FRM_VsmCalc.Controls.Add(Me.CMB_VsmUnits)
        Me.FRM_VsmCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_VsmCalc.Location = New System.Drawing.Point(370, 389)
        Me.FRM_VsmCalc.Name = "FRM_VsmCalc"
        Me.FRM_VsmCalc.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_VsmCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_VsmCalc.Size = New System.Drawing.Size(391, 52)
        Me.FRM_VsmCalc.TabIndex = 4
        Me.FRM_VsmCalc.TabStop = False
        Me.FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        '
        'CMB_VSMCalcMethod
        '
        Me.CMB_VSMCalcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VSMCalcMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VSMCalcMethod.FormattingEnabled = True
        Me.CMB_VSMCalcMethod.Location = New System.Drawing.Point(10, 22)
        Me.CMB_VSMCalcMethod.Name = "CMB_VSMCalcMethod"
        Me.CMB_VSMCalcMethod.Size = New System.Drawing.Size(193, 21)
        Me.CMB_VSMCalcMethod.TabIndex = 0
        '
        'TXT_VsmValue
        '
        Me.TXT_VsmValue.AcceptsReturn = True
        Me.TXT_VsmValue.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_VsmValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_VsmValue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_VsmValue.Location = New System.Drawing.Point(212, 22)
        Me.TXT_VsmValue.MaxLength = 0
        Me.TXT_VsmValue.Name = "TXT_VsmValue"
        Me.TXT_VsmValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_VsmValue.Size = New System.Drawing.Size(61, 20)
        Me.TXT_VsmValue.TabIndex = 1
        '
        'CMB_VsmUnits
        '
        Me.CMB_VsmUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_VsmUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_VsmUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VsmUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VsmUnits.Location = New System.Drawing.Point(277, 22)
        Me.CMB_VsmUnits.Name = "CMB_VsmUnits"
        Me.CMB_VsmUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_VsmUnits.Size = New System.Drawing.Size(106, 21)
        Me.CMB_VsmUnits.TabIndex = 2
        '
        'FRM_CalcMethod
        '
        Me.FRM_CalcMethod.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Minimal)
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Simplified)
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Detailed)
        Me.FRM_CalcMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_CalcMethod.Location = New System.Drawing.Point(10, 4)
        Me.FRM_CalcMethod.Name = "FRM_CalcMethod"
        Me.FRM_CalcMethod.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_CalcMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_CalcMethod.Size = New System.Drawing.Size(351, 81)
        Me.FRM_CalcMethod.TabIndex = 0
        Me.FRM_CalcMethod.TabStop = False
        Me.FRM_CalcMethod.Text = "Slurry Calculation Method"
        '
        'OPT_SlurryCalcMethod_Minimal
        '
        Me.OPT_SlurryCalcMethod_Minimal.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Minimal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Minimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Minimal.Location = New System.Drawing.Point(16, 19)
        Me.OPT_SlurryCalcMethod_Minimal.Name = "OPT_SlurryCalcMethod_Minimal"
        Me.OPT_SlurryCalcMethod_Minimal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Minimal.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Minimal.TabIndex = 0
        Me.OPT_SlurryCalcMethod_Minimal.TabStop = True
        Me.OPT_SlurryCalcMethod_Minimal.Tag = "0"
        Me.OPT_SlurryCalcMethod_Minimal.Text = "Minimal"
        Me.OPT_SlurryCalcMethod_Minimal.UseVisualStyleBackColor = False
        '
        'OPT_SlurryCalcMethod_Simplified
        '
        Me.OPT_SlurryCalcMethod_Simplified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Simplified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Simplified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Simplified.Location = New System.Drawing.Point(16, 37)
        Me.OPT_SlurryCalcMethod_Simplified.Name = "OPT_SlurryCalcMethod_Simplified"
        Me.OPT_SlurryCalcMethod_Simplified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Simplified.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Simplified.TabIndex = 1
        Me.OPT_SlurryCalcMethod_Simplified.TabStop = True
        Me.OPT_SlurryCalcMethod_Simplified.Tag = "1"
        Me.OPT_SlurryCalcMethod_Simplified.Text = "Simplified"
        Me.OPT_SlurryCalcMethod_Simplified.UseVisualStyleBackColor = False
        '
        'OPT_SlurryCalcMethod_Detailed
        '
        Me.OPT_SlurryCalcMethod_Detailed.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Detailed.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Detailed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Detailed.Location = New System.Drawing.Point(16, 56)
        Me.OPT_SlurryCalcMethod_Detailed.Name = "OPT_SlurryCalcMethod_Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Detailed.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Detailed.TabIndex = 2
        Me.OPT_SlurryCalcMethod_Detailed.TabStop = True
        Me.OPT_SlurryCalcMethod_Detailed.Tag = "2"
        Me.OPT_SlurryCalcMethod_Detailed.Text = "Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.UseVisualStyleBackColor = False
        '
        'FRM_SlurryProps
        '
        Me.FRM_SlurryProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryBulkModulusUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryBulkModulus)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_BedCbUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_BedCb)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_BedCb)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_Mus)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryModel)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.BTN_SlurryResetAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.CHK_SlurryViscosityOverride)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryDensityUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryViscosityUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidVP)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryVPUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryVP)
        Me.FRM_SlurryProps.Controls.Add(Me.BTN_CalcSlurryProps)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryConcType)
        Me.FRM_SlurryProps.Controls.Add(Me.CMB_SolidConcentrationUnits)
        Me.FRM_SlurryProps.Controls.Add(Me.TXT_SolidAmount)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_Mus)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscModel)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryAlias)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscosity)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryDensity)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryVaporPressure)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderFluid)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderSlurry)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_SolidAmount)
        Me.FRM_SlurryProps.Controls.Add(Me.LBL_ConcType)
        Me.FRM_SlurryProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SlurryProps.Location = New System.Drawing.Point(370, 89)
        Me.FRM_SlurryProps.Name = "FRM_SlurryProps"
        Me.FRM_SlurryProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SlurryProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SlurryProps.Size = New System.Drawing.Size(391, 297)
        Me.FRM_SlurryProps.TabIndex = 3
        Me.FRM_SlurryProps.TabStop = False
        Me.FRM_SlurryProps.Text = "Slurry Definition"
        '
        'CMB_SlurryBulkModulusUnits
        '
        Me.CMB_SlurryBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryBulkModulusUnits.Location = New System.Drawing.Point(223, 271)
        Me.CMB_SlurryBulkModulusUnits.Name = "CMB_SlurryBulkModulusUnits"
        Me.CMB_SlurryBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryBulkModulusUnits.TabIndex = 34
        '
        'TXT_PureFluidBulkModulus
        '
        Me.TXT_PureFluidBulkModulus.AcceptsReturn = True
        Me.TXT_PureFluidBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidBulkModulus.Location = New System.Drawing.Point(80, 271)
        Me.TXT_PureFluidBulkModulus.MaxLength = 0
        Me.TXT_PureFluidBulkModulus.Name = "TXT_PureFluidBulkModulus"
        Me.TXT_PureFluidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidBulkModulus.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidBulkModulus.TabIndex = 32
        '
        'TXT_SlurryBulkModulus
        '
        Me.TXT_SlurryBulkModulus.AcceptsReturn = True
        Me.TXT_SlurryBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryBulkModulus.Location = New System.Drawing.Point(152, 271)
        Me.TXT_SlurryBulkModulus.MaxLength = 0
        Me.TXT_SlurryBulkModulus.Name = "TXT_SlurryBulkModulus"
        Me.TXT_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryBulkModulus.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryBulkModulus.TabIndex = 33
        '
        'LBL_SlurryBulkModulus
        '
        Me.LBL_SlurryBulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryBulkModulus.Location = New System.Drawing.Point(9, 276)
        Me.LBL_SlurryBulkModulus.Name = "LBL_SlurryBulkModulus"
        Me.LBL_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryBulkModulus.Size = New System.Drawing.Size(81, 16)
        Me.LBL_SlurryBulkModulus.TabIndex = 31
        Me.LBL_SlurryBulkModulus.Text = "&Bulk Modulus:"
        '
        'CMB_BedCbUnits
        '
        Me.CMB_BedCbUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_BedCbUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_BedCbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BedCbUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_BedCbUnits.Location = New System.Drawing.Point(201, 111)
        Me.CMB_BedCbUnits.Name = "CMB_BedCbUnits"
        Me.CMB_BedCbUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_BedCbUnits.Size = New System.Drawing.Size(121, 21)
        Me.CMB_BedCbUnits.TabIndex = 11
        '
        'TXT_BedCb
        '
        Me.TXT_BedCb.AcceptsReturn = True
        Me.TXT_BedCb.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BedCb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BedCb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BedCb.Location = New System.Drawing.Point(125, 112)
        Me.TXT_BedCb.MaxLength = 0
        Me.TXT_BedCb.Name = "TXT_BedCb"
        Me.TXT_BedCb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BedCb.Size = New System.Drawing.Size(70, 20)
        Me.TXT_BedCb.TabIndex = 10
        '
        'LBL_BedCb
        '
        Me.LBL_BedCb.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_BedCb.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BedCb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BedCb.Location = New System.Drawing.Point(14, 118)
        Me.LBL_BedCb.Name = "LBL_BedCb"
        Me.LBL_BedCb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BedCb.Size = New System.Drawing.Size(113, 17)
        Me.LBL_BedCb.TabIndex = 9
        Me.LBL_BedCb.Text = "Bed Concentration:"
        '
        'TXT_Mus
        '
        Me.TXT_Mus.AcceptsReturn = True
        Me.TXT_Mus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Mus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Mus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Mus.Location = New System.Drawing.Point(125, 88)
        Me.TXT_Mus.MaxLength = 0
        Me.TXT_Mus.Name = "TXT_Mus"
        Me.TXT_Mus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Mus.Size = New System.Drawing.Size(70, 20)
        Me.TXT_Mus.TabIndex = 8
        '
        'CMB_SlurryModel
        '
        Me.CMB_SlurryModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryModel.Location = New System.Drawing.Point(125, 63)
        Me.CMB_SlurryModel.Name = "CMB_SlurryModel"
        Me.CMB_SlurryModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryModel.Size = New System.Drawing.Size(197, 21)
        Me.CMB_SlurryModel.TabIndex = 6
        '
        'TXT_SlurryAlias
        '
        Me.TXT_SlurryAlias.AcceptsReturn = True
        Me.TXT_SlurryAlias.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryAlias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryAlias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryAlias.Location = New System.Drawing.Point(125, 136)
        Me.TXT_SlurryAlias.MaxLength = 0
        Me.TXT_SlurryAlias.Name = "TXT_SlurryAlias"
        Me.TXT_SlurryAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryAlias.Size = New System.Drawing.Size(197, 20)
        Me.TXT_SlurryAlias.TabIndex = 13
        '
        'BTN_SlurryResetAlias
        '
        Me.BTN_SlurryResetAlias.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SlurryResetAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SlurryResetAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SlurryResetAlias.Location = New System.Drawing.Point(326, 136)
        Me.BTN_SlurryResetAlias.Name = "BTN_SlurryResetAlias"
        Me.BTN_SlurryResetAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SlurryResetAlias.Size = New System.Drawing.Size(51, 21)
        Me.BTN_SlurryResetAlias.TabIndex = 14
        Me.BTN_SlurryResetAlias.Text = "Reset"
        Me.BTN_SlurryResetAlias.UseVisualStyleBackColor = False
        '
        'CHK_SlurryViscosityOverride
        '
        Me.CHK_SlurryViscosityOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SlurryViscosityOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SlurryViscosityOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SlurryViscosityOverride.Location = New System.Drawing.Point(322, 227)
        Me.CHK_SlurryViscosityOverride.Name = "CHK_SlurryViscosityOverride"
        Me.CHK_SlurryViscosityOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SlurryViscosityOverride.Size = New System.Drawing.Size(66, 19)
        Me.CHK_SlurryViscosityOverride.TabIndex = 26
        Me.CHK_SlurryViscosityOverride.Text = "Override"
        Me.CHK_SlurryViscosityOverride.UseVisualStyleBackColor = False
        '
        'CMB_SlurryDensityUnits
        '
        Me.CMB_SlurryDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryDensityUnits.Location = New System.Drawing.Point(223, 203)
        Me.CMB_SlurryDensityUnits.Name = "CMB_SlurryDensityUnits"
        Me.CMB_SlurryDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryDensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryDensityUnits.TabIndex = 21
        '
        'CMB_SlurryViscosityUnits
        '
        Me.CMB_SlurryViscosityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryViscosityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryViscosityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryViscosityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryViscosityUnits.Location = New System.Drawing.Point(223, 226)
        Me.CMB_SlurryViscosityUnits.Name = "CMB_SlurryViscosityUnits"
        Me.CMB_SlurryViscosityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryViscosityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryViscosityUnits.TabIndex = 25
        '
        'TXT_PureFluidViscosity
        '
        Me.TXT_PureFluidViscosity.AcceptsReturn = True
        Me.TXT_PureFluidViscosity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidViscosity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidViscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidViscosity.Location = New System.Drawing.Point(80, 226)
        Me.TXT_PureFluidViscosity.MaxLength = 0
        Me.TXT_PureFluidViscosity.Name = "TXT_PureFluidViscosity"
        Me.TXT_PureFluidViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidViscosity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidViscosity.TabIndex = 23
        '
        'TXT_PureFluidDensity
        '
        Me.TXT_PureFluidDensity.AcceptsReturn = True
        Me.TXT_PureFluidDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidDensity.Location = New System.Drawing.Point(80, 203)
        Me.TXT_PureFluidDensity.MaxLength = 0
        Me.TXT_PureFluidDensity.Name = "TXT_PureFluidDensity"
        Me.TXT_PureFluidDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidDensity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidDensity.TabIndex = 19
        '
        'TXT_PureFluidVP
        '
        Me.TXT_PureFluidVP.AcceptsReturn = True
        Me.TXT_PureFluidVP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PureFluidVP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PureFluidVP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PureFluidVP.Location = New System.Drawing.Point(80, 248)
        Me.TXT_PureFluidVP.MaxLength = 0
        Me.TXT_PureFluidVP.Name = "TXT_PureFluidVP"
        Me.TXT_PureFluidVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PureFluidVP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_PureFluidVP.TabIndex = 28
        '
        'CMB_SlurryVPUnits
        '
        Me.CMB_SlurryVPUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryVPUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryVPUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryVPUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryVPUnits.Location = New System.Drawing.Point(223, 248)
        Me.CMB_SlurryVPUnits.Name = "CMB_SlurryVPUnits"
        Me.CMB_SlurryVPUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryVPUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SlurryVPUnits.TabIndex = 30
        '
        'TXT_SlurryViscosity
        '
        Me.TXT_SlurryViscosity.AcceptsReturn = True
        Me.TXT_SlurryViscosity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryViscosity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryViscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryViscosity.Location = New System.Drawing.Point(152, 226)
        Me.TXT_SlurryViscosity.MaxLength = 0
        Me.TXT_SlurryViscosity.Name = "TXT_SlurryViscosity"
        Me.TXT_SlurryViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryViscosity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryViscosity.TabIndex = 24
        '
        'TXT_SlurryDensity
        '
        Me.TXT_SlurryDensity.AcceptsReturn = True
        Me.TXT_SlurryDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryDensity.Location = New System.Drawing.Point(152, 203)
        Me.TXT_SlurryDensity.MaxLength = 0
        Me.TXT_SlurryDensity.Name = "TXT_SlurryDensity"
        Me.TXT_SlurryDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryDensity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryDensity.TabIndex = 20
        '
        'TXT_SlurryVP
        '
        Me.TXT_SlurryVP.AcceptsReturn = True
        Me.TXT_SlurryVP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryVP.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryVP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryVP.Location = New System.Drawing.Point(152, 248)
        Me.TXT_SlurryVP.MaxLength = 0
        Me.TXT_SlurryVP.Name = "TXT_SlurryVP"
        Me.TXT_SlurryVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryVP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SlurryVP.TabIndex = 29
        '
        'BTN_CalcSlurryProps
        '
        Me.BTN_CalcSlurryProps.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_CalcSlurryProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_CalcSlurryProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_CalcSlurryProps.Location = New System.Drawing.Point(80, 162)
        Me.BTN_CalcSlurryProps.Name = "BTN_CalcSlurryProps"
        Me.BTN_CalcSlurryProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_CalcSlurryProps.Size = New System.Drawing.Size(235, 25)
        Me.BTN_CalcSlurryProps.TabIndex = 15
        Me.BTN_CalcSlurryProps.Text = "&Calculate Slurry Properties"
        Me.BTN_CalcSlurryProps.UseVisualStyleBackColor = False
        '
        'CMB_SlurryConcType
        '
        Me.CMB_SlurryConcType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SlurryConcType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SlurryConcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SlurryConcType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SlurryConcType.Location = New System.Drawing.Point(125, 15)
        Me.CMB_SlurryConcType.Name = "CMB_SlurryConcType"
        Me.CMB_SlurryConcType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SlurryConcType.Size = New System.Drawing.Size(197, 21)
        Me.CMB_SlurryConcType.TabIndex = 1
        '
        'CMB_SolidConcentrationUnits
        '
        Me.CMB_SolidConcentrationUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidConcentrationUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidConcentrationUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidConcentrationUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidConcentrationUnits.Location = New System.Drawing.Point(201, 39)
        Me.CMB_SolidConcentrationUnits.Name = "CMB_SolidConcentrationUnits"
        Me.CMB_SolidConcentrationUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidConcentrationUnits.Size = New System.Drawing.Size(121, 21)
        Me.CMB_SolidConcentrationUnits.TabIndex = 4
        '
        'TXT_SolidAmount
        '
        Me.TXT_SolidAmount.AcceptsReturn = True
        Me.TXT_SolidAmount.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidAmount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidAmount.Location = New System.Drawing.Point(125, 40)
        Me.TXT_SolidAmount.MaxLength = 0
        Me.TXT_SolidAmount.Name = "TXT_SolidAmount"
        Me.TXT_SolidAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidAmount.Size = New System.Drawing.Size(70, 20)
        Me.TXT_SolidAmount.TabIndex = 3
        '
        'LBL_Mus
        '
        Me.LBL_Mus.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Mus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Mus.ForeColor = System.Drawing.SystemColors.ControlText
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

End Class

Partial Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

  Public WithEvents LBL_Pressure As System.Windows.Forms.Label
    Public WithEvents LBL_BulkModulus As System.Windows.Forms.Label
    Public WithEvents LBL_Optional_BulkModulus As System.Windows.Forms.Label
    Public WithEvents FRM_Constant As System.Windows.Forms.GroupBox
    Public WithEvents OPT_Database_RENVEVIAStandard As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Database_Unspecified As System.Windows.Forms.RadioButton
    Public WithEvents BTN_Add As System.Windows.Forms.Button
    Public WithEvents OPT_Database_Chempak As System.Windows.Forms.RadioButton
    Public WithEvents BTN_Remove As System.Windows.Forms.Button
    Public WithEvents OPT_PropertyAccuracy_High As System.Windows.Forms.RadioButton
    Public WithEvents OPT_PropertyAccuracy_Standard As System.Windows.Forms.RadioButton
    Public WithEvents FRM_PropertyAccuracy As System.Windows.Forms.GroupBox
    Public WithEvents BTN_ResetAlias As System.Windows.Forms.Button
    Public WithEvents OPT_MixtureFraction_Mass As System.Windows.Forms.RadioButton
    Public WithEvents OPT_MixtureFraction_Mole As System.Windows.Forms.RadioButton
    Public WithEvents FRM_MixFractionBasis As System.Windows.Forms.GroupBox
    Public WithEvents BTN_EditMixture As System.Windows.Forms.Button
    Public WithEvents BTN_AddToDatabase As System.Windows.Forms.Button
    Public WithEvents TXT_Alias As System.Windows.Forms.TextBox
    Public WithEvents BTN_CreateMixture As System.Windows.Forms.Button
    Public WithEvents OPT_Database_BayerLiquor As System.Windows.Forms.RadioButton
    Public WithEvents TXT_BayerTOC As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerSO4 As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerCl As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerA As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerTC As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerTA As System.Windows.Forms.TextBox
    Public WithEvents LBL_GpL_TOC As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_SO4 As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_Cl As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_A As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_TC As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_TA As System.Windows.Forms.Label
    Public WithEvents LBL_BayerTOC As System.Windows.Forms.Label
    Public WithEvents LBL_BayerSO4 As System.Windows.Forms.Label
    Public WithEvents LBL_BayerCl As System.Windows.Forms.Label
    Public WithEvents LBL_BayerA As System.Windows.Forms.Label
    Public WithEvents LBL_BayerTC As System.Windows.Forms.Label
    Public WithEvents LBL_BayerTA As System.Windows.Forms.Label
    Public WithEvents FRM_BayerLiquor As System.Windows.Forms.GroupBox
    Public WithEvents LBL_Looking As System.Windows.Forms.Label
    Public WithEvents LBL_PropNote As System.Windows.Forms.Label
    Public WithEvents LBL_AvailableFluids As System.Windows.Forms.Label
    Public WithEvents LBL_ProjectFluids As System.Windows.Forms.Label
    Public WithEvents LBL_Alias As System.Windows.Forms.Label
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents SSTab_FluidData As AFTTabPage
    Public WithEvents TXT_VsmValue As System.Windows.Forms.TextBox
    Public WithEvents CMB_VsmUnits As AFTUnitComboBox
    Public WithEvents FRM_VsmCalc As System.Windows.Forms.GroupBox
    Public WithEvents OPT_SlurryCalcMethod_Minimal As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryCalcMethod_Simplified As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryCalcMethod_Detailed As System.Windows.Forms.RadioButton
    Public WithEvents FRM_CalcMethod As System.Windows.Forms.GroupBox
    Public WithEvents TXT_Mus As System.Windows.Forms.TextBox

    Public WithEvents CMB_SlurryModel As AFTComboBox
    Public WithEvents TXT_SlurryAlias As System.Windows.Forms.TextBox
    Public WithEvents BTN_SlurryResetAlias As System.Windows.Forms.Button
    Public WithEvents CHK_SlurryViscosityOverride As System.Windows.Forms.CheckBox

End Class

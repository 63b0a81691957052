Partial Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iCommonJunctionTransientform

    Public WithEvents CMB_BoreUnits As AFTUnitComboBox
    Public WithEvents TXT_Bore As System.Windows.Forms.TextBox
    Public WithEvents LBL_Bore As System.Windows.Forms.Label
    Friend WithEvents BTN_Category_PAT_Temp As System.Windows.Forms.Button
    Friend WithEvents pnl_Tab_Curve_PumpGraph As System.Windows.Forms.Panel
    Friend WithEvents pnl_TAB_Curve_NPSHRGraph As System.Windows.Forms.Panel
    Friend WithEvents pnl_TAB_Curve_EfficiencyGraph As System.Windows.Forms.Panel
    Friend WithEvents pnl_TAB_Curve_ParametersAndConstants As System.Windows.Forms.Panel
    Public WithEvents LBL_MaxAxis_Pump As System.Windows.Forms.Label
    Public WithEvents LBL_MaxAxis_NPSHR As System.Windows.Forms.Label
    Public WithEvents LBL_MaxAxis_Efficiency As System.Windows.Forms.Label
    Friend WithEvents BTN_EditLossGrid As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_FirstTransient As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_SecondTransient As AFTButtonSplit
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_HydroModel_4Q_UserSelected As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_HydroModel_4Q_Automatic As System.Windows.Forms.RadioButton
    Friend WithEvents FLY_InfoPopup As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl4 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents LBL_InfoPopup As System.Windows.Forms.Label
    Friend WithEvents PNL_4QOP As System.Windows.Forms.Panel
    Friend WithEvents LBL_FixedSpeedDisableInfo As System.Windows.Forms.Label
    Friend WithEvents LBL_PAT_TurbineSpeedRPM As System.Windows.Forms.Label
    Friend WithEvents LBL_PAT_TurbineSpeed As System.Windows.Forms.Label
    Friend WithEvents TXT_PAT_RatedTurbineSpeed As System.Windows.Forms.TextBox
    Public WithEvents OPT_SubmergedPressureType_Surface As System.Windows.Forms.RadioButton
    Public WithEvents TXT_SubmergedDepth As System.Windows.Forms.TextBox
    Public WithEvents CMB_SubmergedDepthUnits As AFTUnitComboBox
    Public WithEvents LBL_SubmergedDepth As System.Windows.Forms.Label
    Friend WithEvents RenveviaPanel1 As AFTPanel
    Public WithEvents OPT_Type_CompressorMap As System.Windows.Forms.RadioButton
    Public WithEvents FRM_PDCompressorType As System.Windows.Forms.GroupBox
    Public WithEvents OPT_FixedFlowRate As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ReciprocatingCompressor As System.Windows.Forms.RadioButton
    Public WithEvents CMB_CylinderClearanceUnits As AFTUnitComboBox
    Public WithEvents LBL_CylinderClearance As System.Windows.Forms.Label
    Public WithEvents TXT_CylinderClearance As System.Windows.Forms.TextBox
    Friend WithEvents FRM_SuctionValveTiming As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_DischargeValveTiming As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel
    Public WithEvents CMB_CrankEndClearanceUnits As AFTUnitComboBox
    Public WithEvents LBL_CrankEndClearance As System.Windows.Forms.Label
    Public WithEvents TXT_CrankEndClearance As System.Windows.Forms.TextBox
    Public WithEvents CMB_RecipRodDiameterUnits As AFTUnitComboBox
    Public WithEvents TXT_RecipRodDiameter As System.Windows.Forms.TextBox
    Public WithEvents LBL_RecipRodDiameter As System.Windows.Forms.Label
    Public WithEvents OPT_RecipSingleActing As System.Windows.Forms.RadioButton
    Public WithEvents OPT_RecipDoubleActing As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_RecipCylinderArrangement As System.Windows.Forms.Label
    Friend WithEvents FRM_RecipInitialConditions As System.Windows.Forms.GroupBox

End Class

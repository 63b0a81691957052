Partial Class CheckValve_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents OPT_Loss_Cv As RadioButton
    Public WithEvents FRM_LossModel As GroupBox
    Public WithEvents LBL_MultiplierDiameterUnits As Label
    Public WithEvents LBL_OptionalColor As Label
    Public WithEvents BTN_EditLossGrid As Button
    Public WithEvents GRD_LossMultiplier As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents PIC_ButtonImage_EditLossGrid As PictureBox
    Public WithEvents CMB_MultiplierDiameterUnits As AFTUnitComboBox
    Public WithEvents TXT_Check As TextBox
    Public WithEvents BTN_ScaleMultiplier As Button
    Public WithEvents BTN_GetNominalID As Button
    Public WithEvents TAB_LossMultipliers As AFTTabPage
    Public WithEvents LBL_MaxAxisValue As Label
    Public WithEvents TXT_MaxAxisValue As TextBox
    Public WithEvents BTN_UpdateGraph As Button
    Public WithEvents TAB_Curve_Graph As AFTTabPage
    Public WithEvents IMG_Equation As PictureBox
    Public WithEvents GRD_Constants As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_Parameters As AFTTabPage
    Public WithEvents TAB_Curve As AFTTab
    Public WithEvents LBL_FD As Label
    Public WithEvents LBL_FL As Label
    Public WithEvents LBL_xt As Label
    Public WithEvents LBL_ID As Label
    Public WithEvents LBL_IDOptional As Label
    Public WithEvents LBL_FDOptional As Label
    Public WithEvents LBL_FLOptional As Label
    Public WithEvents LBL_Loss As Label
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents TAB_ValveModel As CodeBase.AFTTabPage
    Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Public WithEvents BTN_ShowGraph_OpeningTransient As System.Windows.Forms.Button
    Public WithEvents GRD_TransientData_OpeningTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_OpeningTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_OpeningTransient As CodeBase.AFTTabPage
    Public WithEvents BTN_ShowGraph_ClosingTransient As System.Windows.Forms.Button
    Public WithEvents GRD_TransientData_ClosingTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_ClosingTransient As System.Windows.Forms.Panel
    Public WithEvents TAB_ClosingTransient As CodeBase.AFTTabPage
End Class

Partial Class GasAccumulator_Form
  Inherits System.Windows.Forms.Form
  Implements Junction_Mod.iCommonJunctionForm

    Friend WithEvents TAB_DesignAlerts As AFTTabPage
    Public WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Public WithEvents BTN_DAAll As System.Windows.Forms.Button
    Public WithEvents BTN_DANone As System.Windows.Forms.Button
    Public WithEvents BTN_DAManager As System.Windows.Forms.Button
    Public WithEvents LST_DesignAlerts As CodeBase.AFTCheckedListBox
    Public WithEvents CHK_ReliefValve As System.Windows.Forms.CheckBox
    Public WithEvents FRM_ReliefValve As System.Windows.Forms.GroupBox
    Public WithEvents LBL_ReliefPressure As System.Windows.Forms.Label
    Public WithEvents TXT_ReliefPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_ReliefPressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_ElevationUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Friend WithEvents IMG_DetailView As System.Windows.Forms.PictureBox
    Public WithEvents LBL_JctElevation As System.Windows.Forms.Label
    Friend WithEvents IMG_TankHorizontal As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_TankSimple As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_ShortPipe As CodeBase.AFTCheckedGroupBox
    Public WithEvents CHK_SpecifyPipeElevChange As System.Windows.Forms.CheckBox
    Public WithEvents TXT_ElevChange As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevChangeUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_PipeDiameterUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_PipeDiameter As System.Windows.Forms.TextBox
    Public WithEvents TXT_Length As System.Windows.Forms.TextBox
    Public WithEvents CMB_LengthUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_FrictionFactor As System.Windows.Forms.TextBox
    Public WithEvents LBL_ElevChange As System.Windows.Forms.Label
    Public WithEvents LBL_PipeDiameter As System.Windows.Forms.Label
    Public WithEvents LBL_Length As System.Windows.Forms.Label
    Public WithEvents LBL_FrictionFactor As System.Windows.Forms.Label
    Friend WithEvents FRM_FlowRestrictor As CodeBase.AFTCheckedGroupBox
    Public WithEvents CMB_FlowAreaUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_FlowArea As System.Windows.Forms.TextBox
    Public WithEvents TXT_Cd_In As System.Windows.Forms.TextBox
    Public WithEvents TXT_Cd_Out As System.Windows.Forms.TextBox
    Public WithEvents LBL_FlowArea As System.Windows.Forms.Label
    Public WithEvents LBL_Cd_In As System.Windows.Forms.Label
    Public WithEvents LBL_Cd_Out As System.Windows.Forms.Label
    Friend WithEvents IMG_Orifice As System.Windows.Forms.PictureBox
    Public WithEvents TXT_Polytropic As System.Windows.Forms.TextBox
    Public WithEvents LBL_TransientPolytropic As System.Windows.Forms.Label
    Friend WithEvents FRM_MaxMinGasVolume As CodeBase.AFTCheckedGroupBox
    Public WithEvents LBL_MaxGasVolume As System.Windows.Forms.Label
    Public WithEvents LBL_MinGasVolume As System.Windows.Forms.Label
    Public WithEvents TXT_MaxGasVolume As System.Windows.Forms.TextBox
    Public WithEvents TXT_MinGasVolume As System.Windows.Forms.TextBox
    Public WithEvents FRM_GasInitialPressure As System.Windows.Forms.GroupBox
    Public WithEvents OPT_CalculateGasPressure As System.Windows.Forms.RadioButton
End Class

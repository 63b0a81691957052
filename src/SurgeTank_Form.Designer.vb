Partial Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
	
	Friend WithEvents TAB_Specs As AFTTab
    Friend WithEvents TAB_TankModel As AFTTabPage
	Public WithEvents _FRM_TabFolder_0 As Panel

    Public WithEvents FRM_SurgeTankArea As System.Windows.Forms.GroupBox
    Public WithEvents OPT_TankArea_Constant As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TankArea_Variable As System.Windows.Forms.RadioButton
    Public WithEvents CMB_TankAreaUnits As AFTUnitComboBox
    Public WithEvents TXT_TankArea As System.Windows.Forms.TextBox
    Public WithEvents GRD_SurgeTankVolume As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_CheckValve As AFTCheckedGroupBox
    Public WithEvents FRM_InitialCheckValveState As System.Windows.Forms.GroupBox
    Public WithEvents OPT_InitialCheckValveState_Open As System.Windows.Forms.RadioButton
    Public WithEvents OPT_InitialCheckValveState_Closed As System.Windows.Forms.RadioButton
    Public WithEvents FRM_DeltaPressureType As System.Windows.Forms.GroupBox
    Public WithEvents CMB_DeltaPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_DeltaPressure As System.Windows.Forms.TextBox
    Public WithEvents OPT_DeltaPressureType_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents OPT_DeltaPressureType_Head As System.Windows.Forms.RadioButton
    Public WithEvents TXT_CheckValveCv As System.Windows.Forms.TextBox
    Public WithEvents TXT_TankHeight As System.Windows.Forms.TextBox
    Public WithEvents CMB_TankHeightUnits As AFTUnitComboBox
    Public WithEvents CMB_SurfacePressureUnits As AFTUnitComboBox
    Public WithEvents TXT_SurfacePressure As System.Windows.Forms.TextBox
    Public WithEvents FRM_ShortPipe As AFTCheckedGroupBox
    Public WithEvents TXT_FrictionFactor As System.Windows.Forms.TextBox
    Public WithEvents CMB_LengthUnits As AFTUnitComboBox
    Public WithEvents TXT_Length As System.Windows.Forms.TextBox
    Public WithEvents TXT_PipeDiameter As System.Windows.Forms.TextBox
    Public WithEvents CMB_PipeDiameterUnits As AFTUnitComboBox
    Public WithEvents CMB_ElevChangeUnits As AFTUnitComboBox
    Public WithEvents TXT_ElevChange As System.Windows.Forms.TextBox
    Public WithEvents LBL_FrictionFactor As System.Windows.Forms.Label
    Public WithEvents LBL_Length As System.Windows.Forms.Label
    Public WithEvents LBL_PipeDiameter As System.Windows.Forms.Label
    Public WithEvents LBL_ElevChange As System.Windows.Forms.Label
    Public WithEvents FRM_FlowRestrictor As AFTCheckedGroupBox
    Public WithEvents TXT_Cd_Out As System.Windows.Forms.TextBox
    Public WithEvents TXT_Cd_In As System.Windows.Forms.TextBox
    Public WithEvents TXT_FlowArea As System.Windows.Forms.TextBox
    Public WithEvents CMB_FlowAreaUnits As AFTUnitComboBox
    Public WithEvents LBL_Cd_Out As System.Windows.Forms.Label
    Public WithEvents LBL_Cd_In As System.Windows.Forms.Label
End Class

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents LBL_SimpleFluidWater As System.Windows.Forms.Label
    Public WithEvents LBL_SimpleFluidName As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents FRM_FluidProps As System.Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Public WithEvents SSTab_SlurryData As AFTTabPage
    Public WithEvents CMB_ViscModel As AFTComboBox
    Public WithEvents TXT_Correction As System.Windows.Forms.TextBox
    Public WithEvents OPT_CorrectionFactor_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_CorrectionFactor_Automatic As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Correction As System.Windows.Forms.GroupBox
    Public WithEvents CMB_PulpModel As AFTComboBox
    Public WithEvents TXT_Dryness As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents LBL_Dryness As System.Windows.Forms.Label
    Public WithEvents FRM_PulpStock As System.Windows.Forms.Panel
    Public WithEvents IMG_PowerLaw As System.Windows.Forms.PictureBox
    Public WithEvents IMG_Bingham As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As Label
    Public WithEvents _FRM_TabFolder_2 As Panel
    Public WithEvents SSTab_ViscosityModel As AFTTabPage
    Public WithEvents BTN_VariableG As Button
    Public WithEvents TXT_AmbientPressure As TextBox
    Public WithEvents CMB_AmbientPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_Gravity As TextBox
    Public WithEvents LBL_AmbientPressure As Label
    Public WithEvents LBL_Gravity As Label
    Public WithEvents FRM_Environment As GroupBox
    Public WithEvents TXT_Turbulent As TextBox
    Public WithEvents TXT_Laminar As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents Label4 As Label
    Public WithEvents FRM_Transition As GroupBox
    Public WithEvents _FRM_TabFolder_3 As Panel
    Public WithEvents SSTab_SystemData As AFTTabPage
    Public WithEvents SSTab As AFTTab
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
End Class

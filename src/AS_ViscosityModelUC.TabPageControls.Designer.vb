Partial Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents Label14 As Windows.Forms.Label
    Public WithEvents FRM_FluidProps As Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_1 As Windows.Forms.Panel
    Public WithEvents SSTab_SlurryData As AFTTabPage
    Public WithEvents CMB_ViscModel As AFTComboBox
    Public WithEvents TXT_Correction As System.Windows.Forms.TextBox
    Public WithEvents OPT_CorrectionFactor_User As System.Windows.Forms.RadioButton
    Public WithEvents OPT_CorrectionFactor_Automatic As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Correction As System.Windows.Forms.GroupBox
    Public WithEvents CMB_PulpModel As AFTComboBox
    Public WithEvents TXT_Dryness As Windows.Forms.TextBox
    Public WithEvents Label2 As Windows.Forms.Label
    Public WithEvents LBL_Dryness As Windows.Forms.Label
    Public WithEvents FRM_PulpStock As Windows.Forms.Panel
    Public WithEvents IMG_PowerLaw As Windows.Forms.PictureBox
    Public WithEvents IMG_Bingham As Windows.Forms.PictureBox
    Public WithEvents Label1 As Windows.Forms.Label
    Public WithEvents _FRM_TabFolder_2 As Windows.Forms.Panel
    Public WithEvents SSTab_ViscosityModel As AFTTabPage
    Public WithEvents BTN_VariableG As Windows.Forms.Button
    Public WithEvents TXT_AmbientPressure As Windows.Forms.TextBox
    Public WithEvents CMB_AmbientPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_Gravity As Windows.Forms.TextBox
    Public WithEvents LBL_AmbientPressure As Windows.Forms.Label
    Public WithEvents LBL_Gravity As Windows.Forms.Label
    Public WithEvents FRM_Environment As Windows.Forms.GroupBox
    Public WithEvents TXT_Turbulent As Windows.Forms.TextBox
    Public WithEvents TXT_Laminar As Windows.Forms.TextBox
    Public WithEvents Label5 As Windows.Forms.Label
    Public WithEvents Label4 As Windows.Forms.Label
    Public WithEvents FRM_Transition As Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_3 As Windows.Forms.Panel
    Public WithEvents SSTab_SystemData As AFTTabPage
    Public WithEvents SSTab As AFTTab
    Public WithEvents LBL_ReadOnly As Windows.Forms.Label
End Class

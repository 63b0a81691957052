Partial Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents TXT_ConfigName As System.Windows.Forms.TextBox
    Public WithEvents LBL_ConfigName As System.Windows.Forms.Label
    Public WithEvents LBL_RPM As System.Windows.Forms.Label
    Public WithEvents LBL_ImpellerDia As System.Windows.Forms.Label
    Public WithEvents FRM_Optional As System.Windows.Forms.GroupBox
    Public WithEvents TXT_Name As System.Windows.Forms.TextBox
    Public WithEvents CHK_ConstantSolidProps As System.Windows.Forms.CheckBox
    Public WithEvents TXT_SolidDensity As System.Windows.Forms.TextBox
    Public WithEvents TXT_SolidSpecificHeat As System.Windows.Forms.TextBox
    Public WithEvents TXT_SolidConductivity As System.Windows.Forms.TextBox
    Public WithEvents TXT_SolidName As System.Windows.Forms.TextBox
    Public WithEvents LBL_PropNote As System.Windows.Forms.Label
    Public WithEvents LBL_SolidDensity As System.Windows.Forms.Label
    Public WithEvents LBL_SolidSpecifiHeat As System.Windows.Forms.Label
    Public WithEvents LBL_SolidConductivity As System.Windows.Forms.Label
    Public WithEvents LBL_SolidName As System.Windows.Forms.Label
    Public WithEvents LBL_SolidTempUnits As System.Windows.Forms.Label
    Public WithEvents FRM_SolidConstants As System.Windows.Forms.GroupBox
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    Public WithEvents LBL_ConfigurationStatus As System.Windows.Forms.Label
    Public WithEvents LBL_PumpConfigurations As System.Windows.Forms.Label
End Class

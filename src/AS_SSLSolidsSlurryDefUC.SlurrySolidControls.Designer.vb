Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents BTN_SlurryResetAlias As Button

    Public WithEvents CHK_SlurryViscosityOverride As CheckBox

    Public WithEvents CMB_SlurryDensityUnits As AFTUnitComboBox

    Public WithEvents CMB_SlurryViscosityUnits As AFTUnitComboBox

    Public WithEvents TXT_PureFluidViscosity As TextBox

    Public WithEvents TXT_PureFluidDensity As TextBox

    Public WithEvents TXT_PureFluidVP As TextBox

    Public WithEvents CMB_SlurryVPUnits As AFTUnitComboBox

    Public WithEvents TXT_SlurryViscosity As TextBox

    Public WithEvents TXT_SlurryDensity As TextBox

    Public WithEvents TXT_SlurryVP As TextBox

    Public WithEvents BTN_CalcSlurryProps As Button

    Public WithEvents CMB_SlurryConcType As AFTComboBox

    Public WithEvents CMB_SolidConcentrationUnits As AFTUnitComboBox

    Public WithEvents TXT_SolidAmount As TextBox

    Public WithEvents LBL_Mus As Label

    Public WithEvents LBL_SlurryViscModel As Label

    Public WithEvents LBL_SlurryAlias As Label

    Public WithEvents LBL_SlurryViscosity As Label

    Public WithEvents LBL_SlurryDensity As Label

    Public WithEvents LBL_SlurryVaporPressure As Label

    Public WithEvents LBL_SlurryHeaderFluid As Label

    Public WithEvents LBL_SlurryHeaderSlurry As Label

    Public WithEvents LBL_SolidAmount As Label

    Public WithEvents LBL_ConcType As Label

    Public WithEvents FRM_SlurryProps As GroupBox

    Public WithEvents OPT_TermVelParam_K As RadioButton

    Public WithEvents OPT_TermVelParam_Xi As RadioButton

    Public WithEvents TXT_SolidTermVelParam As TextBox

    Public WithEvents CHK_SolidTermVelParamOverride As CheckBox

    Public WithEvents FRM_TermVelParam As GroupBox

    Public WithEvents TXT_SolidM As TextBox

    Public WithEvents CHK_SolidMOverride As CheckBox

    Public WithEvents BTN_SlurryCalcM As Button

    Public WithEvents OPT_SolidMCalc_User As RadioButton

    Public WithEvents OPT_SolidMCalc_Calculated As RadioButton

    Public WithEvents FRM_MExponent As GroupBox

    Public WithEvents CMB_SolidD85Units As AFTUnitComboBox

    Public WithEvents CHK_SolidD85Override As CheckBox

    Public WithEvents CHK_SolidD50Override As CheckBox

    Public WithEvents CHK_SolidDensityOverride As CheckBox

    Public WithEvents TXT_SolidD85 As TextBox

    Public WithEvents CMB_SolidD50Units As AFTUnitComboBox

    Public WithEvents TXT_SolidD50 As TextBox

    Public WithEvents CMB_SolidDensityUnits As AFTUnitComboBox

    Public WithEvents TXT_SolidDensity As TextBox

    Public WithEvents CMB_SolidName As AFTComboBox

    Public WithEvents OPT_SolidSource_User As RadioButton

    Public WithEvents OPT_SolidSource_Database As RadioButton

    Public WithEvents OPT_SolidSource_NoSolids As RadioButton

    Public WithEvents LBL_SolidD50 As Label

    Public WithEvents LBL_SolidProps As Label
End Class

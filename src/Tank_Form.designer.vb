Partial Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

    Public WithEvents OPT_ApplyTransient_None As System.Windows.Forms.RadioButton
    Public WithEvents CMB_TransientModel As AFTComboBox
    Public WithEvents LBL_TransientType As System.Windows.Forms.Label
    Public WithEvents TAB_PipeDepthAndLossCoefficiencts As AFTTabPage
    Public WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Public WithEvents FRM_DepthType As System.Windows.Forms.GroupBox
    Public WithEvents OPT_TableTab_DepthType_Depth As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TableTab_DepthType_Elevation As System.Windows.Forms.RadioButton
    Public WithEvents BTN_DepthDefault As System.Windows.Forms.Button
    Friend WithEvents LBL_PipeDepthUnits As System.Windows.Forms.Label
    Public WithEvents CMB_PipeDepthUnits As AFTUnitComboBox
    Friend WithEvents FRM_VariableTankDiagram As System.Windows.Forms.Panel
    Friend WithEvents LBL_TankDiagramBottom As System.Windows.Forms.Label
    Friend WithEvents LBL_TankVolume As System.Windows.Forms.Label
    Friend WithEvents LBL_TankLevel As System.Windows.Forms.Label
    Friend WithEvents IMG_VariableTankAreaDiagram As System.Windows.Forms.PictureBox
    Public WithEvents FRM_TankGeometry As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_EditAreaGrid As AFTButtonSplit
    Friend WithEvents LBL_TankVolumeUnits As System.Windows.Forms.Label
    Public WithEvents CMB_TankVolumeUnits As AFTUnitComboBox
    Public WithEvents GRD_TankVolume As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents BTN_MakePipesSame As System.Windows.Forms.Button
    Public WithEvents GRD_PipeData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TAB_ReservoirModel As AFTTabPage
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents CHK_SamePipeElev As System.Windows.Forms.CheckBox
    Public WithEvents LBL_ReferenceElev As System.Windows.Forms.Label
    Public WithEvents FRM_ReservoirData As System.Windows.Forms.Panel
    Public WithEvents TXT_LiquidTemperature As System.Windows.Forms.TextBox
    Public WithEvents CMB_LiquidTemperatureUnits As AFTUnitComboBox
    Public WithEvents TXT_LiquidDensity As System.Windows.Forms.TextBox
    Public WithEvents CMB_LiquidDensityUnits As AFTUnitComboBox
    Public WithEvents LBL_LiquidTemperature As System.Windows.Forms.Label
    Public WithEvents LBL_LiquidDensity As System.Windows.Forms.Label
    Friend WithEvents FRM_LiquidSurfaceBasis As System.Windows.Forms.Panel
    Public WithEvents OPT_LiquidSurfaceType_HeightFromBottom As System.Windows.Forms.RadioButton
    Public WithEvents OPT_LiquidSurfaceType_Absolute As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_TankArea As System.Windows.Forms.Panel
    Friend WithEvents BTN_VariableTankArea As System.Windows.Forms.Button
    Public WithEvents CMB_TankAreaUnits As AFTUnitComboBox
    Public WithEvents LBL_CrossSection As System.Windows.Forms.Label
    Public WithEvents TXT_TankArea As System.Windows.Forms.TextBox
    Public WithEvents OPT_TankArea_Constant As System.Windows.Forms.RadioButton
    Public WithEvents OPT_TankArea_Variable As System.Windows.Forms.RadioButton
    Public WithEvents CHK_UpdateDensity As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_PipeLocationBasis As System.Windows.Forms.Panel
    Public WithEvents OPT_DepthType_Depth As System.Windows.Forms.RadioButton
End Class

Partial Class Weir_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents TAB_Specs As CodeBase.AFTTab
    Friend WithEvents TAB_WeirModel As CodeBase.AFTTabPage
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents FRM_UpstreamArea As System.Windows.Forms.GroupBox
    Public WithEvents OPT_UpstreamArea_Constant As System.Windows.Forms.RadioButton
    Public WithEvents OPT_UpstreamArea_Variable As System.Windows.Forms.RadioButton
    Public WithEvents CMB_UpstreamAreaUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_UpstreamArea As System.Windows.Forms.TextBox
    Public WithEvents GRD_UpstreamArea As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents TXT_UpstreamWeirHeight As System.Windows.Forms.TextBox
    Public WithEvents CMB_UpstreamWeirHeightUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_SurfacePressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_SurfacePressure As System.Windows.Forms.TextBox
    Public WithEvents IMG_WeirSchematic As System.Windows.Forms.PictureBox
    Public WithEvents LBL_TankHeightExplanation As System.Windows.Forms.Label
    Public WithEvents LBL_UpstreamWeirHeight As System.Windows.Forms.Label
    Public WithEvents LBL_SurfacePressure As System.Windows.Forms.Label
    Friend WithEvents TAB_Transient As CodeBase.AFTTabPage
    Public WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Public WithEvents FRM_TransientData As System.Windows.Forms.GroupBox
    Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Public WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
    Public WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
    Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Public WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
    Public WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Public WithEvents GRD_TransientData_SecondTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents FRM_Event As System.Windows.Forms.GroupBox
    Public WithEvents OPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Single As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Public WithEvents CMB_EventParameter_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventValueUnits_FirstEvent As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_EventValue_FirstEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventFirstLocation_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstObject_FirstEvent As CodeBase.AFTComboBox

End Class

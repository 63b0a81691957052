Partial Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents OPT_GridType_Staggered As System.Windows.Forms.RadioButton
    Public WithEvents OPT_GridType_Rectangular As System.Windows.Forms.RadioButton
    Public WithEvents FRM_GridType As System.Windows.Forms.GroupBox
    Public WithEvents BTN_Copy As System.Windows.Forms.Button
    Public WithEvents BTN_Lump As System.Windows.Forms.Button
    Public WithEvents LBL_LumpCount As System.Windows.Forms.Label
    Public WithEvents LBL_LumpHeader As System.Windows.Forms.Label
    Public WithEvents LBL_LumpExplanation As System.Windows.Forms.Label
    Public WithEvents FRM_Lump As System.Windows.Forms.GroupBox
    Public WithEvents TXT_PctBandwidth As System.Windows.Forms.TextBox
    Public WithEvents TXT_PctIncrement As System.Windows.Forms.TextBox
    Public WithEvents BTN_Search As System.Windows.Forms.Button
    Public WithEvents BTN_UserDefaults As System.Windows.Forms.Button
    Public WithEvents BTN_ImpulseDefaults As System.Windows.Forms.Button
    Public WithEvents BTN_SetAsDefault As System.Windows.Forms.Button
    Public WithEvents GRD_SearchOptions As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents LBL_MaxError As System.Windows.Forms.Label
    Public WithEvents LBL_PctIncrement As System.Windows.Forms.Label
    Public WithEvents LBL_SearchResults As System.Windows.Forms.Label
    Public WithEvents FRM_Search As System.Windows.Forms.GroupBox
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents GRD_Sectioning As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents LBL_Units As System.Windows.Forms.Label
    Public WithEvents LBL_NumSectionsHeader As System.Windows.Forms.Label
    Public WithEvents LBL_ControllingPipeHeader As System.Windows.Forms.Label
    Public WithEvents LBL_Sectioning As System.Windows.Forms.Label
    Public WithEvents LBL_TimeStepHeader As System.Windows.Forms.Label
    Public WithEvents LBL_ControllingPipe As System.Windows.Forms.Label
End Class

Partial Class AS_SectioningUC
    Inherits System.Windows.Forms.UserControl

    Public WithEvents LBL_NumSections As Label
    Public WithEvents LBL_TimeStep As Global.System.Windows.Forms.Label
    Friend WithEvents FRM_AdvancedSettings As Global.System.Windows.Forms.GroupBox
    Public WithEvents BTN_ShowHideSettings As Global.System.Windows.Forms.Button
    Friend WithEvents FRM_AllowableError As Global.System.Windows.Forms.GroupBox
    Public WithEvents TXT_MaxError_User As Global.System.Windows.Forms.TextBox
    Friend WithEvents OPT_MaxError_User As Global.System.Windows.Forms.RadioButton
    Friend WithEvents OPT_MaxError_Standard As Global.System.Windows.Forms.RadioButton
    Friend WithEvents OPT_MaxError_High As Global.System.Windows.Forms.RadioButton
    Friend WithEvents OPT_MaxError_Low As Global.System.Windows.Forms.RadioButton
    Friend WithEvents FRM_SearchOptions As Global.System.Windows.Forms.GroupBox
    Public WithEvents LBL_RunTimeWarning As Label
    Public WithEvents BTN_RuntimeWarningHelp As Global.System.Windows.Forms.Button
    Public WithEvents LBL_ReadOnly As Label
    Friend WithEvents FRM_NumberOfSections As GroupBox
    Public WithEvents TXT_RangeMax As TextBox
    Public WithEvents TXT_RangeMin As TextBox
    Public WithEvents LBL_RangeTo As Label
    Public WithEvents LBL_SearchRange As Label
    Friend WithEvents TIM_ButtonFlash As Timer
    Friend WithEvents LBL_SectionsInControllingPipe As Label
    Public WithEvents CMB_MaxSections As AFTComboBox
    Public WithEvents LBL_MaxSections As Label
    Friend WithEvents CHK_ShowDetailedSearchOpt As CheckBox
    Public WithEvents BTN_ShowSectionDetails As Button
    Public WithEvents BTN_MaxPFATimeStepHelp As Global.System.Windows.Forms.Button
    Public WithEvents LBL_MaxPFATimeStep As Global.System.Windows.Forms.Label

    Friend WithEvents FRM_AdvSettings As AFTPanelXpand
    Friend WithEvents FRM_PFASettings As AFTPanelXpand
    Public WithEvents LBL_BlockSizeValue As Global.System.Windows.Forms.Label
    Public WithEvents LBL_BlockSize As Global.System.Windows.Forms.Label
    Public WithEvents LBL_PFAJunctionValue As Global.System.Windows.Forms.Label
    Public WithEvents LBL_PFAJunction As Global.System.Windows.Forms.Label
    Public WithEvents BTN_PFAGraphs As Global.System.Windows.Forms.Button
    Friend WithEvents SimulationDuration_UC1 As SimulationDuration_UC
    Public WithEvents FRM_RunTime As Global.System.Windows.Forms.GroupBox
    Public WithEvents LBL_RunTime As Global.System.Windows.Forms.Label
    Public WithEvents LBL_RunTimeHeader As Global.System.Windows.Forms.Label
    Public WithEvents FRM_FileSize As Global.System.Windows.Forms.GroupBox
    Public WithEvents LBL_OutputFileSizeHeader As Global.System.Windows.Forms.Label
    Public WithEvents LBL_OutputFileSize As Global.System.Windows.Forms.Label
    Friend WithEvents FRM_General As Global.System.Windows.Forms.GroupBox
    Friend WithEvents LBL_InformUserToUpdate As Global.System.Windows.Forms.Label
    Public WithEvents FRM_Estimates As Global.System.Windows.Forms.GroupBox
    Public WithEvents LBL_FileSizeValue As Label
    Public WithEvents LBL_FileSizeText As Label
    Public WithEvents LBL_RunTimeValue As Label
    Public WithEvents LBL_RunTimeText As Label
    Friend WithEvents FRM_OutputFileSettings As AFTPanelXpand
    Public WithEvents FRM_Output As Global.System.Windows.Forms.GroupBox
    Public WithEvents OPT_OutFileFrequency_Selected As Global.System.Windows.Forms.RadioButton
    Public WithEvents OPT_OutFileFrequency_Every As Global.System.Windows.Forms.RadioButton
    Public WithEvents LBL_MinStopTimeInfo As Global.System.Windows.Forms.Label
End Class

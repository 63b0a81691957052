#Region "Imports"

Imports System.Drawing.Design
Imports C1.Win.C1Ribbon
Imports System.Resources

Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraLayout.Helpers
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Menu
#End Region

Partial Class Weir_Form
    Inherits System.Windows.Forms.Form
    Implements iCommonJunctionForm, iCommonJunctionTransientform

    Public WithEvents CMB_EventSecondLocation_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondObject_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventOperator_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Public WithEvents CMB_EventOperator_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventValueUnits_SecondEvent As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_EventParameter_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
    Public WithEvents FRM_ApplyTransient As System.Windows.Forms.GroupBox
    Public WithEvents OPT_ApplyTransient_None As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Friend WithEvents TAB_Optional As AFTTabPage
    Public WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Public WithEvents FRM_SpecialCondition As System.Windows.Forms.GroupBox
    Public WithEvents OPT_SpecialCondition_None As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SpecialCondition_IgnoreWeir As System.Windows.Forms.RadioButton
    Public WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Public WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Public WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Public WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Public WithEvents CHK_DefaultIconSize As System.Windows.Forms.CheckBox
    Public WithEvents CMB_IconSize As CodeBase.AFTComboBox
    Public WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Public WithEvents LBL_IconSize As System.Windows.Forms.Label
    Public WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Public WithEvents CHK_ReferencePressure As System.Windows.Forms.CheckBox
    Public WithEvents FRM_InitialHead As System.Windows.Forms.GroupBox
    Public WithEvents TXT_InitialPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_InitialPressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents OPT_InitialPressure_Pressure As System.Windows.Forms.RadioButton
    Public WithEvents OPT_InitialPressure_Head As System.Windows.Forms.RadioButton
    Public WithEvents FRM_ReferencePressure As System.Windows.Forms.GroupBox
    Public WithEvents TXT_ReferencePressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_ReferencePressureUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents TAB_Notes As AFTTabPage
    Public WithEvents _FRM_TabFolder_4 As System.Windows.Forms.Panel
    Public WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Public WithEvents BTN_ClearText As System.Windows.Forms.Button
    Friend WithEvents TAB_Status As AFTTabPage
    Public WithEvents _FRM_TabFolder_5 As System.Windows.Forms.Panel
    Public WithEvents LST_Undefined As AFTListBox
    Public WithEvents LBL_Undefined As Label
    Friend WithEvents mEditGrid As ContextMenuStrip
    Friend WithEvents mPaste As ToolStripMenuItem
    Friend WithEvents mClear As ToolStripMenuItem
    Friend WithEvents mImport As ToolStripMenuItem
    Friend WithEvents mCopy As ToolStripMenuItem
    Friend WithEvents mAddTime As ToolStripMenuItem
    Friend WithEvents TAB_TransientData As AFTTab
    Friend WithEvents TAB_TransientData_FirstTransient As AFTTabPage
End Class

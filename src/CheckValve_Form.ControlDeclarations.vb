' Declares the controls of a tabbed form with options for transient behaviour, special open or
' closed conditions, display, initial pressure and temperature, design factor, icon, sizing
' constraints and costs, notes, and undefined items. Each control is a WithEvents field, so event
' handlers can bind to it by name. Because the class is partial, these fields are state shared by
' every part of it. Each field stays Nothing until a control is assigned to it, so that assignment
' must happen before any code reads the field.
#Region "Imports"
Imports DevExpress.DXperience.Demos
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTab
Imports EGIS.ShapeFileLib
Imports ExtensionMethods
Imports ImpulseAPI
Imports SmallBore_Mod
#End Region

Partial Friend Class CheckValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iSpecWinCurveData, Junction_Mod.iSpecWinOptimization

#Region "Control Declarations"
    ''' <summary>
    ''' These fields are Public, but the class is Friend, so code outside this assembly can never
    ''' reach them. Because they are declared WithEvents, any method that uses a Handles clause on
    ''' one of these fields is attached to the control the field currently holds. If a new control
    ''' is assigned to the field, those handlers move to it. Handlers added with AddHandler stay on
    ''' the old instance.
    ''' </summary>
    Public WithEvents TAB_TransientData As AFTTab
    Public WithEvents FRM_TransientData As GroupBox
    ''' <summary>
    ''' OPT_ApplyTransient_Ignore and OPT_ApplyTransient_None are RadioButtons. WinForms clears the
    ''' others in the same parent container when one is checked, so the choice is exclusive only if
    ''' both are placed in one container, such as FRM_ApplyTransient.
    ''' </summary>
    Public WithEvents OPT_ApplyTransient_Ignore As RadioButton
    Public WithEvents OPT_ApplyTransient_None As RadioButton
    Public WithEvents FRM_ApplyTransient As GroupBox
    ''' <summary>
    ''' The leading underscore in _FRM_TabFolder_1 through _FRM_TabFolder_5 is part of each name, so
    ''' code and Handles clauses must use it exactly as written.
    ''' </summary>
    Public WithEvents _FRM_TabFolder_1 As Panel
    Public WithEvents TAB_Transient As AFTTabPage
    Public WithEvents OPT_SpecialCondition_Closed As RadioButton
    Public WithEvents OPT_SpecialCondition_None As RadioButton
    Public WithEvents OPT_SpecialCondition_Open As RadioButton
    Public WithEvents FRM_SpecialCondition As GroupBox
    Public WithEvents CHK_DisplayName As CheckBox
    Public WithEvents CHK_DisplayNumber As CheckBox
    Public WithEvents FRM_Display As GroupBox
    Public WithEvents OPT_InitialPressure_Head As RadioButton
    Public WithEvents OPT_InitialPressure_Pressure As RadioButton
    ''' <summary>
    ''' TXT_InitialPressure and TXT_InitialTemperature are plain TextBoxes whose Text is a string.
    ''' Any number taken from them must be parsed, and the text may be empty or not numeric.
    ''' </summary>
    Public WithEvents TXT_InitialPressure As TextBox
    Public WithEvents CMB_InitialPressureUnits As AFTUnitComboBox
    Public WithEvents CMB_InitialTemperatureUnits As AFTUnitComboBox
    Public WithEvents TXT_InitialTemperature As TextBox
    Public WithEvents LBL_InitialTemperature As Label
    Public WithEvents LBL_InitialPressure As Label
    Public WithEvents FRM_InitialPressure As GroupBox
    Public WithEvents TXT_DesignFactorJct As TextBox
    Public WithEvents LBL_DesignFactorJct As Label
    Public WithEvents FRM_Design As GroupBox
    Public WithEvents CHK_DefaultIconSize As CheckBox
    Public WithEvents CMB_IconSize As AFTComboBox
    Public WithEvents BTN_ChangeIcon As Button
    Public WithEvents LBL_IconSize As Label
    Public WithEvents IMG_Icon As PictureBox
    Public WithEvents FRM_Icon As GroupBox
    Public WithEvents _FRM_TabFolder_2 As Panel
    Public WithEvents TAB_Optional As AFTTabPage
    ''' <summary>
    ''' LST_Constraints is a checked list box, so each of its items carries its own checked state
    ''' apart from the selection.
    ''' </summary>
    Public WithEvents LST_Constraints As AFTCheckedListBox
    Public WithEvents OPT_IncludeCost_All As RadioButton
    Public WithEvents OPT_IncludeCost_CostReportOnly As RadioButton
    Public WithEvents OPT_IncludeCost_DoNotInclude As RadioButton
    Public WithEvents FRM_Sizing As GroupBox
    Public WithEvents BTN_SetJctCost As Button
    Public WithEvents LST_CostsInfo As AFTListBox
    Public WithEvents BTN_SelectConstraint_Invert As Button
    Public WithEvents BTN_SelectConstraint_All As Button
    Public WithEvents BTN_SelectConstraint_None As Button
    Public WithEvents BTN_SizingSummary As Button
    Public WithEvents BTN_Constraints As Button
    Public WithEvents LBL_Constraints As Label
    Public WithEvents LBL_CostDBDesc As Label
    Public WithEvents _FRM_TabFolder_3 As Panel
    Public WithEvents TAB_Sizing As AFTTabPage
    Public WithEvents BTN_ClearText As Button
    Public WithEvents TXT_Notes As TextBox
    Public WithEvents _FRM_TabFolder_4 As Panel
    Public WithEvents TAB_Notes As AFTTabPage
    Public WithEvents LST_Undefined As AFTListBox
    Public WithEvents LBL_Undefined As Label
    Public WithEvents _FRM_TabFolder_5 As Panel
    Public WithEvents TAB_Status As AFTTabPage
    Public WithEvents TAB_Specs As AFTTab
    ''' <summary>
    ''' LBL_ReadOnly and LBL_JctNumber are Labels, so the user cannot edit them. Their text changes
    ''' only when code sets it.
    ''' </summary>
    Public WithEvents LBL_ReadOnly As Label
    Public WithEvents LBL_JctNumber As Label
#End Region
End Class

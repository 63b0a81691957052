' Declares the controls of a tabbed tank junction editor and the private state fields of the
' partial Tank_Form class. The class is a Form that also implements
' Junction_Mod.iCommonJunctionForm and Junction_Mod.iCommonJunctionTransientform, so it must
' supply every member those interfaces require. Controls are held in WithEvents fields, so any
' handler bound with a Handles clause follows whichever control object the field currently holds.
' Option Explicit On makes every variable used in the class need an explicit declaration.
Option Explicit On

Imports EGIS.ShapeFileLib
Imports Northwoods.Go
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Math.Polynomial
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraVerticalGrid.Rows


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class Tank_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

#Region "Auto-Generated Code"
    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared Public while the controls below are Friend, but the class itself is Friend, so in
    ''' practice it is reachable only from inside the assembly, just like them.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because this is WithEvents, assigning a different tab control to the field detaches
    ''' Handles-bound handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents SSTab As AFTTab
    Friend WithEvents SSTabPage1 As AFTTabPage
    ''' <summary>
    ''' The context menu's items and its two separators are each declared as separate fields, so
    ''' each item can be shown, hidden or handled on its own.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAB_Status As AFTTabPage
    Friend WithEvents _FRM_TabFolder_7 As System.Windows.Forms.Panel
    Friend WithEvents LBL_Undefined As System.Windows.Forms.Label
    Friend WithEvents TAB_Notes As AFTTabPage
    Friend WithEvents _FRM_TabFolder_6 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Friend WithEvents BTN_ClearText As System.Windows.Forms.Button
    Friend WithEvents TAB_Sizing As AFTTabPage
    Friend WithEvents _FRM_TabFolder_5 As System.Windows.Forms.Panel
    Friend WithEvents FRM_Sizing As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_IncludeCost_All As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_CostReportOnly As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_DoNotInclude As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_SetJctCost As System.Windows.Forms.Button
    Friend WithEvents LST_CostsInfo As AFTListBox
    Friend WithEvents LBL_CostDBDesc As System.Windows.Forms.Label
    Friend WithEvents TAB_DesignAlerts As AFTTabPage
    Friend WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Friend WithEvents BTN_DAAll As System.Windows.Forms.Button
    Friend WithEvents BTN_DANone As System.Windows.Forms.Button
    Friend WithEvents BTN_DAManager As System.Windows.Forms.Button
    Friend WithEvents _FRM_TabFolder_4 As System.Windows.Forms.Panel
    Friend WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_Design As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Friend WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Friend WithEvents FRM_TransientData As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
    ''' <summary>
    ''' The transient and event controls come in mirrored pairs with the suffixes
    ''' _FirstTransient/_SecondTransient and _FirstEvent/_SecondEvent, so a change to one set
    ''' usually needs the same change to its twin.
    ''' </summary>
    Friend WithEvents BTN_EditTransGrid_FirstTransient As AFTButtonSplit
    Friend WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
    Friend WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Friend WithEvents BTN_EditTransGrid_SecondTransient As AFTButtonSplit
    Friend WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Friend WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_Event As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_EventOperator_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventValueUnits_FirstEvent As AFTUnitComboBox
    Friend WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents CMB_EventValueUnits_SecondEvent As AFTUnitComboBox
    Friend WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents FRM_ApplyTransient As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ThermoAdiabatic As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_InitialVolume As System.Windows.Forms.Label
    Friend WithEvents TXT_InitialVolume As System.Windows.Forms.TextBox
    Friend WithEvents FRM_TankModel As System.Windows.Forms.GroupBox
    Friend WithEvents PNL_TransientTank As System.Windows.Forms.Panel
    Friend WithEvents FRM_FiniteTankParameters As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_InitialConditions As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_InitialCondition_Known As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_InitialCondition_SS As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_HeatUnits As System.Windows.Forms.Label
    Friend WithEvents OPT_TransAcc_High As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_TransAcc_Standard As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel
#End Region

    'Used to store the previous tank model type before changing.
    Private PreviousType As Integer

    'Check to see if form is shown
    Dim isShown As Boolean

    'SPECWIN 73397 TANK 
    Private ReservoirTypeFiniteClosed As Integer ' toggle when conversion to finite closed

    ''' <summary>
    ''' An enum field starts at the member whose value is 0 until it is assigned.
    ''' </summary>
    Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum

    ''' <summary>
    ''' As a field it starts False, so no change event is suppressed until code sets it.
    ''' </summary>
    Private LoadFlag As Boolean 'indicates the form is loading; used to prevent change events from being fired
    ''' <summary>
    ''' Also starts False, so any close that happens before it is set counts as not triggered by the
    ''' buttons.
    ''' </summary>
    Private CloseFormFlag As Boolean 'indicates that the closing of the form was triggerred normally (buttons) as opposed to other methods (such as end task)

    ''' <summary>
    ''' These Integer fields all start at 0, which is also a valid row or column index, so a default
    ''' value cannot be told apart from a real position.
    ''' </summary>
    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private HighlightOn As Integer
    Private Popup As Integer 'rightclick copy/paste grid edit menu
    ''' <summary>
    ''' Friend, so other code in the assembly can read or replace the junction object this form
    ''' works on; it is Nothing until assigned.
    ''' </summary>
    Friend FormJctObj As JunctionCommon
    ''' <summary>
    ''' Holds Nothing until assigned, which is a different state from holding a string that has
    ''' merely been set.
    ''' </summary>
    Private OriginalCustomData As String

    ''' <summary>
    ''' Single is used for these two values, so they hold fractional drawing positions rather than
    ''' whole pixels.
    ''' </summary>
    Private GridLeftShow As Single  ' the left end of the grid when drawing begins
    Private GridClickY As Single    ' indicates where the grid was clicked on the picturebox
    Private GridCellChange As Boolean

    Private FillGrid As Boolean
    ''' <summary>
    ''' Friend and False by default, so code outside the form sees "not cancelled" unless the form
    ''' sets it.
    ''' </summary>
    Friend Cancelled As Boolean

    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so all three are Integer and all
    ''' three start at 0.
    ''' </summary>
    Friend JumpToJctIndex, JumpToPipeIndex, CurrentJctIndex As Integer
    'SPECWIN SPECWIN  38532, use these to get data at initial form entry to determine if something in data has changed
    Private FullBuildStringUponFormEntry As String
    ''' <summary>
    ''' This is the second of the two strings captured on entry; both stay Nothing until assigned,
    ''' so comparing against them only means something after they have been filled.
    ''' </summary>
    Private OutputDependentBuildStringUponEntry As String

    ''' <summary>
    ''' Starts False, so the first use finds initialization still pending.
    ''' </summary>
    Private ChempakInitializedFlag As Boolean 'Used to only initialize chempak when form dropdown is first used
    ''' <summary>
    ''' The count is kept separately from SaveDAIDs, so the array's length need not equal the number
    ''' of saved IDs; the count starts at 0 and the array starts as Nothing until it is allocated.
    ''' </summary>
    Private NumSaveDAIDs As Integer
    Private SaveDAIDs() As Integer
End Class

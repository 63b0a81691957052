' Declares the controls and private state of a Windows Form that implements the
' iCommonJunctionForm and iCommonJunctionTransientform interfaces. Option Strict Off allows late
' binding and implicit narrowing conversions here, while Option Explicit On still requires every
' variable to be declared. The controls are arranged by their container fields into tab pages and
' group boxes. Each control is declared WithEvents, so any method marked Handles on it is attached
' automatically when the field is assigned. The plain fields after the controls hold the form's
' own state, and each starts at its language default until code assigns it.
Option Strict Off
Option Explicit On

Imports NationalInstruments.Analysis
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports NationalInstruments.Analysis.Math
Imports DevExpress.Spreadsheet
Imports System.ServiceModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AssignedFlow_Form
	Inherits System.Windows.Forms.Form
	
	Implements iCommonJunctionForm
    Implements iCommonJunctionTransientform

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Public, but the enclosing class is Friend, so the field is reachable only from
    ''' within the same assembly. It is Nothing until a ToolTip is assigned.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Each WithEvents field below is Friend, so code anywhere in the assembly can reach the
    ''' control. Assigning a new control to one of these fields detaches any Handles-bound handlers
    ''' from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents FRM_TransientTab_SecondTransient As System.Windows.Forms.Panel
    Friend WithEvents FRM_TransientData As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_EventSecondObject_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventSecondLocation_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventFirstObject_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventFirstLocation_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventValueUnits_FirstEvent As AFTUnitComboBox
    Friend WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents CMB_EventValueUnits_SecondEvent As AFTUnitComboBox
    Friend WithEvents CMB_EventFirstLocation_SecondEvent As AFTComboBox
    Friend WithEvents CMB_EventFirstObject_SecondEvent As AFTComboBox
    Friend WithEvents CMB_EventSecondLocation_SecondEvent As AFTComboBox
    Friend WithEvents CMB_EventSecondObject_SecondEvent As AFTComboBox
    Friend WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents FRM_Event As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_ApplyTransient_NoReflections As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_InfinitePipe As System.Windows.Forms.Label
    Friend WithEvents FRM_ApplyTransient As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Periodic As System.Windows.Forms.CheckBox
    Friend WithEvents CMB_AmplitudeUnits As AFTUnitComboBox
    Friend WithEvents TXT_Amplitude As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Frequency As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ChoppedSine As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_Amplitude As System.Windows.Forms.Label
    Friend WithEvents LBL_Frequency As System.Windows.Forms.Label
    Friend WithEvents FRM_Periodic As System.Windows.Forms.GroupBox
    Friend WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Transient As AFTTabPage
    Friend WithEvents OPT_ReferencePressure_Head As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_ReferencePressure As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Friend WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_DesignFactorJct As System.Windows.Forms.Label
    Friend WithEvents FRM_Design As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_InitialTemperatureUnits As AFTUnitComboBox
    Friend WithEvents TXT_InitialTemperature As System.Windows.Forms.TextBox
    Friend WithEvents OPT_InitialPressure_Head As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_InitialTemperature As System.Windows.Forms.Label
    Friend WithEvents LBL_InitialPressure As System.Windows.Forms.Label
    Friend WithEvents FRM_InitialPressure As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Loss As System.Windows.Forms.Label
    Friend WithEvents FRM_LossFactor As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_SpecialCondition_None As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_SpecialCondition_FlowOff As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_SpecialCondition As System.Windows.Forms.GroupBox
    Friend WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Optional As AFTTabPage
    Friend WithEvents LST_CostsInfo As AFTListBox
    Friend WithEvents BTN_SetJctCost As System.Windows.Forms.Button
    Friend WithEvents OPT_IncludeCost_DoNotInclude As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_CostReportOnly As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_All As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_Sizing As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_CostDBDesc As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Sizing As AFTTabPage
    Friend WithEvents BTN_ClearText As System.Windows.Forms.Button
    Friend WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Friend WithEvents _FRM_TabFolder_4 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Notes As AFTTabPage
    Friend WithEvents LST_Undefined As AFTListBox
    Friend WithEvents LBL_Undefined As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_5 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Status As AFTTabPage
    Friend WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Friend WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Friend WithEvents LBL_SameAs As System.Windows.Forms.Label
    Friend WithEvents LBL_Name As System.Windows.Forms.Label
    Friend WithEvents LBL_CustomList As System.Windows.Forms.Label
    ''' <summary>
    ''' A context menu strip and the tool strip items declared next to it are separate fields. The
    ''' declarations alone do not place any item in the strip's Items collection.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TAB_DesignAlerts As AFTTabPage
    Friend WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Friend WithEvents BTN_DAAll As System.Windows.Forms.Button
    Friend WithEvents BTN_DANone As System.Windows.Forms.Button
    Friend WithEvents BTN_DAManager As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Split buttons of the AFTButtonSplit type are declared WithEvents like the standard controls,
    ''' so Handles clauses can bind to them the same way.
    ''' </summary>
    Friend WithEvents BTN_EditTransGrid_FirstTransient As AFTButtonSplit
    Friend WithEvents BTN_EditTransGrid_SecondTransient As AFTButtonSplit
    Friend WithEvents FRM_HeatType As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_HeatType_Enthalpy As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_HeatType_Temperature As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_LayersInfoHelp As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' A private enum field that holds the enum's default value until it is assigned.
    ''' </summary>
    Private mvarFormUsage As GlobalDeclarations.specwinUsageEnum
	''' <summary>
	''' Booleans start False and Integers start 0, so these read as cleared until code sets them.
	''' </summary>
	Private CloseFormFlag As Boolean
	Private HighlightOn As Integer


    ''' <summary>
    ''' This field is Friend, so code elsewhere in the assembly can assign the JunctionCommon
    ''' object. It is Nothing until then, and any member access before assignment throws a
    ''' NullReferenceException.
    ''' </summary>
    Friend FormJctObj As JunctionCommon
    Private LoadFlag As Boolean
    Private OriginalCustomData As String


    ''' <summary>
    ''' These four fields are Friend, so code outside the form can read or set them directly. Each
    ''' Integer starts at 0, so a value of 0 alone does not show whether the field was ever set.
    ''' </summary>
    Friend Cancelled As Boolean
	Friend JumpToJctIndex As Integer
	Friend JumpToPipeIndex As Integer
    Friend CurrentJctIndex As Integer
    ''' <summary>
    ''' String fields start as Nothing, not an empty string. Comparing with = in Visual Basic treats
    ''' Nothing and "" as equal, but calling a String method on Nothing throws.
    ''' </summary>
    Private FullBuildStringUponFormEntry As String
	Private OutputDependentBuildStringUponEntry As String
	''' <summary>
	''' This field is Public, but with the class Friend it is visible only inside the assembly. It
	''' holds the enum's default value until assigned.
	''' </summary>
	Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum
	Private PreviousType As Integer
    ''' <summary>
    ''' Three row and column pairs of Integers, each starting at 0. Code that uses them as grid
    ''' positions gets row 0, column 0 until they are set.
    ''' </summary>
    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private RowOnFocusParameters As Integer
    Private ColOnFocusParameters As Integer
    Private RowOnFocusConst As Integer
    Private ColOnFocusConst As Integer
    ''' <summary>
    ''' SaveDAIDs is Nothing until it is sized with ReDim or assigned, so indexing it before then
    ''' throws. NumSaveDAIDs is a separate Integer, and nothing in these declarations ties it to the
    ''' array's length.
    ''' </summary>
    Private NumSaveDAIDs As Integer
    Private SaveDAIDs() As Integer

End Class

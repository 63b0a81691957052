' Declares the fields of this part of the pump properties form: the Windows Forms controls the
' dialog shows, and the state that the rest of the class shares while the dialog is open. Each
' control field is declared WithEvents, so an event handler anywhere in the class can bind to it
' with a Handles clause. No field here creates its object, so each control holds Nothing until
' some code assigns one to it. The state fields have no initializers and start at their type's
' default of 0, False or Nothing until code writes them. Option Strict Off on this line applies to
' the whole file, allowing late binding and implicit narrowing conversions that can fail only at
' run time.
Option Strict Off

Imports Jct_Temp_Mod
Imports Pump_Mod

Imports FIN = CodeBase.Finance_Mod
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports HydGlobalDataModule
Imports CodeBase.GraphicSupport
Imports CodeBase.Logging
Imports GlobalDeclarations
Imports PA.ImpactTools.ImpactToolsCommon

''' <summary>
''' The Pump properties form.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm, Junction_Mod.iCommonJunctionTransientform, Junction_Mod.iSpecWinCurveData

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' This field is not declared WithEvents, so no Handles clause can name this tool tip, and any
    ''' handler for it has to be attached with AddHandler.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A WithEvents field is compiled as a property. Assigning a new control to it unhooks every
    ''' Handles-bound handler from the old object and hooks them to the new one, and assigning
    ''' Nothing only unhooks them. These fields are Friend, so any code in the assembly can replace
    ''' a control this way and move its handlers along with it.
    ''' </summary>
    Friend WithEvents CMB_PumpConfig_RPM As AFTComboBox
    Friend WithEvents CMB_PumpConfig_Impeller As AFTComboBox
    Friend WithEvents LBL_ConfigName As System.Windows.Forms.Label
    Friend WithEvents LBL_ConfigNameHeader As System.Windows.Forms.Label
    Friend WithEvents LBL_ImpellerDia As System.Windows.Forms.Label
    Friend WithEvents LBL_RPM As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is a String. Under Option Strict Off, using it where a Double is expected
    ''' converts it implicitly with the current culture's number format, and text that does not
    ''' parse throws InvalidCastException at that point rather than being rejected at compile time.
    ''' </summary>
    Friend WithEvents TXT_MaxAxisValue_Pump As System.Windows.Forms.TextBox
    Friend WithEvents TAB_Curve_PumpGraph As AFTTabPage
    Friend WithEvents TXT_MaxAxisValue_NPSHR As System.Windows.Forms.TextBox
    Friend WithEvents BTN_UpdateGraph_NPSHR As System.Windows.Forms.Button
    Friend WithEvents TAB_Curve_NPSHRGraph As AFTTabPage
    Friend WithEvents TXT_MaxAxisValue_Efficiency As System.Windows.Forms.TextBox
    Friend WithEvents BTN_UpdateGraph_Efficiency As System.Windows.Forms.Button
    Friend WithEvents LBL_AffinityExponent As System.Windows.Forms.Label
    Friend WithEvents LBL_EndofCurve As System.Windows.Forms.Label
    Friend WithEvents IMG_Equation As System.Windows.Forms.PictureBox
    Friend WithEvents TAB_Curve_ParametersAndConstants As AFTTabPage
    Friend WithEvents TXT_ImpellerTrim As System.Windows.Forms.TextBox
    ''' <summary>
    ''' With AutoCheck left at its default, RadioButtons that share a parent container clear each
    ''' other when one is checked. The OPT_ groups therefore stay mutually exclusive only while each
    ''' group sits in its own container.
    ''' </summary>
    Friend WithEvents OPT_ImpellerRatio_RatioAsPercent As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_ImpellerRatio As System.Windows.Forms.TextBox
    Friend WithEvents OPT_ImpellerRatio_ActualImpeller As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_PolytropicConstant As System.Windows.Forms.TextBox
    Friend WithEvents OPT_Thermal_Polytropic As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Thermal_Adiabatic As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Thermal_FromEfficiencyData As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_PolytropicConstant As System.Windows.Forms.Label
    Friend WithEvents LBL_ThermalComment As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Enabled to False on a GroupBox or Panel makes every child control report Enabled
    ''' False, whatever its own setting, until the container is enabled again.
    ''' </summary>
    Friend WithEvents FRM_CompressionThermodynamics As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_DeltaPressureType_Head As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_DeltaPressureType_Pressure As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_DeltaPressure As System.Windows.Forms.TextBox
    Friend WithEvents CMB_DeltaPressureUnits As AFTUnitComboBox
    Friend WithEvents LBL_CloseVelocity As System.Windows.Forms.Label
    Friend WithEvents LBL_DeltaPressure As System.Windows.Forms.Label
    Friend WithEvents CMB_FlowTypeSlurry As AFTComboBox
    Friend WithEvents TXT_NominalNPSH As System.Windows.Forms.TextBox
    Friend WithEvents CMB_NominalNPSHUnits As AFTUnitComboBox
    Friend WithEvents TXT_NominalEfficiency As System.Windows.Forms.TextBox
    Friend WithEvents CMB_NominalEfficiencyUnits As AFTUnitComboBox
    Friend WithEvents CMB_FlowPressureUnits As AFTUnitComboBox
    Friend WithEvents LBL_NominalNPSHOption As System.Windows.Forms.Label
    Friend WithEvents LBL_NominalEfficiencyOption As System.Windows.Forms.Label
    Friend WithEvents LBL_NominalNPSH As System.Windows.Forms.Label
    Friend WithEvents LBL_NominalEfficiency As System.Windows.Forms.Label
    ''' <summary>
    ''' The _FRM_TabFolder_ panels, numbered 0 to 8, are nine separate fields. Nothing here collects
    ''' them into an array, so code that has to visit all of them must name each one.
    ''' </summary>
    Friend WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Friend WithEvents OPT_Speed_Fixed As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_ControlFlowTypeSlurry As AFTComboBox
    Friend WithEvents OPT_ControlExceed_BelowSetting As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlExceed_ExceedsSetting As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlExceed_Always As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_ControlExceed As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_ControlType_SuctionHead As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlType_SuctionPressure As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlType_DischargePressure As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_StagnationControl_Static As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_StagnationControl_Stagnation As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_StagnationControl As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_ControlSetpointUnits As AFTUnitComboBox
    Friend WithEvents TXT_ControlSetpoint As System.Windows.Forms.TextBox
    Friend WithEvents OPT_ControlType_DischargeHead As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlType_MassFlow As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ControlType_VolumetricFlow As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_ControlFlowTypeSlurry As System.Windows.Forms.Label
    Friend WithEvents LBL_ControlledSetting As System.Windows.Forms.Label
    Friend WithEvents FRM_Control As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Speed As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_1 As System.Windows.Forms.Panel
    Friend WithEvents TAB_VariableSpeed As AFTTabPage
    Friend WithEvents TXT_ThermalPercentage As System.Windows.Forms.TextBox
    Friend WithEvents OPT_HeatAddedType_PercentOfInefficiency As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_HeatAddedType_PercentOfIdeal As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_HeatAddedType_UserSpecified As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_ThermalPercentageUnits As AFTUnitComboBox
    Friend WithEvents FRM_Thermal As System.Windows.Forms.GroupBox
    Friend WithEvents _FRM_TabFolder_2 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Thermal As AFTTabPage
    Friend WithEvents OPT_EffDerating_EffSameAsHead As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_EffDerating As System.Windows.Forms.TextBox
    Friend WithEvents OPT_EffDerating_UserSpecified As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_EffDerating As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_DeratingMethod As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_DerateImpellerSize As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DeratePercentFines As System.Windows.Forms.TextBox
    Friend WithEvents OPT_DeratingImpellerLink_LinkToPumpCurve As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_DeratingImpellerLink_Specify As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_DerateImpellerSize As System.Windows.Forms.Label
    Friend WithEvents LBL_DeratePercentFinesUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_DeratePercentFines As System.Windows.Forms.Label
    Friend WithEvents FRM_DeratingData As System.Windows.Forms.GroupBox
    Friend WithEvents _FRM_TabFolder_3 As System.Windows.Forms.Panel
    Friend WithEvents CMB_EventSecondObject_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventSecondLocation_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventFirstObject_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventFirstLocation_FirstEvent As AFTComboBox
    Friend WithEvents CMB_EventValueUnits_FirstEvent As AFTUnitComboBox
    Friend WithEvents CMB_EventParameter_FirstEvent As AFTComboBox
    Friend WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    Friend WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Friend WithEvents TAB_Event_FirstEvent As AFTTabPage
    Friend WithEvents LBL_EventParameter_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventValue_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventFirstObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_EventSecondObject_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents LBL_Operator_SecondEvent As System.Windows.Forms.Label
    Friend WithEvents FRM_EventTab_SecondEvent As System.Windows.Forms.Panel
    Friend WithEvents TAB_Event_SecondEvent As AFTTabPage
    Friend WithEvents TXT_RatedSpeed As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Inertia As System.Windows.Forms.TextBox
    Friend WithEvents TXT_NumAngleIncr As System.Windows.Forms.TextBox
    Friend WithEvents OPT_AngleType_A As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_AngleType_B As System.Windows.Forms.RadioButton
    Friend WithEvents IMG_AngleTypeDisabled_TypeB As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_AngleTypeDisabled_TypeA As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_RatedSpeed As System.Windows.Forms.Label
    Friend WithEvents LBL_RatedSpeedUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_Inertia As System.Windows.Forms.Label
    Friend WithEvents LBL_NumAngleIncr As System.Windows.Forms.Label
    Friend WithEvents LBL_FourQuadDataSource As System.Windows.Forms.Label
    Friend WithEvents IMG_AngleTypeEnabled_TypeA As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_AngleTypeEnabled_TypeB As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_EventTab_InertialData As System.Windows.Forms.Panel
    Friend WithEvents TAB_Event_InertialData As AFTTabPage
    Friend WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_ApplyTransient_None As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_TransientModel As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_4 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Transient As AFTTabPage
    Friend WithEvents OPT_MultiplePumps_OnePump As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_MultiplePumps_Parallel As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_MultiplePumps_Series As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_NumPumps As System.Windows.Forms.Label
    Friend WithEvents LBL_DesignFactor As System.Windows.Forms.Label
    Friend WithEvents FRM_Design As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_ShaftSizeUnits As AFTUnitComboBox
    Friend WithEvents TXT_ShaftSize As System.Windows.Forms.TextBox
    Friend WithEvents FRM_ShaftSize As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_InitialTemperature As System.Windows.Forms.TextBox
    Friend WithEvents CMB_InitialTemperatureUnits As AFTUnitComboBox
    Friend WithEvents OPT_InitialPressure_Head As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_InitialPressure_Pressure As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_InitialPressureUnits As AFTUnitComboBox
    Friend WithEvents TXT_InitialPressure As System.Windows.Forms.TextBox
    Friend WithEvents LBL_InitialTemperature As System.Windows.Forms.Label
    Friend WithEvents LBL_InitialPressure As System.Windows.Forms.Label
    Friend WithEvents FRM_InitialPressure As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Setting Checked on a CheckBox or RadioButton, or Text on a TextBox, from code raises the
    ''' same changed event that a user edit raises. Any Handles-bound handler therefore also runs
    ''' while the form fills its controls, unless it checks a flag such as LoadFlag first.
    ''' </summary>
    Friend WithEvents CHK_DisplayNumber As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_DisplayName As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_Display As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_DefaultIconSize As System.Windows.Forms.CheckBox
    Friend WithEvents CMB_IconSize As AFTComboBox
    Friend WithEvents BTN_ChangeIcon As System.Windows.Forms.Button
    Friend WithEvents LBL_IconSize As System.Windows.Forms.Label
    Friend WithEvents IMG_Icon As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_Icon As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_MaxEffFlowRate As System.Windows.Forms.TextBox
    Friend WithEvents FRM_Viscosity As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_EffPowerUnits As AFTUnitComboBox
    Friend WithEvents LBL_EffPowerUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_OptionalColor As System.Windows.Forms.Label
    Friend WithEvents FRM_AddEfficiencyData As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_SpecialCondition_OffWithFlow As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_SpecialCondition_None As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_SpecialCondition_OffNoFlow As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_MinImpellerDia As System.Windows.Forms.TextBox
    Friend WithEvents TXT_MaxImpellerDia As System.Windows.Forms.TextBox
    Friend WithEvents CMB_ImpellerDiaUnits As AFTUnitComboBox
    Friend WithEvents LBL_MinImpellerDia As System.Windows.Forms.Label
    Friend WithEvents LBL_MaxImpellerDia As System.Windows.Forms.Label
    Friend WithEvents FRM_ImpellerDia As System.Windows.Forms.GroupBox
    Friend WithEvents _FRM_TabFolder_5 As System.Windows.Forms.Panel
    Friend WithEvents OPT_Linking_LinkTo As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Linking_LinkBasis As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Linking_NoLink As System.Windows.Forms.RadioButton
    Friend WithEvents CMB_LinkToPump As AFTComboBox
    Friend WithEvents FRM_Linking As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_Optimize_Optimize As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Optimize_DoNotOptimize As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_All As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_CostReportOnly As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_IncludeCost_DoNotInclude As System.Windows.Forms.RadioButton
    Friend WithEvents LST_PumpList As AFTListBox
    Friend WithEvents BTN_SetJctCost As System.Windows.Forms.Button
    Friend WithEvents LST_CostsInfo As AFTListBox
    Friend WithEvents BTN_SelectConstraint_Invert As System.Windows.Forms.Button
    Friend WithEvents BTN_SelectConstraint_All As System.Windows.Forms.Button
    Friend WithEvents BTN_SelectConstraint_None As System.Windows.Forms.Button
    Friend WithEvents BTN_SizingSummary As System.Windows.Forms.Button
    Friend WithEvents BTN_Constraints As System.Windows.Forms.Button
    Friend WithEvents LBL_Constraints As System.Windows.Forms.Label
    Friend WithEvents LBL_PumpList As System.Windows.Forms.Label
    Friend WithEvents LBL_CostDBDesc As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_6 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ClearText As System.Windows.Forms.Button
    Friend WithEvents TXT_Notes As System.Windows.Forms.TextBox
    Friend WithEvents _FRM_TabFolder_7 As System.Windows.Forms.Panel
    Friend WithEvents TAB_Notes As AFTTabPage
    Friend WithEvents LBL_Undefined As System.Windows.Forms.Label
    Friend WithEvents _FRM_TabFolder_8 As System.Windows.Forms.Panel
    Friend WithEvents CMB_Name As AFTComboBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
    Friend WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Friend WithEvents LBL_SameAs As System.Windows.Forms.Label
    Friend WithEvents LBL_Name As System.Windows.Forms.Label
    Friend WithEvents LBL_CustomList As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this context menu is WithEvents, a handler for events such as Opening can bind to it
    ''' with Handles, the same way as the menu items declared after it.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mAddTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GRA_Curve As AFTGraph
    Friend WithEvents GRA_NPSHR As AFTGraph
    Friend WithEvents GRA_Efficiency As AFTGraph
    Friend WithEvents FRM_UserDeratingFactors As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_UserFlowDerating As System.Windows.Forms.Label
    Friend WithEvents LBL_UserEffDerating As System.Windows.Forms.Label
    Friend WithEvents LBL_UserHeadDerating As System.Windows.Forms.Label
    Friend WithEvents TXT_UserHeadDerating As System.Windows.Forms.TextBox
    Friend WithEvents TXT_UserFlowDerating As System.Windows.Forms.TextBox
    Friend WithEvents TXT_UserEffDerating As System.Windows.Forms.TextBox
    Friend WithEvents BTN_EstimateInertia As System.Windows.Forms.Button
    Friend WithEvents FRM_RatedConditions As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_RatedConditions_BEP As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_RatedConditions_SteadyState As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_RatedConditions_FourQuadInSteady As System.Windows.Forms.RadioButton
    Friend WithEvents mForQuadCompare As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mHeadVsFlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mEfficiencyVsFlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mPowerVsFlow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TXT_SubmergedTemperature As System.Windows.Forms.TextBox
    Friend WithEvents CMB_SubmergedTemperatureUnits As AFTUnitComboBox
    Friend WithEvents LBL_SubmergedTemperature As System.Windows.Forms.Label
    Friend WithEvents TAB_DesignAlerts As AFTTabPage
    Friend WithEvents _FRM_DesignAlerts As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTN_DAInvert As System.Windows.Forms.Button
    Friend WithEvents BTN_DAAll As System.Windows.Forms.Button
    Friend WithEvents BTN_DANone As System.Windows.Forms.Button
    Friend WithEvents BTN_DAManager As System.Windows.Forms.Button
    Friend WithEvents OPT_Type_FixedCompressionRatio As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_MinSpeed As System.Windows.Forms.Label
    Friend WithEvents TXT_MinSpeed As System.Windows.Forms.TextBox
    Friend WithEvents FRM_PipingGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_PipingGroup As AFTComboBox
    Friend WithEvents FRM_PumpCurve As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_PumpSizing As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Centrifugal As System.Windows.Forms.Label
    Friend WithEvents LBL_PD As System.Windows.Forms.Label
    Friend WithEvents FRM_FixedCondition As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_PDAccHead As AFTCheckedGroupBox
    Friend WithEvents CMB_AccHead_PumpType As AFTComboBox
    Friend WithEvents LBL_AccHead_C As System.Windows.Forms.Label
    Friend WithEvents FRM_InterstageBleedFlow As AFTCheckedGroupBox
    Friend WithEvents BTN_JumpToSuction As System.Windows.Forms.Button
    Friend WithEvents OPT_DownstreamJct As System.Windows.Forms.RadioButton
    Friend WithEvents AftPanel1 As AFTPanel
    Friend WithEvents LBL_RecipPressureCrankAngleOffsetDegrees As System.Windows.Forms.Label
    Friend WithEvents IMG_RecipCylinder As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_SuctionValveClosingAngleUnits As System.Windows.Forms.Label
    Friend WithEvents TXT_SuctionValveClosingAngle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_SuctionValveClosingAngle As System.Windows.Forms.Label
    Friend WithEvents TXT_SuctionValveOpeningAngle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_SuctionValveOpeningAngle As System.Windows.Forms.Label
    Friend WithEvents LBL_SuctionValveOpeningAngleUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_DischargeValveClosingAngleUnits As System.Windows.Forms.Label
    Friend WithEvents TXT_DischargeValveClosingAngle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_DischargeValveClosingAngle As System.Windows.Forms.Label
    Friend WithEvents TXT_DischargeValveOpeningAngle As System.Windows.Forms.TextBox
    Friend WithEvents LBL_DischargeValveOpeningAngleUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_DischargeValveOpeningAngle As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike ToolTip1, this tool tip is WithEvents, so handlers for its Popup or Draw events can
    ''' bind to it directly with a Handles clause.
    ''' </summary>
    Friend WithEvents TT_CrankAnglesRelativeToCylinders As System.Windows.Forms.ToolTip
    Friend WithEvents PNL_PDCompressor As System.Windows.Forms.Panel
    Friend WithEvents CMB_DeratingMethod As AFTComboBox
    Friend WithEvents LBL_4CMViscosityCorrectionNote As System.Windows.Forms.Label
    Friend WithEvents BTN_CrankAngles As System.Windows.Forms.Button

#Region "Variable Declarations"
    ''' <summary>
    ''' An enum field starts at the member whose value is 0, whether or not that member makes sense
    ''' as a usage. The same holds for currentTransientType and ModelSavedStateAfterClose.
    ''' </summary>
    Private mvarFormUsage As specwinUsageEnum
    ''' <summary>
    ''' Starts False. Nothing in these declarations resets it, so a value set during one use of the
    ''' form persists for as long as this form instance exists.
    ''' </summary>
    Private CloseFormFlag As Boolean
    ''' <summary>
    ''' With Option Strict Off in this file, assigning a Double to this or any other Integer field
    ''' converts silently with banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4. A value
    ''' outside the Integer range throws OverflowException at run time rather than failing to
    ''' compile.
    ''' </summary>
    Private HighlightOn As Integer
    ''' <summary>
    ''' This pair and the three pairs after it each start at 0,0. If the grids they track count rows
    ''' and columns from 0, an unset pair cannot be told apart from the first cell.
    ''' </summary>
    Private RowOnFocus As Integer
    Private ColOnFocus As Integer
    Private RowOnFocusCostFraction As Integer
    Private ColOnFocusCostFraction As Integer
    Private RowOnFocusConst As Integer
    Private ColOnFocusConst As Integer
    Private RowOnFocusEff As Integer
    Private ColOnFocusEff As Integer

    ''' <summary>
    ''' Boolean fields start False, so anything that reads this flag before it is first set sees the
    ''' form as not loading. The same applies to the page-changed flag below.
    ''' </summary>
    Private LoadFlag As Boolean 'Flag to check if form is loading
    Private FromTabSpecsPageChangedEvent As Boolean 'Flag to check if this is coming from the page changed event
    ''' <summary>
    ''' Being Public, this field can be read or replaced by any code that holds a reference to the
    ''' form, not only by members of this class.
    ''' </summary>
    Public FormJctObj As JunctionCommon

    ''' <summary>
    ''' Starts as Nothing. In Visual Basic, comparing Nothing with an empty string using = or
    ''' &lt;&gt; treats the two as equal, so such a comparison cannot tell a value that was never
    ''' stored from an empty one.
    ''' </summary>
    Private OriginalCustomData As String
    ''' <summary>
    ''' Nothing in these declarations ties this public count to the lengths of the arrays below, and
    ''' code outside the form can write it.
    ''' </summary>
    Public NumTempRawData As Integer
    ''' <summary>
    ''' Declared without bounds, this array and the next three are Nothing until a ReDim. Reading an
    ''' element or UBound before then throws, and a ReDim without Preserve discards the elements
    ''' already stored.
    ''' </summary>
    Private mvarTempRawDataObj() As RawDataSet
    ''' <summary>
    ''' The declarations do not keep these arrays in step with mvarTempRawDataObj. A ReDim of one
    ''' leaves the lengths of the others unchanged, so a shared index is valid in all of them only
    ''' if every ReDim sizes them alike.
    ''' </summary>
    Private mvarRawDataConfigIndex() As Integer
    Private mvarRawDataFileName() As String
    Private mvarTempRawDataOverwrite() As Integer

    ''' <summary>
    ''' This starts False, so a caller that reads it when the form never set it sees the dialog as
    ''' not cancelled.
    ''' </summary>
    Public Cancelled As Boolean
    ''' <summary>
    ''' These index fields start at 0. If 0 is also a valid index, a reader cannot tell "not set"
    ''' from "index 0" without some other signal.
    ''' </summary>
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Public CurrentJctIndex As Integer

    ''' <summary>
    ''' Both build strings start as Nothing. The = comparison rule noted for OriginalCustomData
    ''' applies to them, and calling an instance member such as Length before they are assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Private FullBuildStringUponFormEntry As String
    Private OutputDependentBuildStringUponEntry As String
    Private NumSaveDAIDs As Integer
    ''' <summary>
    ''' Same rule as the raw-data arrays: this is Nothing until ReDim, and NumSaveDAIDs is a
    ''' separate value that the declarations do not keep equal to the array length.
    ''' </summary>
    Private SaveDAIDs() As Integer
    ''' <summary>
    ''' Both start at 0, so the same caution about 0 as a real index that applies to the jump
    ''' indices holds here.
    ''' </summary>
    Private UpstreamJctForTakeoff As Integer
    Private DownstreamJctForTakeoff As Integer

    'These are implementations of the iCommonJunctionTransientform type to be used for fourQuad and static to full quad data transfers
    'These are stored to compare between dialog opens to see if the user did something to change the 4QData
    Private FourQuadAutomaticSelection As Boolean 'used when user choose to create a automatic soruce for four quad data

    ''' <summary>
    ''' Visual Basic checks Integer arithmetic by default, so unless the project turns off overflow
    ''' checks, incrementing this past Integer.MaxValue throws OverflowException instead of wrapping
    ''' around.
    ''' </summary>
    Private ButtonFlashCount As Integer

    ''' <summary>
    ''' An Integer field starts at 0, so before its first assignment this reads the same as the
    ''' "model type unchanged" value the remark describes, and a test against 0 cannot tell the two
    ''' apart.
    ''' </summary>
    Private PreviousType As Integer 'used to keep track of the previous jct type... if a modelType hasn't changed, it'll equal 0
    ''' <summary>
    ''' Starts False and is separate from LoadFlag. Nothing in these declarations sets one when the
    ''' other changes, so code that has to skip work during either kind of loading must test both.
    ''' </summary>
    Private LoadingPumpViscosityCorrectionData As Boolean
#End Region

#Region "Animation graphics variable declarations"

    'Used for animation

    'upper ref related:

    Dim refDepthSub As Bitmap
    ''' <summary>
    ''' Dim in a class body declares a Private field, so this bitmap and refDepthSub are private to
    ''' the class. Both start as Nothing. Bitmap implements IDisposable and holds GDI+ resources, so
    ''' whatever code assigns these fields also decides when each image is released.
    ''' </summary>
    Dim refDepthSubActive As Bitmap

#End Region

End Class

' Declares the state of a Windows Forms dialog that the designer attribute marks as generated. It
' has two kinds of fields. The first are control fields: panels, six graph control strips numbered
' 0 to 5 (each with custom, print and update buttons and a maximum-X box), reference-density, POR
' and AOR option groups, split buttons, and a grid context menu. The second are private fields for
' pump configurations, fluid, solid and material objects, per-column grid layout arrays, chart
' definitions and non-Newtonian rheology values. The class is Friend, so its Friend members such
' as RawDataObj, HelpContextID and PumpCompType are visible only inside the same assembly.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Container type the Windows Forms designer uses to collect non-visual components such as a
    ''' ToolTip. It is Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Public rather than Friend and declared without WithEvents, so no Handles clause can bind to
    ''' its events through this field.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents makes any method with a Handles clause for this field follow whatever control is
    ''' assigned to it. Reassigning the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents PNL_PumpConfigs As System.Windows.Forms.Panel
    Friend WithEvents PNL_FluidProps As System.Windows.Forms.Panel
    Friend WithEvents PNL_SolidProps As System.Windows.Forms.Panel
    Friend WithEvents PNL_PumpConfigType As System.Windows.Forms.Panel
    Friend WithEvents PNL_CurveData As System.Windows.Forms.Panel
    Friend WithEvents CMB_PressEnthUnits As AFTUnitComboBox
    Friend WithEvents CMB_PressDensityUnits As AFTUnitComboBox
    Friend WithEvents PNL_OKCancelHelp As System.Windows.Forms.Panel
    Friend WithEvents PNL_Graph_0_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_0 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_0 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_0 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_0 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_0 As System.Windows.Forms.Label
    Friend WithEvents PNL_CurveFit As System.Windows.Forms.Panel
    Friend WithEvents PNL_RawDataTop As System.Windows.Forms.Panel
    Friend WithEvents PNL_Equation As System.Windows.Forms.Panel
    Friend WithEvents PNL_Graph_1_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_1 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_1 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_1 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_1 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_1 As System.Windows.Forms.Label
    Friend WithEvents PNL_Graph_2_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_2 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_2 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_2 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_2 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_2 As System.Windows.Forms.Label
    Friend WithEvents PNL_Graph_3_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_3 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_3 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_3 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_3 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_3 As System.Windows.Forms.Label
    Friend WithEvents PNL_Graph_4_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_4 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_4 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_4 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_4 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The four edit-grid items are separate fields from the ToolStripMenuItem1 to
    ''' ToolStripMenuItem4 fields below. A Handles clause on one set does not cover the other.
    ''' </summary>
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TXT_UserRefDensity As System.Windows.Forms.TextBox
    Friend WithEvents OPT_UserSpecified As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_NoDensityCorrection As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_WaterSTP As System.Windows.Forms.RadioButton
    Friend WithEvents PNL_RefDensity As System.Windows.Forms.Panel
    Friend WithEvents FRM_ReferenceDensity As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_RefDesnityInfo As System.Windows.Forms.Button
    ''' <summary>
    ''' The graph strips 0 to 4 are only panels and buttons, while strip 5 also has its own tab page
    ''' and graph field here.
    ''' </summary>
    Friend WithEvents TAB_Graph_5 As AFTTabPage
    Friend WithEvents PNL_Graph_5_Controls As System.Windows.Forms.Panel
    Friend WithEvents BTN_CustomGraph_5 As System.Windows.Forms.Button
    Friend WithEvents BTN_PrintGraph_5 As System.Windows.Forms.Button
    Friend WithEvents BTN_UpdateGraph_5 As System.Windows.Forms.Button
    Friend WithEvents TXT_MaxX_5 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxX_5 As System.Windows.Forms.Label
    Friend WithEvents GRA_Curve_5 As AFTGraph
    Friend WithEvents OPT_PORUserSpec As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_PORHIStandard As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_POR As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_PORHigh As System.Windows.Forms.TextBox
    Friend WithEvents TXT_PORLow As System.Windows.Forms.TextBox
    Friend WithEvents LBL_PORHighBEPQ As System.Windows.Forms.Label
    Friend WithEvents LBL_PORHighEnd As System.Windows.Forms.Label
    Friend WithEvents LBL_PORLowBEPQ As System.Windows.Forms.Label
    Friend WithEvents LBL_PORLowEnd As System.Windows.Forms.Label
    Friend WithEvents FRM_AOR As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_AORLowFlowMinSpeed As System.Windows.Forms.TextBox
    Friend WithEvents TXT_AORLowFlowFullSpeed As System.Windows.Forms.TextBox
    Friend WithEvents LBL_AORLowFlow As System.Windows.Forms.Label
    Friend WithEvents LBL_AORMinSpeed As System.Windows.Forms.Label
    Friend WithEvents LBL_AORFullSpeed As System.Windows.Forms.Label
    Friend WithEvents LBL_AORHighFlow As System.Windows.Forms.Label
    Friend WithEvents LBL_SpecificSpeed As System.Windows.Forms.Label
    Friend WithEvents OPT_PORNone As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_AORUserSpec As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_AORNone As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_AORHighFlowMinSpeed As System.Windows.Forms.TextBox
    Friend WithEvents TXT_AORHighFlowFullSpeed As System.Windows.Forms.TextBox
    Friend WithEvents LBL_AORFlowUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_AORFlowUnitsUpper As System.Windows.Forms.Label
    Friend WithEvents LBL_AORFlowUnitsLower As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mChangeMaxDataPoints As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OPT_PORAPI610 As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_EditGrid As AFTButtonSplit
    Friend WithEvents BTN_EditDensityPressures As AFTButtonSplit
    Friend WithEvents BTN_EditEnthalpyPressures As AFTButtonSplit
    Friend WithEvents PNL_CompressionRatioReference As System.Windows.Forms.Panel
    Friend WithEvents OPT_ISOConditions As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_RefInletTemperature As System.Windows.Forms.TextBox
    Friend WithEvents OPT_UserSpecifiedInletConditions As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_RefInletPressure As System.Windows.Forms.TextBox
    Friend WithEvents TXT_D100 As System.Windows.Forms.TextBox
    Friend WithEvents LBL_MaxParticleDiameter As System.Windows.Forms.Label
    Friend WithEvents LBL_MeshDataType As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend and not WithEvents, so other types in the assembly can read or replace it directly
    ''' without any event wiring following the change.
    ''' </summary>
    Friend RawDataObj As RawDataSet
    ''' <summary>
    ''' Integer, so it starts at 0 before anything assigns it.
    ''' </summary>
    Private mvarCurrentConfig As Integer
    Private mvarNumPumpConfigs As Integer
    ''' <summary>
    ''' The configuration arrays are declared without bounds, so each is Nothing until a ReDim or
    ''' assignment gives it storage. Indexing one before then throws a NullReferenceException.
    ''' </summary>
    Private mvarPumpConfig() As PumpConfig
    Private mvarConfigRawData() As RawDataSet
    Private mvarOriginalConfigIndex() As Integer
    Private mvarFluidObj As Fluid
    Private mvarMaterialObj As PipeMaterial
    ''' <summary>
    ''' Starts at 0, which is also a valid array index, so a value of 0 alone does not show whether
    ''' it was ever set.
    ''' </summary>
    Private OriginalCustomIndex As Integer
    Friend HelpContextID As HelpSource.HelpEnum
    Private DoNotClearCurveFitComponents As Boolean
    Private mvarSolidObj As Solid
    Friend CurrentSolidObjIndex As Integer
    ''' <summary>
    ''' Single graph extents that both start at 0, so an unset pair gives a zero-width range.
    ''' </summary>
    Private mvarMaxGraphX As Single
    Private mvarMinGraphX As Single
    Private mvarPumpName As String
    Private mvarPumpJctIndex As Integer
    ''' <summary>
    ''' Boolean flags in this group start as False.
    ''' </summary>
    Private FluidIsInI4Format As Boolean
    Private LoadFlag As Boolean
    Private mvarDontShowGraph As Boolean
    ''' <summary>
    ''' The four width values are Private Const, so they are fixed at compile time. Changing any of
    ''' them means editing and rebuilding this class.
    ''' </summary>
    Private Const SinglePumpFormWidth As Integer = 700
    Private Const MultiplePumpFormWidth As Integer = 900
    Private Const NonPumpJctWidth As Integer = 650
    Private Const SolidWidth As Integer = 790
    ''' <summary>
    ''' Starts at 0. The Col arrays that follow are unsized and stay Nothing until allocated, so a
    ''' count and arrays that disagree can only come from later assignments.
    ''' </summary>
    Private NumDataCols As Integer
    Private ColDataType() As colDataTypeEnum
    Private ColEditType() As colEditTypeEnum
    Private ColUnitFamily() As Integer
    Private ColUnits() As String
    Private ColDependantType() As colDependantTypeEnum
    Private ColYRawDataIndex() As Integer
    Private ColPropertyObjIndex() As Integer
    Private ColFastChart() As Boolean
    ''' <summary>
    ''' Array of a structure type, so once allocated each element holds its own value copy rather
    ''' than a shared reference.
    ''' </summary>
    Private ColCurveFitConstants() As CurveFitConstStruct
    ''' <summary>
    ''' Fixed at 5 at compile time. Every use of this name inside the class sees the same bound.
    ''' </summary>
    Private Const MaxCurveFitConst As Integer = 5
    ''' <summary>
    ''' Starts at 0 while DataChartDefinition is still Nothing.
    ''' </summary>
    Private NumDataCharts As Integer
    Private DataChartDefinition() As DataChartStruct
    Private FirstDataRowOffset As Integer
    ''' <summary>
    ''' Fixed at 3 at compile time. It cannot vary between instances of the dialog.
    ''' </summary>
    Private Const FirstTabIndexForCharts As Integer = 3
    ''' <summary>
    ''' Enum-typed fields start at the underlying value 0, whether or not the enum names a member
    ''' for 0.
    ''' </summary>
    Private mvarPumpConfigDataStatus As ConfigStatus
    Private mvarConfigType As pumpconfigtype
    Private mvarFormUsageType As formusageEnum
    Friend PumpCompType As pumpcomptypeEnum
    Private FlowType As Integer
    Private PressureType As Integer
    Private PowerType As Integer
    ''' <summary>
    ''' Starts as False, so any branch that tests it takes its False path until something sets it.
    ''' </summary>
    Private UsePressureNotDeltaP As Boolean
    ''' <summary>
    ''' Friend Integer that other assembly code can set. It starts at 0.
    ''' </summary>
    Friend LocalSlurryMRawDataUsed As Integer
    Private mvarLocalSlurryMRawData As RawDataSet
    ''' <summary>
    ''' Rheology values are Single, so they carry about seven significant digits. They start at 0
    ''' until assigned.
    ''' </summary>
    Friend KPowerLaw_lbm_p_sec_ft As Single
    Friend nPowerLaw As Single
    Friend RcBingham_lbm_p_sec_ft As Single
    Friend SyBinghamPsia As Single
    Friend SyHerschelPsia As Single
    ''' <summary>
    ''' These unit strings start as Nothing, not as empty strings. Code comparing them must allow
    ''' for that.
    ''' </summary>
    Friend NSL_ViscUnits_k As String
    Friend NSL_ViscUnits_n As String
    Friend NSL_ViscUnits_HB As String
    Friend mvarNSLRawDataType As Integer
    Private JctIsSpray As Boolean
    ''' <summary>
    ''' Integer counter that starts at 0 and overflows only past Integer.MaxValue.
    ''' </summary>
    Private ButtonFlashCount As Integer
    ''' <summary>
    ''' Starts as False for each new instance of the form.
    ''' </summary>
    Private GraphHasBeenCustomizedHere As Boolean
    ''' <summary>
    ''' Column positions start at 0. That is also a valid column index, so the default cannot be
    ''' told apart from a real first column.
    ''' </summary>
    Private FirstEnthalpyCol As Integer
    Private FirstDensityCol As Integer
    ''' <summary>
    ''' Enum field that starts at the underlying value 0 for each new form instance.
    ''' </summary>
    Private CurrentEditGrid As EditGridEnum
End Class

''' <summary>
''' Form for entry and estimation of Four Quadrant Data Points and Curves. Div1 base code.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in this partial class attach with Handles clauses and lets
    ''' other code in the same assembly reach the control. Each field stays Nothing until an
    ''' instance is assigned to it, so code that runs before that assignment and touches a control
    ''' throws NullReferenceException.
    ''' </summary>
    Friend WithEvents FRM_TransformMethod As System.Windows.Forms.GroupBox
    Friend WithEvents IMG_AngleTypeDisabled_TypeB As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_AngleTypeDisabled_TypeA As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_NumAngleIncr As System.Windows.Forms.Label
    Friend WithEvents IMG_AngleTypeEnabled_TypeA As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_4QData As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_ThetaDef As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_4QCurveSource As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Flyout panels come from the DevExpress library rather than Windows Forms. Each is declared
    ''' next to its own FlyoutPanelControl field: FLY_4QData with FlyoutPanelControl1, FLY_EstNs
    ''' with FlyoutPanelControl2, FLY_GraphScale with FlyoutPanelControl3 and FLY_InfoPopup with
    ''' FlyoutPanelControl4.
    ''' </summary>
    Friend WithEvents FLY_4QData As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents BTN_Help_4QSource As System.Windows.Forms.Button
    Friend WithEvents TXT_TransMeth_Head As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TransMeth_Flow As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Windows Forms lets only one checked RadioButton per parent container. So the Custom, SSOP
    ''' and BEP choices act as one exclusive group only when they share a parent.
    ''' </summary>
    Friend WithEvents OPT_TransMeth_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_TransMeth_SSOP As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_TransMeth_BEP As System.Windows.Forms.RadioButton
    Friend WithEvents BTN_Help_TransMeth As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents BTN_Est_Calc As System.Windows.Forms.Button
    Friend WithEvents LBL_Est_RPM As System.Windows.Forms.Label
    Friend WithEvents TXT_Est_Speed As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Est_Speed As System.Windows.Forms.Label
    Friend WithEvents LBL_Est_NumStages As System.Windows.Forms.Label
    Friend WithEvents BTN_Help_EstNs As System.Windows.Forms.Button
    Friend WithEvents TXT_4QModel_Info As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The context menu and its four items (paste, clear, import, copy) are separate WithEvents
    ''' fields. Each item can therefore carry its own Click handler.
    ''' </summary>
    Friend WithEvents mEditGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PNL_FlyoutSpace As System.Windows.Forms.Panel
    ''' <summary>
    ''' These panel, tab page, graph and unit combo box types are not Windows Forms classes. Their
    ''' behaviour comes from those types, not from these declarations.
    ''' </summary>
    Friend WithEvents PNL_4QData As AFTPanelXpand
    Friend WithEvents TAB_Curve_HeadGraph As AFTTabPage
    Friend WithEvents GRA_Head As AFTGraph
    Friend WithEvents TAB_Curve_EfficiencyGraph As AFTTabPage
    Friend WithEvents GRA_Efficiency As AFTGraph
    Friend WithEvents TAB_Curve_PowerGraph As AFTTabPage
    Friend WithEvents GRA_Power As AFTGraph
    Friend WithEvents GRA_4Q As AFTGraph
    ''' <summary>
    ''' The estimate inputs pair a text box with an AFTUnitComboBox for diameter, head and flow.
    ''' CMB_Est_NumStages is a plain ComboBox, with no unit combo beside it.
    ''' </summary>
    Friend WithEvents CMB_Est_ImpellerDiamUnits As AFTUnitComboBox
    Friend WithEvents TXT_Est_DiamMax As System.Windows.Forms.TextBox
    Friend WithEvents BTN_EstNs As System.Windows.Forms.Button
    Friend WithEvents FLY_EstNs As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl2 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents PNL_EstFlyoutSpace As System.Windows.Forms.Panel
    Friend WithEvents LBL_Ns As System.Windows.Forms.Label
    Friend WithEvents BTN_Est_Cancel As System.Windows.Forms.Button
    ''' <summary>
    ''' OPT_Est_Custom and OPT_Est_MC behave as one exclusive choice only if they share a parent
    ''' container. The same holds for the head pair (HGL or pressure), the flow pair (volume or
    ''' mass) and the ratio pair below.
    ''' </summary>
    Friend WithEvents OPT_Est_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Est_MC As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Est_DiamAct As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Est_DiamAct As System.Windows.Forms.Label
    Friend WithEvents LBL_Est_DiamMax As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CMB_Est_HeadUnits As AFTUnitComboBox
    Friend WithEvents CMB_Est_FlowUnits As AFTUnitComboBox
    Friend WithEvents TXT_Est_Head As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Est_Flow As System.Windows.Forms.TextBox
    Friend WithEvents TAB_Curve_4QGraph As AFTTabPage
    Friend WithEvents FRM_4QOverview As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The track bar and the test-value label and text box are separate controls. Any syncing
    ''' between them has to be done by event handlers, not by these declarations.
    ''' </summary>
    Friend WithEvents TRK_4QOP As AFTTrackBar
    Friend WithEvents LBL_4QOPTestVal As System.Windows.Forms.Label
    Friend WithEvents LBL_Est_Info As System.Windows.Forms.Label
    Friend WithEvents BTN_Est_Select As System.Windows.Forms.Button
    Friend WithEvents FRM_Est_Head As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_Est_HeadHGL As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Est_HeadPress As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_Est_Flow As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_Est_FlowVol As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Est_FlowMass As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_Est_NsMetric As System.Windows.Forms.Label
    Friend WithEvents LBL_Est_NsGPM As System.Windows.Forms.Label
    Friend WithEvents LSB_EfficiencyResons As System.Windows.Forms.ListBox
    Friend WithEvents LSB_HeadReasons As System.Windows.Forms.ListBox
    Friend WithEvents LSB_PowerReasons As System.Windows.Forms.ListBox
    Friend WithEvents LBL_Ns_SuggestedSet As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Est_NsDimensionless As System.Windows.Forms.Label
    Friend WithEvents CMB_Est_NumStages As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_4QOP_Info As System.Windows.Forms.Label
    Friend WithEvents LBL_4QOP_TrackbarInfo As System.Windows.Forms.Label
    ''' <summary>
    ''' A single ToolTip component can supply tips for many controls through SetToolTip. One field
    ''' is enough for the whole form.
    ''' </summary>
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents IMG_RightDownChev As System.Windows.Forms.PictureBox
    Friend WithEvents IMG_LeftDownChev As System.Windows.Forms.PictureBox
    Friend WithEvents FRM_Est_Impeller As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_4QUsed As System.Windows.Forms.Label
    Friend WithEvents LBL_MCUsed As System.Windows.Forms.Label
    Friend WithEvents FLY_GraphScale As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl3 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The scale-entry boxes are plain TextBoxes, so their Text is an unvalidated string. Any code
    ''' that reads them as numbers has to parse it and handle text that is empty or not a number.
    ''' </summary>
    Friend WithEvents TXT_maxEff As System.Windows.Forms.TextBox
    Friend WithEvents TXT_scaleMax As System.Windows.Forms.TextBox
    Friend WithEvents TXT_scaleMin As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Scale_GraphType As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_ScaleCANCEL As System.Windows.Forms.Button
    Friend WithEvents BTN_ScaleOK As System.Windows.Forms.Button
    Friend WithEvents BTN_ScaleAUTO As System.Windows.Forms.Button
    Friend WithEvents TXT_maxPow As System.Windows.Forms.TextBox
    Friend WithEvents LBL_TransMeth_Press As System.Windows.Forms.Label
    Friend WithEvents LBL_TransMeth_Flow As System.Windows.Forms.Label
    Friend WithEvents OPT_Est_RatioLess1 As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Est_RatioOf1 As System.Windows.Forms.RadioButton
    Friend WithEvents PNL_ImpellerRatio As System.Windows.Forms.Panel
    Friend WithEvents LBL_Est_Warning As System.Windows.Forms.Label
    Friend WithEvents LBL_SuggestedSetHeader As System.Windows.Forms.Label
    Friend WithEvents LBL_NsMetricActual As System.Windows.Forms.Label
    Friend WithEvents LBL_NsGPMActual As System.Windows.Forms.Label
    Friend WithEvents LBL_NsDimensionlessActual As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
    Friend WithEvents BTN_EditTransGrid As AFTButtonSplit
    Friend WithEvents CHK_FilterAverage As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_FilterDataSets As System.Windows.Forms.Label
    Friend WithEvents CHK_FilterCaution As System.Windows.Forms.CheckBox
    Friend WithEvents FLY_InfoPopup As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl4 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents LBL_InfoPopup As System.Windows.Forms.Label
    Friend WithEvents LBL_Author As System.Windows.Forms.Label
    Friend WithEvents PNL_SSOP As System.Windows.Forms.Panel
    Friend WithEvents TXT_4QOPTestVal As System.Windows.Forms.TextBox

    ''' <summary>
    ''' This is a public Boolean, so code outside the form can set it, for example before showing
    ''' the form. Like any Boolean field it starts as False.
    ''' </summary>
    Public _4QOP As Boolean

#Region " Create Form "

    ''' <summary>
    ''' Both junction references are Nothing until assigned. A caller that reads either one first,
    ''' or reads the fallback when it was never set, gets a NullReferenceException on member access.
    ''' </summary>
    Private FormJctObj As JunctionCommon
    Private FormJctObj_Fallback As JunctionCommon
    ''' <summary>
    ''' The field is typed FourQuadEntryInfo. Whether assigning it shares an existing object or
    ''' copies one depends on whether that type is a class or a structure.
    ''' </summary>
    Private FourQuadParams As FourQuadEntryInfo
    ''' <summary>
    ''' The flag starts False and is private. It changes only through code inside this class.
    ''' </summary>
    Private loadFlag As Boolean

    '**** FOR TESTS CONDUCTED ON MULTIPLE GRAPHS IE 1200 RPM AND 2500 RPM ****
    '**** SINGLE PARAMETER SAMPLING INSTANCES                             ****
    '**** HOLDING PLACE UNTIL ALL 4QC DATA HAS BEEN AVERAGED TOGETHER     ****
    Public NumTempRawData As Integer

    ''' <summary>
    ''' These four arrays are declared without bounds, so each one stays Nothing until a ReDim sizes
    ''' it. Reading an element, Length or UBound before that throws an exception. Nothing ties their
    ''' sizes to each other or to NumTempRawData. If code indexes them together, each one needs its
    ''' own ReDim Preserve when the set grows, or an index valid in one may be out of range in
    ''' another.
    ''' </summary>
    Private mvarTempRawDataObj() As RawDataSet
    Private mvarRawDataConfigIndex() As Integer
    Private mvarRawDataFileName() As String
    Private mvarTempRawDataOverwrite() As Integer

    ''' <summary>
    ''' The field is a public Integer, so it starts at 0. Zero is also a legal array index, so the
    ''' default cannot be told apart from a deliberately chosen first entry.
    ''' </summary>
    Public currentJctIndex As Integer

    ''' <summary>
    ''' As a Single the field starts at 0 and holds about seven significant digits. Values read from
    ''' it carry that precision, not Double precision.
    ''' </summary>
    Public optionalViscCorrectRatedRPM As Single

#End Region

End Class

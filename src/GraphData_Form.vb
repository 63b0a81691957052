' Declares the controls and private working state of a Windows Forms dialog that sets up and
' generates graph data for several graph areas, among them profile, gradeline, solutions,
' pump-versus-system, system curve, slurry, XTS, transient pipe and junction, forces and PFA. The
' class is Partial and carries the DesignerGenerated attribute, so every part of the same class
' shares these fields and any of its methods can read or replace them. Controls are declared
' WithEvents so methods can bind to them through Handles clauses. The private fields hold flags,
' temporary titles, arrays kept alongside separate count fields, and lists that stay Nothing until
' assigned. DevExpress.XtraCharts and System.Windows.Forms.DataVisualization.Charting are both
' imported, and each defines types such as Series, so those types must be written with a full
' namespace, as the AORPORSeries list is.
Imports System.Xml.Serialization
Imports System.Math
Imports System.Data.OleDb
Imports NationalInstruments.Analysis.Core
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Dsp
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports System.Windows.Forms.DataVisualization.Charting
Imports EGIS.ShapeFileLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly. With WithEvents,
    ''' assigning a new control to the field detaches handlers bound through Handles clauses from
    ''' the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents pnl_TransientJunctionsTimeFrame As System.Windows.Forms.Panel
    Friend WithEvents btn_TransientJunctionsClearJunctions As System.Windows.Forms.Button
    Friend WithEvents lbl_TransientJunctionsXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsParameterY2 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a DevExpress XtraTabPage, not a WinForms TabPage. The Profile, Gradeline, Solutions,
    ''' XTS, Forces and PFA areas each have a field of the same type.
    ''' </summary>
    Friend WithEvents tab_TransientJct As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The five-button set Workspace, Invert, None, All and Special recurs for Solutions components
    ''' and XTS objects. Gradeline declares only Invert, All and None.
    ''' </summary>
    Friend WithEvents btn_ProfilePipesSelectList_Workspace As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_None As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_All As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_Special As System.Windows.Forms.Button
    Friend WithEvents lbl_ProfileParameterY2 As System.Windows.Forms.Label
    Friend WithEvents tab_Profile As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btn_GradelineSelectList_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_GradelineSelectList_All As System.Windows.Forms.Button
    Friend WithEvents btn_GradelineSelectList_None As System.Windows.Forms.Button
    Friend WithEvents tab_Gradeline As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The Solutions buttons repeat the Profile set under longer names, and each one needs its own
    ''' Handles binding.
    ''' </summary>
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Special As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_All As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_None As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Workspace As System.Windows.Forms.Button
    Friend WithEvents lbl_SolutionsXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsYUnits As System.Windows.Forms.Label
    Friend WithEvents tab_Solutions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btn_XTSObjects_Special As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_All As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_None As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_Workspace As System.Windows.Forms.Button
    Friend WithEvents lbl_XTSObjects As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSParameterY2 As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSXUnits As System.Windows.Forms.Label
    Friend WithEvents tab_XTS As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents chk_SlurryShowWaterCurve As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Uses AFTComboBox rather than the standard ComboBox used by cmb_PvSGenerationMethod and
    ''' others. Changing the declared type changes which members code can reach on this field.
    ''' </summary>
    Friend WithEvents cmb_SlurryPressureParameter As AFTComboBox
    Friend WithEvents cmb_SlurryDataPoints As AFTComboBox
    Friend WithEvents lbl_SlurryStartSystemCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryOperatingPointHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryVsmHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_DataPointsSlurrySystem As System.Windows.Forms.Label
    Friend WithEvents chk_SlurryShowPumpCurve As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_SlurryFlowParameter As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryPressureParameter As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the frm_ prefix, this field is typed as a Panel, not a Form.
    ''' </summary>
    Friend WithEvents frm_TimeFrameForce As System.Windows.Forms.Panel
    Friend WithEvents btn_SelectGridPair_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_SelectGridPair_None As System.Windows.Forms.Button
    Friend WithEvents btn_SelectGridPair_All As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesComponentsDefault As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesComponentsIncludeFrictionHelp As System.Windows.Forms.Button
    Friend WithEvents lbl_ForcesYUnits As System.Windows.Forms.Label
    Friend WithEvents tab_Forces As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_PVSControlValvesListCommands As System.Windows.Forms.Panel
    ''' <summary>
    ''' One of two ToolTip components here, the other being ToolTip1. A tip set on one component is
    ''' not shown by the other.
    ''' </summary>
    Friend WithEvents tt_GraphDat As System.Windows.Forms.ToolTip
    Friend WithEvents pnl_GradelineParameters As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForceGrid As System.Windows.Forms.Panel
    Friend WithEvents lbl_PvSShowIndividualPumpCurves As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSGenerationMethod As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSControlValves As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSPumps As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSFlowRange As System.Windows.Forms.Label
    Friend WithEvents pnl_PvSPumpsDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_PVSPumpsListCommands As System.Windows.Forms.Panel
    ''' <summary>
    ''' A plain WinForms ComboBox, unlike the AFTComboBox and AFTUnitComboBox fields elsewhere in
    ''' the class.
    ''' </summary>
    Friend WithEvents cmb_PvSGenerationMethod As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Typed as AFTButtonSplit, the same type as the scenario buttons on the Profile, transient,
    ''' Forces and XTS areas.
    ''' </summary>
    Friend WithEvents btn_Apply As AFTButtonSplit
    ''' <summary>
    ''' AFTTableLayoutLabelWithButton is also the type of lbl_XTSParameters,
    ''' lbl_TransientPipeParameterY1 and lbl_TransientJunctionsParameterY1. Despite the lbl_ prefix,
    ''' none of these is a plain Label.
    ''' </summary>
    Friend WithEvents lbl_ProfileParameter As AFTTableLayoutLabelWithButton
    Friend WithEvents lbl_ProfilePipes As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfilePathType As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfilePipesDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfilePipeListCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_ProfileMaxMin As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileAnimate As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileDesignAlert As System.Windows.Forms.Label
    Friend WithEvents cmb_ProfilePathType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_ProfileMaxMin As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_GradelinePathType As System.Windows.Forms.Label
    Friend WithEvents pnl_GradelinePipesDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_GradelinePipesCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_GradelineMaxMin As System.Windows.Forms.Label
    Friend WithEvents lbl_GradelineAnimate As System.Windows.Forms.Label
    Friend WithEvents lbl_GradelineDesignAlert As System.Windows.Forms.Label
    Friend WithEvents cmb_GradelinePathType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_GradelineParametersDDLeft As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsParametersSelectedDDRight As System.Windows.Forms.Panel
    Friend WithEvents lbl_SolutionsParameterFilter As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsComponents As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsPipesOrJunctions As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsComponentsDDRight As System.Windows.Forms.Panel
    ''' <summary>
    ''' The only grid control declared in the class. It uses the Classic type from the C1FlexGrid
    ''' library and is written with its full namespace path.
    ''' </summary>
    Friend WithEvents grd_SolutionsComponents As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents pnl_SolutionsComponentsCommands As System.Windows.Forms.Panel
    Friend WithEvents cmb_SolutionsComponentsFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_SolutionsParameters As System.Windows.Forms.Label
    Friend WithEvents cmb_SolutionsParameter As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' An ErrorProvider shows an icon beside a control after SetError is called with non-empty
    ''' text. The separate lbl_Error label is not driven by it.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents pnl_PvSControlValvesDDLeft As System.Windows.Forms.Panel
    Friend WithEvents lbl_ProfileSteadyState As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lbl_GradelineSteadyState As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lbl_Directions As System.Windows.Forms.Label
    Friend WithEvents txt_SystemFlowStart As System.Windows.Forms.TextBox
    Friend WithEvents txt_SystemFlowEnd As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SystemDataPoints As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemValveStateChanges As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemJunctions As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemFlowRate As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemPressureType As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemFlowType As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemSearchMethod As System.Windows.Forms.Label
    Friend WithEvents pnl_SystemFlowRate As System.Windows.Forms.Panel
    Friend WithEvents cmb_SystemFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemPressureType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemSearchMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemJunctions As AFTComboBox
    Friend WithEvents lbl_SlurryDataPoints As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryPumpCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryWaterSystemCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSParameters As AFTTableLayoutLabelWithButton
    Friend WithEvents lbl_XTSTypes As System.Windows.Forms.Label
    Friend WithEvents pnl_XTSObjectsRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSObjectsCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents pnl_XTSObjectsLeft As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSTimeRange As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSTimeRangeOption As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSParameterFilter As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSTimeRange As System.Windows.Forms.Label
    Friend WithEvents cmb_XTSParameterFilter As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_ProfilePipes As System.Windows.Forms.Panel
    Friend WithEvents pnl_GradelinePipes As System.Windows.Forms.Panel
    Friend WithEvents pnl_SolutionsPipes As System.Windows.Forms.Panel
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents pnl_PVSControlValves As System.Windows.Forms.Panel
    ''' <summary>
    ''' Despite the pnl_ prefix, this is a TableLayoutPanel, so its children are placed in cells
    ''' rather than by coordinates.
    ''' </summary>
    Friend WithEvents pnl_Apply As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Error As System.Windows.Forms.Label
    ''' <summary>
    ''' The tl_ fields for Profile, Gradeline, PvS, XTS, System, Slurry and Solutions share the
    ''' AFTTableLayout type.
    ''' </summary>
    Friend WithEvents tl_Profile As AFTTableLayout
    Friend WithEvents tl_Gradeline As AFTTableLayout
    Friend WithEvents tl_PvS As AFTTableLayout
    Friend WithEvents tl_XTS As AFTTableLayout
    Friend WithEvents tl_System As AFTTableLayout
    Friend WithEvents tl_Slurry As AFTTableLayout
    Friend WithEvents tl_Solutions As AFTTableLayout
    Friend WithEvents pnl_PVS As System.Windows.Forms.Panel
    Friend WithEvents pnl_SystemCurve As System.Windows.Forms.Panel
    Friend WithEvents pnl_Profile As System.Windows.Forms.Panel
    Friend WithEvents pnl_Gradeline As System.Windows.Forms.Panel
    Friend WithEvents pnl_Solutions As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTS As System.Windows.Forms.Panel
    Friend WithEvents pnl_Slurry As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipe As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientPipe As AFTTableLayout
    Friend WithEvents lbl_TransientPipeDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientPipeParameterY1 As AFTTableLayoutLabelWithButton
    Friend WithEvents pnl_TransientPipeSelect As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeSelectBtns As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientPipeSelected As System.Windows.Forms.Panel
    ''' <summary>
    ''' Typed as a Panel even though its name starts with lbl_, so it is a container and not a text
    ''' label.
    ''' </summary>
    Friend WithEvents lbl_TransientPipePipeStation As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeTimeFrame As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientPipeTimes As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunction As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientJunctions As AFTTableLayout
    Friend WithEvents lbl_TransientJunctionsDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsParameterY1 As AFTTableLayoutLabelWithButton
    Friend WithEvents lbl_TransientJunctionsTimeFrame As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientJunctionsSelect As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsBtns As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsSelected As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsTimeAuto As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForcesAll As System.Windows.Forms.Panel
    Friend WithEvents tl_Forces As AFTTableLayout
    Friend WithEvents lbl_ForcesTimeFrame As System.Windows.Forms.Label
    Friend WithEvents Panel28 As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForceSelected As System.Windows.Forms.Panel
    Friend WithEvents pnl_Forces As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesSets As System.Windows.Forms.Label
    Friend WithEvents pnl_ForcesBtns As System.Windows.Forms.Panel
    Friend WithEvents btn_ForcesInvert As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesNone As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesAll As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesDetails As System.Windows.Forms.Button
    Friend WithEvents pnl_ForceWarningsList As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForcesWarnings As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesWarningsHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_ForcesComponents As System.Windows.Forms.Label
    Friend WithEvents pnl_ForceComponentsChk As System.Windows.Forms.Panel
    Friend WithEvents lbl_PVSNeglectPressure As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnl_TransientPipeY1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeY2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Shares the AFTTableLayout type with the tl_ fields despite the different naming.
    ''' </summary>
    Friend WithEvents RenveviaTableLayout1 As AFTTableLayout
    Friend WithEvents pnl_TransientJctY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJctY1 As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientJctTop As AFTTableLayout
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientJunctions As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfileParameterY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfileParameterY1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSParameterY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSParameterY As System.Windows.Forms.Panel
    ''' <summary>
    ''' The type is a form class used as a field. GraphDataMultiGraph_Form is also the type of
    ''' tvw_TransientJunctionParameters, tvw_ProfileParameters and tvw_XTSParameters, four fields in
    ''' total.
    ''' </summary>
    Friend WithEvents tvw_TransientPipeParameters As GraphDataMultiGraph_Form
    Friend WithEvents tvw_TransientJunctionParameters As GraphDataMultiGraph_Form
    Friend WithEvents pnl_ProfileAnimate As System.Windows.Forms.Panel
    ''' <summary>
    ''' WinForms radio buttons with AutoCheck on, which is the default, are mutually exclusive
    ''' within one parent container. At most one of these three can be checked at a time if they
    ''' share pnl_ProfileAnimate.
    ''' </summary>
    Friend WithEvents Opt_ProfileAnimateSolver As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_ProfileAnimateOutput As System.Windows.Forms.RadioButton
    Friend WithEvents opt_ProfileAnimateNone As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_ProfileAnimationTimeUnits As System.Windows.Forms.Label
    ''' <summary>
    ''' AFTUnitComboBox is a type separate from AFTComboBox. It is also used for
    ''' cmb_GradelineAnimationTimeUnits.
    ''' </summary>
    Friend WithEvents cmb_ProfileAnimationTimeUnits As AFTUnitComboBox
    Friend WithEvents pnl_GradelineAnimate As System.Windows.Forms.Panel
    ''' <summary>
    ''' Gradeline mirrors the Profile animation choices with three radio buttons, but these are
    ''' named with an upper-case OPT_ prefix.
    ''' </summary>
    Friend WithEvents OPT_GradelineAnimateSolver As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GradelineAnimateOutput As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GradelineAnimateNone As System.Windows.Forms.RadioButton
    Friend WithEvents pnl_GradelineMaxMin As System.Windows.Forms.Panel
    Friend WithEvents cmb_GradelineAnimationTimeUnits As AFTUnitComboBox
    Friend WithEvents lbl_GradelineAnimationTimeUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientPipeSelectPipeStationsHeader As System.Windows.Forms.Label
    ''' <summary>
    ''' A standard TableLayoutPanel, unlike most tl_ fields, which are AFTTableLayout.
    ''' </summary>
    Friend WithEvents tl_TransientPipeTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_TransientJunctionTimes As System.Windows.Forms.Label
    Friend WithEvents tl_TransientJunctionTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tvw_ProfileParameters As GraphDataMultiGraph_Form
    Friend WithEvents tl_ForcesTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' TextBox1, TextBox2, Label1 to Label5 and Panel2 to Panel11 keep their generic names, so they
    ''' can only be found through their containers.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ForcesYUnitsY2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each item of this context menu has its own field, so each can carry its own Click handler.
    ''' mnuSeparator only divides the items visually.
    ''' </summary>
    Friend WithEvents mnu_Generate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGenerateReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGenerate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tl_PvSFlowRateUser As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_PvSFlowRateUser As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsParameter As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tvw_XTSParameters As GraphDataMultiGraph_Form
    Friend WithEvents lbl_XTSTimes As System.Windows.Forms.Label
    Friend WithEvents tl_XTSTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Stacked As System.Windows.Forms.Label
    Friend WithEvents tab_PFA As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents RenveviaTableLayout4 As AFTTableLayout
    Friend WithEvents lbl_PFAPipeStationSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_PFAPipeStationSelected As System.Windows.Forms.Panel
    Friend WithEvents lbl_PFAPipeStationSelectedStationHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationSelectedPipeHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPressureUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationExisting As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationSelected As System.Windows.Forms.Label
    Friend WithEvents pnl_PFAPipeStationSelect As System.Windows.Forms.Panel
    Friend WithEvents pnl_PFAPipeStationSelectCmds As System.Windows.Forms.Panel
    Friend WithEvents btn_PFAPipeStationSelectRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btn_PFAPipeStationSelectRemove As System.Windows.Forms.Button
    Friend WithEvents btn_PFAPipeStationSelectAdd As System.Windows.Forms.Button
    Friend WithEvents pnl_PFAPipeStationSelectedList As System.Windows.Forms.Panel
    Friend WithEvents mnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGenerateToCSVFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_PFAPipeStationSelectAddAll As System.Windows.Forms.Button
    Friend WithEvents btn_PFA_Group As System.Windows.Forms.Button
    ''' <summary>
    ''' The ToolStripMenuItem2 to ToolStripMenuItem4 fields keep generic names. Their captions and
    ''' handlers are the only way to tell them apart.
    ''' </summary>
    Friend WithEvents cmGroups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSShowCompositePumpCurves As System.Windows.Forms.Label
    ''' <summary>
    ''' A different form type from the GraphDataMultiGraph_Form fields and the only field of type
    ''' GraphDataMultiPump_Form.
    ''' </summary>
    Friend WithEvents tvw_PVSMultiPump As GraphDataMultiPump_Form
    Friend WithEvents tl_PVSTop As AFTTableLayout
    Friend WithEvents pnl_PvSXUnits As System.Windows.Forms.Panel
    Friend WithEvents cmb_PVSFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_PvSYUnits As System.Windows.Forms.Panel
    Friend WithEvents cmb_PvSPressureType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_PvSFlowType As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSPressureType As System.Windows.Forms.Label
    Friend WithEvents cmb_PvSCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_PVSCurveType As System.Windows.Forms.Label
    Friend WithEvents lbl_PVSPORAOR As System.Windows.Forms.Label
    Friend WithEvents pnl_PVSPORAORChecks As System.Windows.Forms.Panel
    Friend WithEvents btn_ProfileScenario As AFTButtonSplit
    Friend WithEvents pnl_TransientPipeScenarios As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeScenarios As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientJunctionsScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_TransientJunctionsScenario As AFTButtonSplit
    Friend WithEvents pnl_TransientJctScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientJunctionsScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_ForcesScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_ForcesScenario As AFTButtonSplit
    Friend WithEvents pnl_ForcesScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfileScenarios As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfileScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_SlurryError As System.Windows.Forms.Label
    Friend WithEvents tl_SlurryRange As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_TransientPipeScenarios As AFTButtonSplit
    ''' <summary>
    ''' A context menu with two items, mSelectScenario and mCurrentScenarioOnly.
    ''' </summary>
    Friend WithEvents mnuMultiScenario As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mSelectScenario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCurrentScenarioOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl_XTSScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_XTSScenario As AFTButtonSplit
    Friend WithEvents pnl_XTSScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSScenario As System.Windows.Forms.Label

#Region "   Variable Declarations"

  'Private Constants
  Private Const SERIES As Integer = 0
  ''' <summary>
  ''' PARALLEL (1) pairs with SERIES (0). As plain Integer constants rather than an Enum, they do
  ''' not stop a variable compared against them from holding other values.
  ''' </summary>
  Private Const PARALLEL As Integer = 1

  'Private Variables
  Private mFormUsageType As formusageEnum
  ''' <summary>
  ''' Like every Integer field here, it starts at 0, so a check against it cannot tell "never set"
  ''' from a stored 0.
  ''' </summary>
  Private GraphTypeLastTime As Integer

  'Dirty Variables for "Graph Set Colors", use these to see if the
  'formatting of the graph has been changed by the user and NOT overwrite
  'that formatting
  Private DirtyColors As Boolean
  ''' <summary>
  ''' Each Dirty flag starts False when the form is created and stays False until some code sets it.
  ''' </summary>
  Private DirtyGraphTitle As Boolean
  Private DirtyLeftTitle As Boolean
  Private DirtyBottomTitle As Boolean
  Private DirtyLegend As Boolean
  Private DirtyYAxis As Boolean
  ''' <summary>
  ''' Named without the Dirty prefix, so it is not part of the group of user-formatting flags above.
  ''' </summary>
  Private GraphSetColors As Boolean

  'Temp Graph Annotations
  Private TempGraphTitle As String
  ''' <summary>
  ''' The Temp title strings start as Nothing, not as an empty string. Calling an instance method
  ''' such as Trim on one before assignment throws NullReferenceException.
  ''' </summary>
  Private TempLeftTitle As String
  Private TempRightTitle As String
  Private TempBottomTitle As String


  'Used to store data from "INTERNALPIPERESULTS" for use on PLOTTING/TABLE BUILDS
  'This is used to store IPID for lookups in table FLOWS from INTERNALPIPERESULTS
  Private NumInternalPipeResults As Integer 'Current Number of Internal Pipe Results summarized
  ''' <summary>
  ''' With index 0 reserved, holding N results needs an upper bound of N. For example, three results
  ''' need ReDim Preserve InternalPipeResults(3), which gives four slots, with entries 1 to 3 used.
  ''' </summary>
  Private InternalPipeResults() As InternalPipeResultsInfo '(0 to j) with 0=DUMMY

  ''' <summary>
  ''' Like CVData and SystemJctData, this array is Nothing until dimensioned, so UBound or For Each
  ''' on it throws. Its count field starts at 0 and can guard loops before that.
  ''' </summary>
  Private PumpData() As JctInfo
  Private NumPumpsWithFlow As Integer 'total number of pumps with flow (includes multistaged pairs!)
  ''' <summary>
  ''' Kept as a separate count from NumPumpsWithFlow, which already includes the multistage pairs.
  ''' </summary>
  Private NumPumpsMultistagePairs As Integer
  Private CVData() As JctInfo 'Only CV that Modulate Flow or Control Pressure
  Private NumCVsThatControl As Integer '# of CVs that Modulate Flow or That Have PressureControl
  ''' <summary>
  ''' Holds the same JctInfo record type as PumpData and CVData, with NumSystemJcts as its count.
  ''' </summary>
  Private SystemJctData() As JctInfo 'System Pipe Data
  Private NumSystemJcts As Integer

  'Variables to hold Design Alert Information
  Private MaxDesignAlertExistsY1 As Boolean
  ''' <summary>
  ''' The Y1 and Y2 groups each keep their own max and min flags and descriptions, so alerts on the
  ''' two axes are tracked independently.
  ''' </summary>
  Private MinDesignAlertExistsY1 As Boolean
  ''' <summary>
  ''' Descriptions start as Nothing. The matching Exists flag is the Boolean that records whether an
  ''' alert applies.
  ''' </summary>
  Private MaxDesignAlertDescriptionY1 As String
  Private MinDesignAlertDescriptionY1 As String
  Private MaxDesignAlertExistsY2 As Boolean
  Private MinDesignAlertExistsY2 As Boolean
  Private MaxDesignAlertDescriptionY2 As String
  Private MinDesignAlertDescriptionY2 As String

  ''' <summary>
  ''' Two separate Booleans give four combinations. The declarations do not require that
  ''' AllStationsInOutput being True also means SomeStationsInOutput is True.
  ''' </summary>
  Private AllStationsInOutput As Boolean
  Private SomeStationsInOutput As Boolean

  'When  False = mFormUsageType, then this is the CURRENT selected parameter
  Private ParameterCurrent As GraphMultiParms
  'Divide By 0
  Private OutletStationNumberChanged As Boolean

  'variables to correct for data skipping
  Private SkippedData As Boolean

  Private CurveExplanationString As String
  ''' <summary>
  ''' In VB.NET a trailing As clause applies to every name in the Dim, so RowOnFocus and ColOnFocus
  ''' are both Integer and both start at 0.
  ''' </summary>
  Private RowOnFocus, ColOnFocus As Integer

  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private LoadFlag As Boolean
  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private LastUsageWasAnimation As Boolean

  'variables to fix bug with tab_Specs_Selected
  'when selection OK is clicked in TransientOutputObjectSelect_Form then
  'we need to re-setup the designalert checkboxlist (since the objects may have changed)
  'but BEFORE that we need to store the selection status of the transient listbox
  'becasue it may get cleared when the user does something bone-headed
  Private NumBackUpTransientListSelectionStatus As Integer
  ''' <summary>
  ''' Its length is tracked in NumBackUpTransientListSelectionStatus. A ReDim without Preserve
  ''' resets every element to False, which would lose the backed-up selections.
  ''' </summary>
  Private BackUpTransientListSelectionStatus() As Boolean

  ''' <summary>
  ''' Starts False, separate from the other dirty flags.
  ''' </summary>
  Private mvarDirtySet As Boolean

  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private DirtyActive As Boolean
  ''' <summary>
  ''' Paired with SelectedObjects in the same count-plus-array pattern as the pump and control valve
  ''' data.
  ''' </summary>
  Private NumSelectedObjects As Integer
  Private SelectedObjects() As Boolean

  'Data for Generating PVS Data
  Private CompositePumpCurveData As RawDataSet 'Full Set of Data At Original Flow Rates
  ''' <summary>
  ''' A second RawDataSet field, separate from CompositePumpCurveData. Both are Nothing until
  ''' assigned.
  ''' </summary>
  Private CompositePumpCurveDataMod As RawDataSet 'Full Set of Data (Interpolated to Flow Set)
  Private SlurryVsm As Single         'Minimum Solids Velocity (Slurry Pipeline Design)
  ''' <summary>
  ''' The slurry scalars are Single, which holds about seven significant digits. Under Option Strict
  ''' On, assigning a Double expression such as a Math.Sqrt result needs an explicit CSng.
  ''' </summary>
  Private SlurryMdot As Single            'Mass Flow Rate (Slurry Pipeline Design)
  Private SlurryV As Single           'Suspension Velocity Determined Using Another Method For Comaprison (Slurry Pipeline Design)
  Private SlurryQ As Single           'Volume Flow Rate Slurry System only (Slurry Pipeline Design)
  ''' <summary>
  ''' Same Single precision as the other slurry fields.
  ''' </summary>
  Private SlurryID As Single          'Pipe ID Slurry System Only
  Private SlurryRho As Single         'Density Slurry System Only
  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private SlurryPumpsExistAllHaveCurves As Boolean
  Private SlurrySs As Single          'Particle Specific Gravity Slurry System Only
  Private SlurryCvd As Single         'Particle Vol Conc Slurry System Only
  ''' <summary>
  ''' TempPipeDensity and TempPipeViscosity are separate Single arrays, each Nothing until
  ''' dimensioned. Code that reads both with one index needs them dimensioned to the same bounds.
  ''' </summary>
  Private TempPipeDensity() As Single
  Private TempPipeViscosity() As Single

  'flag used to prevent PAL from loading properties from table each time the properties is called.  
  'flase by default, then true as soon as properties are loaded
  Private PropertySavedFlag As Boolean

  'property to store pumpstationinfo(PumpCalcList)
  Private PumpStationInfo As List(Of GlobalDeclarations.PumpStationClass)
  ''' <summary>
  ''' Starts as Nothing, so Add or Count on it throws until a New List is assigned. The same applies
  ''' to PumpStationInfo.
  ''' </summary>
  Private PumpCalcList As List(Of GraphMultiPump)
  ''' <summary>
  ''' A single GraphMultiPump reference, Nothing until assigned, held apart from the PumpCalcList
  ''' entries.
  ''' </summary>
  Private CompositeItem As GraphMultiPump

  'List of ScenarioIDXs to show PIDs per scenario for which output is available.
  'List of scenarioids selected, available for each tab from which we can compute a list of
  '  ids selected for computing graph or report data
  Private AORPORSeries As List(Of DevExpress.XtraCharts.Series)
  ''' <summary>
  ''' Boolean guard that starts False.
  ''' </summary>
  Private suppressPvSMultiplePumpsCheck As Boolean

  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private PVSInit As Boolean
  ''' <summary>
  ''' Starts as Nothing rather than text.
  ''' </summary>
  Private GraphParamsLoadError As String
  ''' <summary>
  ''' Starts False.
  ''' </summary>
  Private LoadingParams As Boolean


#Region "Tooltip"
  ''' <summary>
  ''' A class-level Dim is Private in VB. Because it is typed as the base Form, members of a derived
  ''' form class need a cast before use.
  ''' </summary>
  Dim frmF As Form
#End Region

#End Region

End Class

' Holds the graph data form's shared state, its construction and disposal, and the event-bound
' controls for several of its tab pages. The constructor builds the designer layout first and only
' then runs InitListControls on the form, so that routine works on controls that already exist.
' The public fields below, such as the loaded flag, the scenario index collections and the tooltip
' objects, start at fixed defaults and can be read or changed by other code. Dispose sets the
' termination flag and frees the component container before handing off to the base form.
Imports DevExpress.XtraCharts
Imports DevExpress.Utils

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Graph Data Form Routines"

    ''' <summary>
    ''' Starts False on each new form; nothing in this file sets it to True.
    ''' </summary>
    Public GraphDataLoaded As Boolean = False
    Public skipdata As Integer = 1
    Public ScenarioIDXsExisting As New List(Of Integer)
    ''' <summary>
    ''' Keyed by formusageEnum and created empty, so a key must be added with its list before that
    ''' list can be read.
    ''' </summary>
    Public ScenarioIDXsSelected As New Dictionary(Of formusageEnum, List(Of Integer))
    Public SlurryUnavailableMsg As String = ""

    ''' <summary>
    ''' Starts False; nothing in this file changes it.
    ''' </summary>
    Public TransientDataExists As Boolean = False

    ''' <summary>
    ''' Tooltip state: two tooltip objects and the last text shown, all created along with the form.
    ''' </summary>
    Public tip As New AFTTooltipHTML2()
    Public lasttip As String = ""
    Public tt As New ToolTip()
    Public currentToolTipText As String = ""

    ''' <summary>
    ''' InitializeComponent must run first, because InitListControls(Me) receives the form only
    ''' after its controls have been created.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitListControls(Me)

    End Sub

    ''' <summary>
    ''' Disposing is True for an explicit Dispose call and False on the finalizer path. Only the
    ''' True path sets the flag and disposes components, since other managed objects may already be
    ''' gone during finalization.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not fTerminateCalled Then fTerminateCalled = True
            If components IsNot Nothing Then components.Dispose()
        End If
        ' Runs on both paths and runs last, so the form's own cleanup finishes before the base
        ' form releases its resources.
        MyBase.Dispose(Disposing)
    End Sub
#End Region

    ''' <summary>
    ''' WithEvents lets Handles clauses on the form's methods attach to each control, and the
    ''' attachment follows the field whenever a new control is assigned.
    ''' </summary>
    Public WithEvents chk_PvSShowCompositePumpCurves As System.Windows.Forms.CheckBox
    Public WithEvents btn_PvSCurveGenerationHelp As System.Windows.Forms.Button
    Public WithEvents chk_PvSShowIndividualPumpCurves As System.Windows.Forms.CheckBox
    Public WithEvents opt_PvSFlowRangeAutomatic As System.Windows.Forms.RadioButton
    Public WithEvents opt_PvSFlowRangeUser As System.Windows.Forms.RadioButton
    Public WithEvents lbl_PvSFlowStartUnits As System.Windows.Forms.Label
    Public WithEvents pnl_PvSFlowRange As System.Windows.Forms.Panel
    Public WithEvents chk_PvSValveStateChanges As System.Windows.Forms.CheckBox
    Public WithEvents btn_PvSSelectAllControlValves As System.Windows.Forms.Button
    Public WithEvents btn_PvSSelectNoneControlValves As System.Windows.Forms.Button
    Public WithEvents chklst_PvSMultiplePumps As AFTCheckedListBox
    Public WithEvents cmb_PvSDataPoints As AFTComboBox
    Public WithEvents chklst_PvSControlValves As AFTCheckedListBox
    Public WithEvents btn_PvSSelectAllPumps As System.Windows.Forms.Button
    Public WithEvents btn_PvSSelectNonePumps As System.Windows.Forms.Button
    Public WithEvents lst_PvSSinglePumps As AFTListBox
    Public WithEvents lbl_PvSDataPoints As System.Windows.Forms.Label
    Public WithEvents tab_PvS As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tab_SystemCurve As DevExpress.XtraTab.XtraTabPage
    Public WithEvents cmb_TransientPipeYUnits As AFTUnitComboBox
    Public WithEvents cmb_TransientPipeXUnits As AFTUnitComboBox
    Public WithEvents lst_TransientPipeSections As AFTListBox
    Public WithEvents btn_TransientPipeSelectAddPipe As System.Windows.Forms.Button
    Public WithEvents btn_TransientPipeSelectRemovePipe As System.Windows.Forms.Button
    Public WithEvents btn_TransientPipeSelectClearPipes As System.Windows.Forms.Button
    Public WithEvents TVW_TransientPipeSelect As System.Windows.Forms.TreeView
    Public WithEvents lbl_TransientPipePipe As System.Windows.Forms.Label
    Public WithEvents lbl_TransientPipeSection As System.Windows.Forms.Label
    Public WithEvents lbl_TransientPipeSectionHeader As System.Windows.Forms.Label
    Public WithEvents opt_TransientPipeStartStoptimeAllTimes As System.Windows.Forms.RadioButton
    Public WithEvents opt_TransientPipeStartStoptimeUserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents txt_TransientPipeStartTime As System.Windows.Forms.TextBox
    Public WithEvents txt_TransientPipeStoptime As System.Windows.Forms.TextBox
    Public WithEvents lbl_TransientPipeTimes As System.Windows.Forms.Label
    Public WithEvents pnl_TransientPipeTimeFrame As System.Windows.Forms.Panel
    Public WithEvents lbl_TransientPipeParameterY2 As System.Windows.Forms.Label
    Public WithEvents lbl_TransientPipeXUnits As System.Windows.Forms.Label
    Public WithEvents tab_TransientPipe As DevExpress.XtraTab.XtraTabPage
    Public WithEvents opt_TransientJunctionsTimeUserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents opt_TransientJunctionsTimeAllTimes As System.Windows.Forms.RadioButton
    Public WithEvents txt_TransientJunctionsStoptime As System.Windows.Forms.TextBox
    Public WithEvents txt_TransientJunctionsStartTime As System.Windows.Forms.TextBox

End Class

' Designer-side part of a Windows Forms dialog that declares the controls for output units, output
' frequency, data point counts, warnings and start/stop times, each WithEvents so handlers can
' attach to them. Public fields let calling code read the chosen values. The constructor builds
' the controls and then passes the form to CommonControls.InitListControls. Dispose releases the
' component container before the base form cleanup.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared without WithEvents, so no handlers can be attached to the tooltip through Handles
    ''' clauses.
    ''' </summary>
    Public TT_ForceAnalysisOption As System.Windows.Forms.ToolTip
    Public WithEvents CMD_ForceWarningHelp As System.Windows.Forms.Button
    Public WithEvents LST_ForceWarnings As AFTListBox
    Public WithEvents CMB_OutputTimeUnits As AFTUnitComboBox
    Public WithEvents CMB_OutputForceUnits As AFTUnitComboBox
    Public WithEvents LBL_OutputTimeUnits As System.Windows.Forms.Label
    Public WithEvents LBL_OutputForceUnits As System.Windows.Forms.Label
    Public WithEvents FRM_OutputUnits As System.Windows.Forms.GroupBox
    Public WithEvents CMB_OutputFrequency As AFTComboBox
    Public WithEvents OPT_OutFileFrequency_EveryStep As System.Windows.Forms.RadioButton
    Public WithEvents OPT_OutFileFrequency_IntermediateSteps As System.Windows.Forms.RadioButton
    Public WithEvents LBL_OutFileFrequency As System.Windows.Forms.Label
    Public WithEvents FRM_FilterData As System.Windows.Forms.GroupBox
    Public WithEvents LBL_NumberDataPoints As System.Windows.Forms.Label
    Public WithEvents LBL_DataPoints As System.Windows.Forms.Label
    Public WithEvents LBL_NumberSelected As System.Windows.Forms.Label
    Public WithEvents LBL_ForcePairsSelected As System.Windows.Forms.Label
    Public WithEvents FRM_DataPoints As System.Windows.Forms.GroupBox
    Public WithEvents CMB_TimeUnits As AFTUnitComboBox
    Public WithEvents OPT_StartStopTimeForce_UserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents TXT_StopTimeforce As System.Windows.Forms.TextBox
    Public WithEvents TXT_StartTimeForce As System.Windows.Forms.TextBox
    Public WithEvents LBL_StopTimeForce As System.Windows.Forms.Label
    Public WithEvents LBL_StartTimeForce As System.Windows.Forms.Label
    Public WithEvents FRM_StartStopTimeForce As System.Windows.Forms.GroupBox

    Dim LoadFlag As Boolean
    ''' <summary>
    ''' Public so code outside the form can read or set these values directly.
    ''' </summary>
    Public ForceSetsSelectedInGrid As Short
    Public ForceFileOutputFrequency As Integer
    Public StartTimeSeconds As Single
    Public StopTimeSeconds As Single
    Public NumPoints As Integer
    Dim DisplayPoints As Integer
    Dim NameForTimeHistoryFiles As String

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because it receives the whole form, and the controls must
        ' already exist by then.
        CommonControls.InitListControls(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on a finalizer call
        ' (Disposing False) only the base cleanup runs.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Called in every case so the form's own resources are freed.
        MyBase.Dispose(Disposing)
    End Sub

End Class

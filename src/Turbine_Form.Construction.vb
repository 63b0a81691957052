' Holds the construction side of a Windows Forms dialog that implements the two common junction
' form interfaces. Its constructor builds the designer controls and then passes the form to a
' shared list-control initializer. Its Dispose override releases the component container. It also
' declares the WithEvents control fields for the pipe, elevation, model and transient-event
' sections, plus a few Boolean fields of per-instance state.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Partial Friend Class Turbine_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm
    Implements Junction_Mod.iCommonJunctionTransientform

    ''' <summary>
    ''' It is set only on the Disposing path, so a finalizer-driven call leaves it False.
    ''' </summary>
    Private fTerminateCalled As Boolean ' set once the form has been disposed
    ''' <summary>
    ''' Both initialization flags start False for every new instance, and nothing in this
    ''' construction code sets them.
    ''' </summary>
    Dim AFTComboBoxesInitialized As Boolean = False
    Dim AFTListBoxesInitialized As Boolean = False
    ''' <summary>
    ''' Field initializers run right after MyBase.New and before InitializeComponent, so this
    ''' captures ModelSavedFlag as it stood when the form was created, not when it closes.
    ''' </summary>
    Private ModelSavedStateAfterClose As Boolean = ModelSavedFlag

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Called after InitializeComponent so that the form passed in already holds its created
        ' controls.
        CommonControls.InitListControls(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)

        ' Disposing is True for an explicit Dispose call and False during finalization; managed
        ' objects such as the component container are released only in the first case, while
        ' MyBase.Dispose below runs in both.
        If Disposing Then
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            ' The guard skips disposal when the component container was never created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(Disposing)
    End Sub
    ''' <summary>
    ''' Declaring controls WithEvents lets handler methods attach through Handles clauses, and
    ''' assigning a new control to one of these fields moves those handlers to it.
    ''' </summary>
    Public WithEvents TIM_ButtonFlash As System.Windows.Forms.Timer
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents CMB_SameAs As CodeBase.AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As CodeBase.AFTComboBox
    Public WithEvents LBL_UpstreamPipe As System.Windows.Forms.Label
    Public WithEvents LBL_DownstreamPipe As System.Windows.Forms.Label
    Public WithEvents LBL_ConnectedPipe_Upstream As System.Windows.Forms.Label
    Public WithEvents LBL_ConnectedPipe_Downstream As System.Windows.Forms.Label
    Public WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents CMB_CustomList As CodeBase.AFTComboBox
    Public WithEvents CHK_ElevationSame As System.Windows.Forms.CheckBox
    Public WithEvents TXT_ElevationOut As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents LBL_ElevationOut As System.Windows.Forms.Label
    Public WithEvents LBL_ElevationIn As System.Windows.Forms.Label
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents TAB_TurbineModel As AFTTabPage
    Public WithEvents OPT_ApplyTransient_None As System.Windows.Forms.RadioButton
    Public WithEvents OPT_ApplyTransient_Ignore As System.Windows.Forms.RadioButton
    Public WithEvents FRM_ApplyTransient As System.Windows.Forms.GroupBox
    Public WithEvents OPT_StartTransient_DualCyclic As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Time As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_Single As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartTransient_DualSequential As System.Windows.Forms.RadioButton
    Public WithEvents CMB_EventParameter_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventValueUnits_FirstEvent As AFTUnitComboBox
    Public WithEvents TXT_EventValue_FirstEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventFirstLocation_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstObject_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondLocation_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondObject_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventOperator_FirstEvent As CodeBase.AFTComboBox
    Public WithEvents LBL_EventParameter_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventValue_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventFirstObject_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_EventSecondObject_FirstEvent As System.Windows.Forms.Label
    Public WithEvents LBL_Operator_FirstEvent As System.Windows.Forms.Label
    Public WithEvents FRM_EventTab_FirstEvent As System.Windows.Forms.Panel
    Public WithEvents TAB_Event_FirstEvent As CodeBase.AFTTabPage
    ''' <summary>
    ''' These SecondEvent fields repeat the names of the FirstEvent operator, object, location,
    ''' value and unit controls, differing only in their suffix.
    ''' </summary>
    Public WithEvents CMB_EventOperator_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondObject_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventSecondLocation_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstObject_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents CMB_EventFirstLocation_SecondEvent As CodeBase.AFTComboBox
    Public WithEvents TXT_EventValue_SecondEvent As System.Windows.Forms.TextBox
    Public WithEvents CMB_EventValueUnits_SecondEvent As AFTUnitComboBox

End Class

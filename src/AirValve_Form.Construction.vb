' Declares the air valve junction dialog: a Windows form implementing the shared junction form
' interface. Its labels, text boxes, group boxes, buttons and custom combo boxes are public
' WithEvents fields, so event handlers can bind to them. Construction builds the controls and then
' sets up the list controls, and Dispose releases the components container.
Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm

    'Required by the Windows Form Designer

    Public WithEvents LBL_ConnectedPipe_Downstream As System.Windows.Forms.Label
    Public WithEvents LBL_ConnectedPipe_Upstream As System.Windows.Forms.Label
    Public WithEvents LBL_DownstreamPipe As System.Windows.Forms.Label
    Public WithEvents LBL_UpstreamPipe As System.Windows.Forms.Label
    Public WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
    Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
    Public WithEvents CMB_ElevationUnits As Global.CodeBase.AFTUnitComboBox
    Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
    Public WithEvents TXT_Check As System.Windows.Forms.TextBox
    Public WithEvents CMB_SameAs As Global.CodeBase.AFTComboBox
    Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As Global.CodeBase.AFTComboBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
    Public WithEvents CMB_CustomList As Global.CodeBase.AFTComboBox
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Public WithEvents LBL_JctNumber As System.Windows.Forms.Label
    Public WithEvents LBL_SameAs As System.Windows.Forms.Label
    Public WithEvents LBL_Name As System.Windows.Forms.Label
    Public WithEvents LBL_CustomList As System.Windows.Forms.Label

    Public AFTComboBoxesInitialized As Boolean = False
    Public AFTListBoxesInitialized As Boolean = False

    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures
    ''' GlobalDeclarations.ModelSavedFlag as it stands when the form instance is created.
    ''' </summary>
    Public ModelSavedStateAfterClose As GlobalDeclarations.ModelSaveFlagEnum = GlobalDeclarations.ModelSavedFlag

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the control fields are already assigned when the form
        ' is passed in.
        CommonControls.InitListControls(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' A Static local in an instance method persists per form instance, so the flag stays
            ' set across repeated Dispose calls.
            Static fTerminateCalled As Boolean
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both the Disposing and finalizer paths.
        MyBase.Dispose(Disposing)
    End Sub
End Class

Partial Class AssignedFlow_Form
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		ModelSavedStateAfterClose = GlobalDeclarations.ModelSavedFlag
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.CMB_EventFirstObject_FirstEvent.BindStart()
		Me.CMB_EventFirstObject_FirstEvent.BindEnd()
		Me.CMB_EventFirstLocation_FirstEvent.BindStart()
		Me.CMB_EventFirstLocation_FirstEvent.BindEnd()
		Me.CMB_EventSecondObject_FirstEvent.BindStart()
		Me.CMB_EventSecondObject_FirstEvent.BindEnd()
		Me.CMB_EventSecondLocation_FirstEvent.BindStart()
		Me.CMB_EventSecondLocation_FirstEvent.BindEnd()
		Me.CMB_EventFirstObject_SecondEvent.BindStart()
		Me.CMB_EventFirstObject_SecondEvent.BindEnd()
		Me.CMB_EventFirstLocation_SecondEvent.BindStart()
		Me.CMB_EventFirstLocation_SecondEvent.BindEnd()
		Me.CMB_EventSecondObject_SecondEvent.BindStart()
		Me.CMB_EventSecondObject_SecondEvent.BindEnd()
		Me.CMB_EventSecondLocation_SecondEvent.BindStart()
		Me.CMB_EventSecondLocation_SecondEvent.BindEnd()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not fTerminateCalled Then
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents CMB_SameAs As AFTComboBox
	Public WithEvents BTN_Jump As System.Windows.Forms.Button
    Public WithEvents CMB_Name As AFTComboBox
	Public WithEvents LBL_UpstreamPipe As System.Windows.Forms.Label
	Public WithEvents LBL_DownstreamPipe As System.Windows.Forms.Label
	Public WithEvents LBL_ConnectedPipe_Upstream As System.Windows.Forms.Label
	Public WithEvents LBL_ConnectedPipe_Downstream As System.Windows.Forms.Label
	Public WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
	Public WithEvents BTN_OK As System.Windows.Forms.Button
	Public WithEvents BTN_Cancel As System.Windows.Forms.Button
	Public WithEvents BTN_Help As System.Windows.Forms.Button
	Public WithEvents TXT_JctNumber As System.Windows.Forms.TextBox
	Public WithEvents CMB_CustomList As AFTComboBox
	Public WithEvents CMB_ElevationUnits As AFTUnitComboBox
	Public WithEvents TXT_Elevation As System.Windows.Forms.TextBox
	Public WithEvents FRM_Elevation As System.Windows.Forms.GroupBox
	Public WithEvents CMB_FlowTypeSlurry As AFTComboBox
	Public WithEvents CMB_Fluid As AFTComboBox
	Public WithEvents CMB_TemperatureUnits As AFTUnitComboBox
	Public WithEvents TXT_Temperature As System.Windows.Forms.TextBox
	Public WithEvents LBL_Temperature As System.Windows.Forms.Label
	Public WithEvents LBL_Static As System.Windows.Forms.Label
	Public WithEvents TXT_Flow As System.Windows.Forms.TextBox
	Public WithEvents CMB_FlowUnits As AFTUnitComboBox
	Public WithEvents OPT_Flow_Mass As System.Windows.Forms.RadioButton
	Public WithEvents OPT_Flow_Volumetric As System.Windows.Forms.RadioButton
	Public WithEvents LBL_Fluid As System.Windows.Forms.Label
	Public WithEvents LBL_FlowRate As System.Windows.Forms.Label
	Public WithEvents FRM_Flow As System.Windows.Forms.GroupBox
	Public WithEvents OPT_Location_Inflow As System.Windows.Forms.RadioButton
	Public WithEvents OPT_Location_Outflow As System.Windows.Forms.RadioButton
	Public WithEvents FRM_Type As System.Windows.Forms.GroupBox
    Public WithEvents _FRM_TabFolder_0 As System.Windows.Forms.Panel
    Public WithEvents TAB_FlowModel As AFTTabPage
	Public WithEvents OPT_AbsoluteTransient_Relative As System.Windows.Forms.RadioButton
	Public WithEvents OPT_AbsoluteTransient_Absolute As System.Windows.Forms.RadioButton
	Public WithEvents CHK_RepeatTransient_FirstTransient As System.Windows.Forms.CheckBox
	Public WithEvents BTN_ShowGraph_FirstTransient As System.Windows.Forms.Button
	Public WithEvents GRD_TransientData_FirstTransient As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents FRM_TransientTab_FirstTransient As System.Windows.Forms.Panel
	Public WithEvents TAB_TransientData_FirstTransient As AFTTabPage
	Public WithEvents BTN_ShowGraph_SecondTransient As System.Windows.Forms.Button
    Public WithEvents CHK_RepeatTransient_SecondTransient As System.Windows.Forms.CheckBox
#End Region
End Class

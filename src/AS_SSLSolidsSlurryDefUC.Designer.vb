Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        HelpContextID = -1
        ChangingProperties = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        lvwColumnSorter = New CodeBase.CommonSort.ListViewColumnSorter()
        'Attach the ListViewColumnSorter to the ListView control.
        LVW_AvailableFluids.ListViewItemSorter = lvwColumnSorter

        Me.ForeColor = System.Drawing.SystemColors.WindowText

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not fTerminateCalled Then
                fTerminateCalled = True
            End If
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents BTN_EditSolidDB As System.Windows.Forms.Button
    Public WithEvents OPT_SlurryType_Basic As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryType_Advanced As System.Windows.Forms.RadioButton
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents BTN_Help As System.Windows.Forms.Button
    Public WithEvents BTN_EditFluids As System.Windows.Forms.Button
    Public WithEvents OPT_Database_ASMESteam As System.Windows.Forms.RadioButton
    Public WithEvents BTN_Search As System.Windows.Forms.Button
    Public WithEvents OPT_Phase_Gas As System.Windows.Forms.RadioButton
    Public WithEvents OPT_Phase_Liquid As System.Windows.Forms.RadioButton
    Public WithEvents FRM_ChempakPhase As System.Windows.Forms.GroupBox
    Public WithEvents CHK_ViscosityOverrideAdv As System.Windows.Forms.CheckBox
    Public WithEvents TXT_SlurryVaporPressureAdv As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryDensityAdv As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryViscosityAdv As System.Windows.Forms.TextBox
    Public WithEvents OPT_PropertyVariation_HTMultFluid As System.Windows.Forms.RadioButton
    Public WithEvents TXT_ThermalConductivity As System.Windows.Forms.TextBox
    Public WithEvents CMB_ThermalConductivityUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_SpecificHeat As System.Windows.Forms.TextBox
    Public WithEvents CMB_SpecificHeatUnits As CodeBase.AFTUnitComboBox
    Public WithEvents BTN_Calculate As System.Windows.Forms.Button
    Public WithEvents CMB_TemperatureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_DensityUnits As CodeBase.AFTUnitComboBox
    Public WithEvents CMB_ViscosityUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_Viscosity As System.Windows.Forms.TextBox
    Public WithEvents TXT_Density As System.Windows.Forms.TextBox
    Public WithEvents TXT_VaporPressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_VaporPressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_Temperature As System.Windows.Forms.TextBox
    Public WithEvents OPT_PropertyVariation_Constant As System.Windows.Forms.RadioButton
    Public WithEvents OPT_PropertyVariation_HT As System.Windows.Forms.RadioButton
    Public WithEvents OPT_PropertyVariation_Variable As System.Windows.Forms.RadioButton
    Public WithEvents CHK_ConstantDensity As System.Windows.Forms.CheckBox
    Public WithEvents TXT_Pressure As System.Windows.Forms.TextBox
    Public WithEvents CMB_PressureUnits As CodeBase.AFTUnitComboBox
    Public WithEvents TXT_BulkModulus As System.Windows.Forms.TextBox
    Public WithEvents CMB_BulkModulusUnits As CodeBase.AFTUnitComboBox
    Public WithEvents LBL_SlurryHeaderAdv As System.Windows.Forms.Label
    Public WithEvents LBL_PureFluidHeaderAdv As System.Windows.Forms.Label
    Public WithEvents LBL_ThermalConductivity As System.Windows.Forms.Label
    Public WithEvents LBL_SpecificHeat As System.Windows.Forms.Label
    Public WithEvents LBL_TempRange As System.Windows.Forms.Label
    Public WithEvents LBL_Temperature As System.Windows.Forms.Label
    Public WithEvents LBL_Viscosity As System.Windows.Forms.Label
    Public WithEvents LBL_Density As System.Windows.Forms.Label
End Class

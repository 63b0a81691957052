Partial Class AS_ViscosityModelUC
  Inherits System.Windows.Forms.UserControl

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponentPart2()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_ViscosityModelUC))
    Me.OPT_PropertyVariation_Variable.Name = "OPT_PropertyVariation_Variable"
    Me.OPT_PropertyVariation_Variable.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_PropertyVariation_Variable.Size = New System.Drawing.Size(229, 17)
    Me.OPT_PropertyVariation_Variable.TabIndex = 32
    Me.OPT_PropertyVariation_Variable.TabStop = True
    Me.OPT_PropertyVariation_Variable.Tag = "1"
    Me.OPT_PropertyVariation_Variable.Text = "Var&iable Fluid Properties"
    Me.OPT_PropertyVariation_Variable.UseVisualStyleBackColor = False
    '
    'CHK_ConstantDensity
    '
    Me.CHK_ConstantDensity.BackColor = System.Drawing.SystemColors.Control
    Me.CHK_ConstantDensity.Cursor = System.Windows.Forms.Cursors.Default
    Me.CHK_ConstantDensity.ForeColor = System.Drawing.SystemColors.ControlText
    Me.CHK_ConstantDensity.Location = New System.Drawing.Point(33, 288)
    Me.CHK_ConstantDensity.Name = "CHK_ConstantDensity"
    Me.CHK_ConstantDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CHK_ConstantDensity.Size = New System.Drawing.Size(179, 17)
    Me.CHK_ConstantDensity.TabIndex = 38
    Me.CHK_ConstantDensity.Text = "Always Use Constant Density"
    Me.CHK_ConstantDensity.UseVisualStyleBackColor = False
    '
    'TXT_Pressure
    '
    Me.TXT_Pressure.AcceptsReturn = True
    Me.TXT_Pressure.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_Pressure.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_Pressure.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_Pressure.Location = New System.Drawing.Point(110, 19)
    Me.TXT_Pressure.MaxLength = 0
    Me.TXT_Pressure.Name = "TXT_Pressure"
    Me.TXT_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_Pressure.Size = New System.Drawing.Size(77, 20)
    Me.TXT_Pressure.TabIndex = 1
    '
    'CMB_PressureUnits
    '
    Me.CMB_PressureUnits.BackColor = System.Drawing.SystemColors.Window
    Me.CMB_PressureUnits.Cursor = System.Windows.Forms.Cursors.Default
    Me.CMB_PressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_PressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_PressureUnits.Location = New System.Drawing.Point(189, 19)
    Me.CMB_PressureUnits.Name = "CMB_PressureUnits"
    Me.CMB_PressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CMB_PressureUnits.Size = New System.Drawing.Size(91, 21)
    Me.CMB_PressureUnits.TabIndex = 2
    '
    'TXT_BulkModulus
    '
    Me.TXT_BulkModulus.AcceptsReturn = True
    Me.TXT_BulkModulus.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BulkModulus.Location = New System.Drawing.Point(110, 65)
    Me.TXT_BulkModulus.MaxLength = 0
    Me.TXT_BulkModulus.Name = "TXT_BulkModulus"
    Me.TXT_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BulkModulus.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BulkModulus.TabIndex = 8
    '
    'CMB_BulkModulusUnits
    '
    Me.CMB_BulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
    Me.CMB_BulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
    Me.CMB_BulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_BulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_BulkModulusUnits.Location = New System.Drawing.Point(189, 65)
    Me.CMB_BulkModulusUnits.Name = "CMB_BulkModulusUnits"
    Me.CMB_BulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CMB_BulkModulusUnits.Size = New System.Drawing.Size(91, 21)
    Me.CMB_BulkModulusUnits.TabIndex = 9
    '
    'LBL_SlurryHeaderAdv
    '
    Me.LBL_SlurryHeaderAdv.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_SlurryHeaderAdv.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_SlurryHeaderAdv.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_SlurryHeaderAdv.Location = New System.Drawing.Point(189, 102)
    Me.LBL_SlurryHeaderAdv.Name = "LBL_SlurryHeaderAdv"
    Me.LBL_SlurryHeaderAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_SlurryHeaderAdv.Size = New System.Drawing.Size(77, 13)
    Me.LBL_SlurryHeaderAdv.TabIndex = 13
    Me.LBL_SlurryHeaderAdv.Text = "Slurry"
    Me.LBL_SlurryHeaderAdv.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.LBL_SlurryHeaderAdv.Visible = False
    '
    'LBL_PureFluidHeaderAdv
    '
    Me.LBL_PureFluidHeaderAdv.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_PureFluidHeaderAdv.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_PureFluidHeaderAdv.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_PureFluidHeaderAdv.Location = New System.Drawing.Point(110, 102)
    Me.LBL_PureFluidHeaderAdv.Name = "LBL_PureFluidHeaderAdv"
    Me.LBL_PureFluidHeaderAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_PureFluidHeaderAdv.Size = New System.Drawing.Size(77, 13)
    Me.LBL_PureFluidHeaderAdv.TabIndex = 12
    Me.LBL_PureFluidHeaderAdv.Text = "Pure Fluid"
    Me.LBL_PureFluidHeaderAdv.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.LBL_PureFluidHeaderAdv.Visible = False
    '
    'LBL_ThermalConductivity
    '
    Me.LBL_ThermalConductivity.AutoSize = True
    Me.LBL_ThermalConductivity.BackColor = System.Drawing.Color.Transparent
    Me.LBL_ThermalConductivity.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_ThermalConductivity.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_ThermalConductivity.Location = New System.Drawing.Point(12, 221)
    Me.LBL_ThermalConductivity.Name = "LBL_ThermalConductivity"
    Me.LBL_ThermalConductivity.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_ThermalConductivity.Size = New System.Drawing.Size(68, 13)
    Me.LBL_ThermalConductivity.TabIndex = 48
    Me.LBL_ThermalConductivity.Text = "Conductivity:"
    Me.LBL_ThermalConductivity.Visible = False
    '
    'LBL_SpecificHeat
    '
    Me.LBL_SpecificHeat.AutoSize = True
    Me.LBL_SpecificHeat.BackColor = System.Drawing.Color.Transparent
    Me.LBL_SpecificHeat.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_SpecificHeat.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_SpecificHeat.Location = New System.Drawing.Point(12, 199)
    Me.LBL_SpecificHeat.Name = "LBL_SpecificHeat"
    Me.LBL_SpecificHeat.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_SpecificHeat.Size = New System.Drawing.Size(74, 13)
    Me.LBL_SpecificHeat.TabIndex = 26
    Me.LBL_SpecificHeat.Text = "Specific Heat:"
    Me.LBL_SpecificHeat.Visible = False
    '
    'LBL_TempRange
    '
    Me.LBL_TempRange.AutoSize = True
    Me.LBL_TempRange.BackColor = System.Drawing.Color.Transparent
    Me.LBL_TempRange.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_TempRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.LBL_TempRange.Location = New System.Drawing.Point(25, 69)
    Me.LBL_TempRange.Name = "LBL_TempRange"
    Me.LBL_TempRange.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_TempRange.Size = New System.Drawing.Size(0, 13)
    Me.LBL_TempRange.TabIndex = 7
    Me.LBL_TempRange.Visible = False
    '
    'LBL_Temperature
    '
    Me.LBL_Temperature.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Temperature.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Temperature.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Temperature.Location = New System.Drawing.Point(12, 45)
    Me.LBL_Temperature.Name = "LBL_Temperature"
    Me.LBL_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Temperature.Size = New System.Drawing.Size(96, 26)
    Me.LBL_Temperature.TabIndex = 3
    Me.LBL_Temperature.Text = "Te&mperature:"
    '
    'LBL_Viscosity
    '
    Me.LBL_Viscosity.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Viscosity.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Viscosity.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Viscosity.Location = New System.Drawing.Point(12, 142)
    Me.LBL_Viscosity.Name = "LBL_Viscosity"
    Me.LBL_Viscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Viscosity.Size = New System.Drawing.Size(113, 13)
    Me.LBL_Viscosity.TabIndex = 17
    Me.LBL_Viscosity.Text = "Dynamic &Viscosity:"
    '
    'LBL_Density
    '
    Me.LBL_Density.AutoSize = True
    Me.LBL_Density.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Density.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Density.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Density.Location = New System.Drawing.Point(12, 120)
    Me.LBL_Density.Name = "LBL_Density"
    Me.LBL_Density.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Density.Size = New System.Drawing.Size(45, 13)
    Me.LBL_Density.TabIndex = 14
    Me.LBL_Density.Text = "&Density:"
    '
    'LBL_VaporPressure
    '
    Me.LBL_VaporPressure.AutoSize = True
    Me.LBL_VaporPressure.BackColor = System.Drawing.Color.Transparent
    Me.LBL_VaporPressure.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_VaporPressure.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_VaporPressure.Location = New System.Drawing.Point(12, 164)
    Me.LBL_VaporPressure.Name = "LBL_VaporPressure"
    Me.LBL_VaporPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_VaporPressure.Size = New System.Drawing.Size(82, 13)
    Me.LBL_VaporPressure.TabIndex = 20
    Me.LBL_VaporPressure.Text = "Vapor Pre&ssure:"
    '
    'LBL_Optional
    '
    Me.LBL_Optional.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Optional.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Optional.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Optional.Location = New System.Drawing.Point(28, 177)
    Me.LBL_Optional.Name = "LBL_Optional"
    Me.LBL_Optional.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Optional.Size = New System.Drawing.Size(70, 16)
    Me.LBL_Optional.TabIndex = 23
    Me.LBL_Optional.Text = "(optional)"
    '
    'LBL_Pressure
    '
    Me.LBL_Pressure.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Pressure.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Pressure.Location = New System.Drawing.Point(12, 23)
    Me.LBL_Pressure.Name = "LBL_Pressure"
    Me.LBL_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Pressure.Size = New System.Drawing.Size(76, 13)
    Me.LBL_Pressure.TabIndex = 0
    Me.LBL_Pressure.Text = "&Pressure:"
    '
    'LBL_BulkModulus
    '
    Me.LBL_BulkModulus.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BulkModulus.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BulkModulus.Location = New System.Drawing.Point(12, 69)
    Me.LBL_BulkModulus.Name = "LBL_BulkModulus"
    Me.LBL_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BulkModulus.Size = New System.Drawing.Size(114, 13)
    Me.LBL_BulkModulus.TabIndex = 6
    Me.LBL_BulkModulus.Text = "Bulk Modulu&s:"
    '
    'LBL_Optional_BulkModulus
    '
    Me.LBL_Optional_BulkModulus.BackColor = System.Drawing.Color.Transparent
    Me.LBL_Optional_BulkModulus.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Optional_BulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Optional_BulkModulus.Location = New System.Drawing.Point(20, 84)
    Me.LBL_Optional_BulkModulus.Name = "LBL_Optional_BulkModulus"
    Me.LBL_Optional_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Optional_BulkModulus.Size = New System.Drawing.Size(138, 16)
    Me.LBL_Optional_BulkModulus.TabIndex = 10
    Me.LBL_Optional_BulkModulus.Text = "(optional for steady-state)"
    '
    'OPT_Database_AFTStandard
    '
    Me.OPT_Database_AFTStandard.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_Database_AFTStandard.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_Database_AFTStandard.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_Database_AFTStandard.Location = New System.Drawing.Point(15, 34)
    Me.OPT_Database_AFTStandard.Name = "OPT_Database_AFTStandard"
    Me.OPT_Database_AFTStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_Database_AFTStandard.Size = New System.Drawing.Size(120, 17)
    Me.OPT_Database_AFTStandard.TabIndex = 3
    Me.OPT_Database_AFTStandard.TabStop = True
    Me.OPT_Database_AFTStandard.Tag = "1"
    Me.OPT_Database_AFTStandard.Text = "AFT Sta&ndard"
    Me.OPT_Database_AFTStandard.UseVisualStyleBackColor = False
    '
    'OPT_Database_Unspecified
    '
    Me.OPT_Database_Unspecified.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_Database_Unspecified.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_Database_Unspecified.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_Database_Unspecified.Location = New System.Drawing.Point(15, 15)
    Me.OPT_Database_Unspecified.Name = "OPT_Database_Unspecified"
    Me.OPT_Database_Unspecified.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_Database_Unspecified.Size = New System.Drawing.Size(120, 17)
    Me.OPT_Database_Unspecified.TabIndex = 0
    Me.OPT_Database_Unspecified.TabStop = True
    Me.OPT_Database_Unspecified.Tag = "0"
    Me.OPT_Database_Unspecified.Text = "&User Specified Fluid"
    Me.OPT_Database_Unspecified.UseVisualStyleBackColor = False
    '
    'BTN_Add
    '
    Me.BTN_Add.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_Add.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_Add.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_Add.Location = New System.Drawing.Point(37, 198)
    Me.BTN_Add.Name = "BTN_Add"
    Me.BTN_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_Add.Size = New System.Drawing.Size(119, 21)
    Me.BTN_Add.TabIndex = 9
    Me.BTN_Add.Text = "v  &Add to Model  v"
    Me.BTN_Add.UseVisualStyleBackColor = False
    '
    'OPT_Database_Chempak
    '
    Me.OPT_Database_Chempak.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_Database_Chempak.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_Database_Chempak.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_Database_Chempak.Location = New System.Drawing.Point(265, 15)
    Me.OPT_Database_Chempak.Name = "OPT_Database_Chempak"
    Me.OPT_Database_Chempak.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_Database_Chempak.Size = New System.Drawing.Size(114, 17)
    Me.OPT_Database_Chempak.TabIndex = 2
    Me.OPT_Database_Chempak.TabStop = True
    Me.OPT_Database_Chempak.Tag = "2"
    Me.OPT_Database_Chempak.Text = "Chempa&k Fluid"
    Me.OPT_Database_Chempak.UseVisualStyleBackColor = False
    '
    'BTN_Remove
    '
    Me.BTN_Remove.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_Remove.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_Remove.Enabled = False
    Me.BTN_Remove.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_Remove.Location = New System.Drawing.Point(357, 242)
    Me.BTN_Remove.Name = "BTN_Remove"
    Me.BTN_Remove.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_Remove.Size = New System.Drawing.Size(110, 21)
    Me.BTN_Remove.TabIndex = 20
    Me.BTN_Remove.Text = "&Remove Fluid"
    Me.BTN_Remove.UseVisualStyleBackColor = False
    '
    'FRM_PropertyAccuracy
    '
    Me.FRM_PropertyAccuracy.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_PropertyAccuracy.Controls.Add(Me.OPT_PropertyAccuracy_High)
    Me.FRM_PropertyAccuracy.Controls.Add(Me.OPT_PropertyAccuracy_Standard)
    Me.FRM_PropertyAccuracy.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_PropertyAccuracy.Location = New System.Drawing.Point(13, 357)
    Me.FRM_PropertyAccuracy.Name = "FRM_PropertyAccuracy"
    Me.FRM_PropertyAccuracy.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_PropertyAccuracy.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_PropertyAccuracy.Size = New System.Drawing.Size(141, 60)
    Me.FRM_PropertyAccuracy.TabIndex = 19
    Me.FRM_PropertyAccuracy.TabStop = False
    Me.FRM_PropertyAccuracy.Text = "State Property Accuracy"
    '
    'OPT_PropertyAccuracy_High
    '
    Me.OPT_PropertyAccuracy_High.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_PropertyAccuracy_High.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_PropertyAccuracy_High.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_PropertyAccuracy_High.Location = New System.Drawing.Point(13, 37)
    Me.OPT_PropertyAccuracy_High.Name = "OPT_PropertyAccuracy_High"
    Me.OPT_PropertyAccuracy_High.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_PropertyAccuracy_High.Size = New System.Drawing.Size(72, 17)
    Me.OPT_PropertyAccuracy_High.TabIndex = 1
    Me.OPT_PropertyAccuracy_High.TabStop = True
    Me.OPT_PropertyAccuracy_High.Tag = "1"
    Me.OPT_PropertyAccuracy_High.Text = "High"
    Me.OPT_PropertyAccuracy_High.UseVisualStyleBackColor = False
    '
    'OPT_PropertyAccuracy_Standard
    '
    Me.OPT_PropertyAccuracy_Standard.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_PropertyAccuracy_Standard.Checked = True
    Me.OPT_PropertyAccuracy_Standard.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_PropertyAccuracy_Standard.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_PropertyAccuracy_Standard.Location = New System.Drawing.Point(13, 17)
    Me.OPT_PropertyAccuracy_Standard.Name = "OPT_PropertyAccuracy_Standard"
    Me.OPT_PropertyAccuracy_Standard.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_PropertyAccuracy_Standard.Size = New System.Drawing.Size(72, 17)
    Me.OPT_PropertyAccuracy_Standard.TabIndex = 0
    Me.OPT_PropertyAccuracy_Standard.TabStop = True
    Me.OPT_PropertyAccuracy_Standard.Tag = "2"
    Me.OPT_PropertyAccuracy_Standard.Text = "Standard"
    Me.OPT_PropertyAccuracy_Standard.UseVisualStyleBackColor = False
    '
    'BTN_ResetAlias
    '
    Me.BTN_ResetAlias.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_ResetAlias.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_ResetAlias.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_ResetAlias.Location = New System.Drawing.Point(277, 324)
    Me.BTN_ResetAlias.Name = "BTN_ResetAlias"
    Me.BTN_ResetAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_ResetAlias.Size = New System.Drawing.Size(51, 21)
    Me.BTN_ResetAlias.TabIndex = 17
    Me.BTN_ResetAlias.Text = "Reset"
    Me.BTN_ResetAlias.UseVisualStyleBackColor = False
    '
    'FRM_MixFractionBasis
    '
    Me.FRM_MixFractionBasis.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_MixFractionBasis.Controls.Add(Me.OPT_MixtureFraction_Mass)
    Me.FRM_MixFractionBasis.Controls.Add(Me.OPT_MixtureFraction_Mole)
    Me.FRM_MixFractionBasis.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_MixFractionBasis.Location = New System.Drawing.Point(165, 357)
    Me.FRM_MixFractionBasis.Name = "FRM_MixFractionBasis"
    Me.FRM_MixFractionBasis.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_MixFractionBasis.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_MixFractionBasis.Size = New System.Drawing.Size(146, 60)
    Me.FRM_MixFractionBasis.TabIndex = 18
    Me.FRM_MixFractionBasis.TabStop = False
    Me.FRM_MixFractionBasis.Text = "Fraction Basis for Mixture"
    '
    'OPT_MixtureFraction_Mass
    '
    Me.OPT_MixtureFraction_Mass.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_MixtureFraction_Mass.Checked = True
    Me.OPT_MixtureFraction_Mass.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_MixtureFraction_Mass.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_MixtureFraction_Mass.Location = New System.Drawing.Point(13, 17)
    Me.OPT_MixtureFraction_Mass.Name = "OPT_MixtureFraction_Mass"
    Me.OPT_MixtureFraction_Mass.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_MixtureFraction_Mass.Size = New System.Drawing.Size(58, 17)
    Me.OPT_MixtureFraction_Mass.TabIndex = 0
    Me.OPT_MixtureFraction_Mass.TabStop = True
    Me.OPT_MixtureFraction_Mass.Tag = "1"
    Me.OPT_MixtureFraction_Mass.Text = "Mass"
    Me.OPT_MixtureFraction_Mass.UseVisualStyleBackColor = False
    '
    'OPT_MixtureFraction_Mole
    '
    Me.OPT_MixtureFraction_Mole.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_MixtureFraction_Mole.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_MixtureFraction_Mole.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_MixtureFraction_Mole.Location = New System.Drawing.Point(13, 37)
    Me.OPT_MixtureFraction_Mole.Name = "OPT_MixtureFraction_Mole"
    Me.OPT_MixtureFraction_Mole.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_MixtureFraction_Mole.Size = New System.Drawing.Size(58, 17)
    Me.OPT_MixtureFraction_Mole.TabIndex = 1
    Me.OPT_MixtureFraction_Mole.TabStop = True
    Me.OPT_MixtureFraction_Mole.Tag = "2"
    Me.OPT_MixtureFraction_Mole.Text = "Mole"
    Me.OPT_MixtureFraction_Mole.UseVisualStyleBackColor = False
    '
    'BTN_EditMixture
    '
    Me.BTN_EditMixture.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_EditMixture.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_EditMixture.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_EditMixture.Location = New System.Drawing.Point(357, 270)
    Me.BTN_EditMixture.Name = "BTN_EditMixture"
    Me.BTN_EditMixture.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_EditMixture.Size = New System.Drawing.Size(110, 21)
    Me.BTN_EditMixture.TabIndex = 21
    Me.BTN_EditMixture.Text = "Edit Fluid Mixture..."
    Me.BTN_EditMixture.UseVisualStyleBackColor = False
    '
    'BTN_AddToDatabase
    '
    Me.BTN_AddToDatabase.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_AddToDatabase.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_AddToDatabase.Enabled = False
    Me.BTN_AddToDatabase.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_AddToDatabase.Location = New System.Drawing.Point(357, 298)
    Me.BTN_AddToDatabase.Name = "BTN_AddToDatabase"
    Me.BTN_AddToDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_AddToDatabase.Size = New System.Drawing.Size(110, 21)
    Me.BTN_AddToDatabase.TabIndex = 22
    Me.BTN_AddToDatabase.Text = "Add to Library..."
    Me.BTN_AddToDatabase.UseVisualStyleBackColor = False
    '
    'TXT_Alias
    '
    Me.TXT_Alias.AcceptsReturn = True
    Me.TXT_Alias.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_Alias.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_Alias.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_Alias.Location = New System.Drawing.Point(47, 324)
    Me.TXT_Alias.MaxLength = 0
    Me.TXT_Alias.Name = "TXT_Alias"
    Me.TXT_Alias.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_Alias.Size = New System.Drawing.Size(217, 20)
    Me.TXT_Alias.TabIndex = 16
    '
    'TVW_ProjectFluids
    '
    Me.TVW_ProjectFluids.Location = New System.Drawing.Point(13, 243)
    Me.TVW_ProjectFluids.Name = "TVW_ProjectFluids"
    Me.TVW_ProjectFluids.ShowRootLines = False
    Me.TVW_ProjectFluids.Size = New System.Drawing.Size(334, 75)
    Me.TVW_ProjectFluids.TabIndex = 13
    '
    'LVW_AvailableFluids
    '
    Me.LVW_AvailableFluids.HideSelection = False
    Me.LVW_AvailableFluids.Location = New System.Drawing.Point(13, 81)
    Me.LVW_AvailableFluids.MultiSelect = False
    Me.LVW_AvailableFluids.Name = "LVW_AvailableFluids"
    Me.LVW_AvailableFluids.Size = New System.Drawing.Size(453, 114)
    Me.LVW_AvailableFluids.Sorting = System.Windows.Forms.SortOrder.Ascending
    Me.LVW_AvailableFluids.TabIndex = 8
    Me.LVW_AvailableFluids.UseCompatibleStateImageBehavior = False
    Me.LVW_AvailableFluids.View = System.Windows.Forms.View.Details
    '
    'BTN_CreateMixture
    '
    Me.BTN_CreateMixture.BackColor = System.Drawing.SystemColors.Control
    Me.BTN_CreateMixture.Cursor = System.Windows.Forms.Cursors.Default
    Me.BTN_CreateMixture.ForeColor = System.Drawing.SystemColors.ControlText
    Me.BTN_CreateMixture.Location = New System.Drawing.Point(162, 198)
    Me.BTN_CreateMixture.Name = "BTN_CreateMixture"
    Me.BTN_CreateMixture.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.BTN_CreateMixture.Size = New System.Drawing.Size(165, 21)
    Me.BTN_CreateMixture.TabIndex = 10
    Me.BTN_CreateMixture.Text = "Create New Mixture and Add..."
    Me.BTN_CreateMixture.UseVisualStyleBackColor = False
    '
    'OPT_Database_BayerLiquor
    '
    Me.OPT_Database_BayerLiquor.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_Database_BayerLiquor.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_Database_BayerLiquor.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_Database_BayerLiquor.Location = New System.Drawing.Point(265, 34)
    Me.OPT_Database_BayerLiquor.Name = "OPT_Database_BayerLiquor"
    Me.OPT_Database_BayerLiquor.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_Database_BayerLiquor.Size = New System.Drawing.Size(88, 17)
    Me.OPT_Database_BayerLiquor.TabIndex = 5
    Me.OPT_Database_BayerLiquor.TabStop = True
    Me.OPT_Database_BayerLiquor.Tag = "5"
    Me.OPT_Database_BayerLiquor.Text = "Bayer Liquor"
    Me.OPT_Database_BayerLiquor.UseVisualStyleBackColor = False
    Me.OPT_Database_BayerLiquor.Visible = False
    '
    'LBL_Looking
    '
    Me.LBL_Looking.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_Looking.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Looking.ForeColor = System.Drawing.Color.Red
    Me.LBL_Looking.Location = New System.Drawing.Point(262, 54)
    Me.LBL_Looking.Name = "LBL_Looking"
    Me.LBL_Looking.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Looking.Size = New System.Drawing.Size(181, 19)
    Me.LBL_Looking.TabIndex = 6
    Me.LBL_Looking.Text = "** Checking for Chempak Protection **"
    Me.LBL_Looking.Visible = False
    '
    'LBL_PropNote
    '
    Me.LBL_PropNote.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_PropNote.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_PropNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.LBL_PropNote.Location = New System.Drawing.Point(446, 378)
    Me.LBL_PropNote.Name = "LBL_PropNote"
    Me.LBL_PropNote.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_PropNote.Size = New System.Drawing.Size(317, 61)
    Me.LBL_PropNote.TabIndex = 25
    Me.LBL_PropNote.Text = resources.GetString("LBL_PropNote.Text")
    Me.LBL_PropNote.Visible = False
    '
    'LBL_AvailableFluids
    '
    Me.LBL_AvailableFluids.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_AvailableFluids.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_AvailableFluids.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_AvailableFluids.Location = New System.Drawing.Point(13, 64)
    Me.LBL_AvailableFluids.Name = "LBL_AvailableFluids"
    Me.LBL_AvailableFluids.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_AvailableFluids.Size = New System.Drawing.Size(173, 15)
    Me.LBL_AvailableFluids.TabIndex = 7
    Me.LBL_AvailableFluids.Text = "Fluids Availa&ble in Database"
    '
    'LBL_ProjectFluids
    '
    Me.LBL_ProjectFluids.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_ProjectFluids.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_ProjectFluids.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_ProjectFluids.Location = New System.Drawing.Point(13, 228)
    Me.LBL_ProjectFluids.Name = "LBL_ProjectFluids"
    Me.LBL_ProjectFluids.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_ProjectFluids.Size = New System.Drawing.Size(155, 14)
    Me.LBL_ProjectFluids.TabIndex = 12
    Me.LBL_ProjectFluids.Text = "Fluids in Current Model"
    '
    'LBL_Alias
    '
    Me.LBL_Alias.BackColor = System.Drawing.SystemColors.Control
    Me.LBL_Alias.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_Alias.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_Alias.Location = New System.Drawing.Point(13, 327)
    Me.LBL_Alias.Name = "LBL_Alias"
    Me.LBL_Alias.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_Alias.Size = New System.Drawing.Size(38, 17)
    Me.LBL_Alias.TabIndex = 15
    Me.LBL_Alias.Text = "Al&ias:"
    '
    'FRM_BayerLiquor
    '
    Me.FRM_BayerLiquor.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTOC)
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerSO4)
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerCl)
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerA)
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTC)
    Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTA)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TOC)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_SO4)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_Cl)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_A)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TC)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TA)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTOC)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerSO4)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerCl)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerA)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTC)
    Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTA)
    Me.FRM_BayerLiquor.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_BayerLiquor.Location = New System.Drawing.Point(13, 256)
    Me.FRM_BayerLiquor.Name = "FRM_BayerLiquor"
    Me.FRM_BayerLiquor.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_BayerLiquor.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_BayerLiquor.Size = New System.Drawing.Size(195, 165)
    Me.FRM_BayerLiquor.TabIndex = 14
    Me.FRM_BayerLiquor.TabStop = False
    Me.FRM_BayerLiquor.Text = "Liquor Properties"
    Me.FRM_BayerLiquor.Visible = False
    '
    'TXT_BayerTOC
    '
    Me.TXT_BayerTOC.AcceptsReturn = True
    Me.TXT_BayerTOC.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerTOC.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerTOC.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerTOC.Location = New System.Drawing.Point(46, 139)
    Me.TXT_BayerTOC.MaxLength = 0
    Me.TXT_BayerTOC.Name = "TXT_BayerTOC"
    Me.TXT_BayerTOC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerTOC.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerTOC.TabIndex = 15
    '
    'TXT_BayerSO4
    '
    Me.TXT_BayerSO4.AcceptsReturn = True
    Me.TXT_BayerSO4.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerSO4.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerSO4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerSO4.Location = New System.Drawing.Point(46, 115)
    Me.TXT_BayerSO4.MaxLength = 0
    Me.TXT_BayerSO4.Name = "TXT_BayerSO4"
    Me.TXT_BayerSO4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerSO4.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerSO4.TabIndex = 11
    '
    'TXT_BayerCl
    '
    Me.TXT_BayerCl.AcceptsReturn = True
    Me.TXT_BayerCl.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerCl.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerCl.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerCl.Location = New System.Drawing.Point(46, 91)
    Me.TXT_BayerCl.MaxLength = 0
    Me.TXT_BayerCl.Name = "TXT_BayerCl"
    Me.TXT_BayerCl.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerCl.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerCl.TabIndex = 8
    '
    'TXT_BayerA
    '
    Me.TXT_BayerA.AcceptsReturn = True
    Me.TXT_BayerA.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerA.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerA.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerA.Location = New System.Drawing.Point(46, 67)
    Me.TXT_BayerA.MaxLength = 0
    Me.TXT_BayerA.Name = "TXT_BayerA"
    Me.TXT_BayerA.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerA.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerA.TabIndex = 6
    '
    'TXT_BayerTC
    '
    Me.TXT_BayerTC.AcceptsReturn = True
    Me.TXT_BayerTC.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerTC.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerTC.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerTC.Location = New System.Drawing.Point(46, 45)
    Me.TXT_BayerTC.MaxLength = 0
    Me.TXT_BayerTC.Name = "TXT_BayerTC"
    Me.TXT_BayerTC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerTC.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerTC.TabIndex = 4
    '
    'TXT_BayerTA
    '
    Me.TXT_BayerTA.AcceptsReturn = True
    Me.TXT_BayerTA.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BayerTA.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BayerTA.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BayerTA.Location = New System.Drawing.Point(46, 20)
    Me.TXT_BayerTA.MaxLength = 0
    Me.TXT_BayerTA.Name = "TXT_BayerTA"
    Me.TXT_BayerTA.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_BayerTA.Size = New System.Drawing.Size(77, 20)
    Me.TXT_BayerTA.TabIndex = 1
    '
    'LBL_GpL_TOC
    '
    Me.LBL_GpL_TOC.AutoSize = True
    Me.LBL_GpL_TOC.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_TOC.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_TOC.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_TOC.Location = New System.Drawing.Point(128, 144)
    Me.LBL_GpL_TOC.Name = "LBL_GpL_TOC"
    Me.LBL_GpL_TOC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_TOC.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_TOC.TabIndex = 16
    Me.LBL_GpL_TOC.Text = "Grams/Liter"
    '
    'LBL_GpL_SO4
    '
    Me.LBL_GpL_SO4.AutoSize = True
    Me.LBL_GpL_SO4.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_SO4.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_SO4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_SO4.Location = New System.Drawing.Point(128, 120)
    Me.LBL_GpL_SO4.Name = "LBL_GpL_SO4"
    Me.LBL_GpL_SO4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_SO4.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_SO4.TabIndex = 12
    Me.LBL_GpL_SO4.Text = "Grams/Liter"
    '
    'LBL_GpL_Cl
    '
    Me.LBL_GpL_Cl.AutoSize = True
    Me.LBL_GpL_Cl.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_Cl.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_Cl.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_Cl.Location = New System.Drawing.Point(128, 96)
    Me.LBL_GpL_Cl.Name = "LBL_GpL_Cl"
    Me.LBL_GpL_Cl.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_Cl.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_Cl.TabIndex = 9
    Me.LBL_GpL_Cl.Text = "Grams/Liter"
    '
    'LBL_GpL_A
    '
    Me.LBL_GpL_A.AutoSize = True
    Me.LBL_GpL_A.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_A.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_A.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_A.Location = New System.Drawing.Point(128, 71)
    Me.LBL_GpL_A.Name = "LBL_GpL_A"
    Me.LBL_GpL_A.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_A.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_A.TabIndex = 7
    Me.LBL_GpL_A.Text = "Grams/Liter"
    '
    'LBL_GpL_TC
    '
    Me.LBL_GpL_TC.AutoSize = True
    Me.LBL_GpL_TC.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_TC.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_TC.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_TC.Location = New System.Drawing.Point(128, 49)
    Me.LBL_GpL_TC.Name = "LBL_GpL_TC"
    Me.LBL_GpL_TC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_TC.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_TC.TabIndex = 5
    Me.LBL_GpL_TC.Text = "Grams/Liter"
    '
    'LBL_GpL_TA
    '
    Me.LBL_GpL_TA.AutoSize = True
    Me.LBL_GpL_TA.BackColor = System.Drawing.Color.Transparent
    Me.LBL_GpL_TA.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_GpL_TA.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_GpL_TA.Location = New System.Drawing.Point(128, 25)
    Me.LBL_GpL_TA.Name = "LBL_GpL_TA"
    Me.LBL_GpL_TA.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_GpL_TA.Size = New System.Drawing.Size(62, 13)
    Me.LBL_GpL_TA.TabIndex = 2
    Me.LBL_GpL_TA.Text = "Grams/Liter"
    '
    'LBL_BayerTOC
    '
    Me.LBL_BayerTOC.AutoSize = True
    Me.LBL_BayerTOC.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerTOC.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerTOC.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerTOC.Location = New System.Drawing.Point(14, 144)
    Me.LBL_BayerTOC.Name = "LBL_BayerTOC"
    Me.LBL_BayerTOC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerTOC.Size = New System.Drawing.Size(32, 13)
    Me.LBL_BayerTOC.TabIndex = 17
    Me.LBL_BayerTOC.Text = "TOC:"
    '
    'LBL_BayerSO4
    '
    Me.LBL_BayerSO4.AutoSize = True
    Me.LBL_BayerSO4.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerSO4.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerSO4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerSO4.Location = New System.Drawing.Point(14, 120)
    Me.LBL_BayerSO4.Name = "LBL_BayerSO4"
    Me.LBL_BayerSO4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerSO4.Size = New System.Drawing.Size(31, 13)
    Me.LBL_BayerSO4.TabIndex = 14
    Me.LBL_BayerSO4.Text = "SO4:"
    '
    'LBL_BayerCl
    '
    Me.LBL_BayerCl.AutoSize = True
    Me.LBL_BayerCl.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerCl.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerCl.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerCl.Location = New System.Drawing.Point(14, 96)
    Me.LBL_BayerCl.Name = "LBL_BayerCl"
    Me.LBL_BayerCl.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerCl.Size = New System.Drawing.Size(19, 13)
    Me.LBL_BayerCl.TabIndex = 10
    Me.LBL_BayerCl.Text = "Cl:"
    '
    'LBL_BayerA
    '
    Me.LBL_BayerA.AutoSize = True
    Me.LBL_BayerA.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerA.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerA.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerA.Location = New System.Drawing.Point(14, 71)
    Me.LBL_BayerA.Name = "LBL_BayerA"
    Me.LBL_BayerA.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerA.Size = New System.Drawing.Size(17, 13)
    Me.LBL_BayerA.TabIndex = 13
    Me.LBL_BayerA.Text = "A:"
    '
    'LBL_BayerTC
    '
    Me.LBL_BayerTC.AutoSize = True
    Me.LBL_BayerTC.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerTC.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerTC.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerTC.Location = New System.Drawing.Point(14, 49)
    Me.LBL_BayerTC.Name = "LBL_BayerTC"
    Me.LBL_BayerTC.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerTC.Size = New System.Drawing.Size(24, 13)
    Me.LBL_BayerTC.TabIndex = 3
    Me.LBL_BayerTC.Text = "TC:"
    '
    'LBL_BayerTA
    '
    Me.LBL_BayerTA.AutoSize = True
    Me.LBL_BayerTA.BackColor = System.Drawing.Color.Transparent
    Me.LBL_BayerTA.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_BayerTA.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_BayerTA.Location = New System.Drawing.Point(14, 25)
    Me.LBL_BayerTA.Name = "LBL_BayerTA"
    Me.LBL_BayerTA.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_BayerTA.Size = New System.Drawing.Size(24, 13)
    Me.LBL_BayerTA.TabIndex = 0
    Me.LBL_BayerTA.Text = "TA:"
    '
    'SSTab_SlurryData
    '
    Me.SSTab_SlurryData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
    Me.SSTab_SlurryData.Appearance.PageClient.Options.UseBackColor = True
    Me.SSTab_SlurryData.Controls.Add(Me._FRM_TabFolder_1)
    Me.SSTab_SlurryData.Name = "SSTab_SlurryData"
    Me.SSTab_SlurryData.Size = New System.Drawing.Size(126, 84)
    Me.SSTab_SlurryData.TabVisible = True
    Me.SSTab_SlurryData.Text = "&Slurry Data"
    '
    '_FRM_TabFolder_1
    '
    Me._FRM_TabFolder_1.BackColor = System.Drawing.SystemColors.Control
    Me._FRM_TabFolder_1.Controls.Add(Me.FRM_VsmCalc)
    Me._FRM_TabFolder_1.Controls.Add(Me.FRM_CalcMethod)
    Me._FRM_TabFolder_1.Controls.Add(Me.FRM_SlurryProps)
    Me._FRM_TabFolder_1.Controls.Add(Me.FRM_SolidProps)
    Me._FRM_TabFolder_1.Controls.Add(Me.FRM_FluidProps)
    Me._FRM_TabFolder_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._FRM_TabFolder_1.Dock = System.Windows.Forms.DockStyle.Fill
    Me._FRM_TabFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me._FRM_TabFolder_1.Location = New System.Drawing.Point(0, 0)
    Me._FRM_TabFolder_1.Name = "_FRM_TabFolder_1"
    Me._FRM_TabFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me._FRM_TabFolder_1.Size = New System.Drawing.Size(126, 84)
    Me._FRM_TabFolder_1.TabIndex = 0
    '
    'FRM_VsmCalc
    '
    Me.FRM_VsmCalc.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_VsmCalc.Controls.Add(Me.CMB_VSMCalcMethod)
    Me.FRM_VsmCalc.Controls.Add(Me.TXT_VsmValue)
    Me.FRM_VsmCalc.Controls.Add(Me.CMB_VsmUnits)
    Me.FRM_VsmCalc.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_VsmCalc.Location = New System.Drawing.Point(370, 389)
    Me.FRM_VsmCalc.Name = "FRM_VsmCalc"
    Me.FRM_VsmCalc.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_VsmCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_VsmCalc.Size = New System.Drawing.Size(391, 52)
    Me.FRM_VsmCalc.TabIndex = 4
    Me.FRM_VsmCalc.TabStop = False
    Me.FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
    '
    'CMB_VSMCalcMethod
    '
    Me.CMB_VSMCalcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_VSMCalcMethod.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_VSMCalcMethod.FormattingEnabled = True
    Me.CMB_VSMCalcMethod.Location = New System.Drawing.Point(10, 22)
    Me.CMB_VSMCalcMethod.Name = "CMB_VSMCalcMethod"
    Me.CMB_VSMCalcMethod.Size = New System.Drawing.Size(193, 21)
    Me.CMB_VSMCalcMethod.TabIndex = 0
    '
    'TXT_VsmValue
    '
    Me.TXT_VsmValue.AcceptsReturn = True
    Me.TXT_VsmValue.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_VsmValue.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_VsmValue.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_VsmValue.Location = New System.Drawing.Point(212, 22)
    Me.TXT_VsmValue.MaxLength = 0
    Me.TXT_VsmValue.Name = "TXT_VsmValue"
    Me.TXT_VsmValue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_VsmValue.Size = New System.Drawing.Size(61, 20)
    Me.TXT_VsmValue.TabIndex = 1
    '
    'CMB_VsmUnits
    '
    Me.CMB_VsmUnits.BackColor = System.Drawing.SystemColors.Window
    Me.CMB_VsmUnits.Cursor = System.Windows.Forms.Cursors.Default
    Me.CMB_VsmUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_VsmUnits.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_VsmUnits.Location = New System.Drawing.Point(277, 22)
    Me.CMB_VsmUnits.Name = "CMB_VsmUnits"
    Me.CMB_VsmUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CMB_VsmUnits.Size = New System.Drawing.Size(106, 21)
    Me.CMB_VsmUnits.TabIndex = 2
    '
    'FRM_CalcMethod
    '
    Me.FRM_CalcMethod.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Minimal)
    Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Simplified)
    Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Detailed)
    Me.FRM_CalcMethod.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_CalcMethod.Location = New System.Drawing.Point(10, 4)
    Me.FRM_CalcMethod.Name = "FRM_CalcMethod"
    Me.FRM_CalcMethod.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_CalcMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_CalcMethod.Size = New System.Drawing.Size(351, 81)
    Me.FRM_CalcMethod.TabIndex = 0
    Me.FRM_CalcMethod.TabStop = False
    Me.FRM_CalcMethod.Text = "Slurry Calculation Method"
    '
    'OPT_SlurryCalcMethod_Minimal
    '
    Me.OPT_SlurryCalcMethod_Minimal.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_SlurryCalcMethod_Minimal.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_SlurryCalcMethod_Minimal.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_SlurryCalcMethod_Minimal.Location = New System.Drawing.Point(16, 19)
    Me.OPT_SlurryCalcMethod_Minimal.Name = "OPT_SlurryCalcMethod_Minimal"
    Me.OPT_SlurryCalcMethod_Minimal.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_SlurryCalcMethod_Minimal.Size = New System.Drawing.Size(80, 17)
    Me.OPT_SlurryCalcMethod_Minimal.TabIndex = 0
    Me.OPT_SlurryCalcMethod_Minimal.TabStop = True
    Me.OPT_SlurryCalcMethod_Minimal.Tag = "0"
    Me.OPT_SlurryCalcMethod_Minimal.Text = "Minimal"
    Me.OPT_SlurryCalcMethod_Minimal.UseVisualStyleBackColor = False
    '
    'OPT_SlurryCalcMethod_Simplified
    '
    Me.OPT_SlurryCalcMethod_Simplified.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_SlurryCalcMethod_Simplified.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_SlurryCalcMethod_Simplified.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_SlurryCalcMethod_Simplified.Location = New System.Drawing.Point(16, 37)
    Me.OPT_SlurryCalcMethod_Simplified.Name = "OPT_SlurryCalcMethod_Simplified"
    Me.OPT_SlurryCalcMethod_Simplified.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_SlurryCalcMethod_Simplified.Size = New System.Drawing.Size(80, 17)
    Me.OPT_SlurryCalcMethod_Simplified.TabIndex = 1
    Me.OPT_SlurryCalcMethod_Simplified.TabStop = True
    Me.OPT_SlurryCalcMethod_Simplified.Tag = "1"
    Me.OPT_SlurryCalcMethod_Simplified.Text = "Simplified"
    Me.OPT_SlurryCalcMethod_Simplified.UseVisualStyleBackColor = False
    '
    'OPT_SlurryCalcMethod_Detailed
    '
    Me.OPT_SlurryCalcMethod_Detailed.BackColor = System.Drawing.SystemColors.Control
    Me.OPT_SlurryCalcMethod_Detailed.Cursor = System.Windows.Forms.Cursors.Default
    Me.OPT_SlurryCalcMethod_Detailed.ForeColor = System.Drawing.SystemColors.ControlText
    Me.OPT_SlurryCalcMethod_Detailed.Location = New System.Drawing.Point(16, 56)
    Me.OPT_SlurryCalcMethod_Detailed.Name = "OPT_SlurryCalcMethod_Detailed"
    Me.OPT_SlurryCalcMethod_Detailed.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.OPT_SlurryCalcMethod_Detailed.Size = New System.Drawing.Size(80, 17)
    Me.OPT_SlurryCalcMethod_Detailed.TabIndex = 2
    Me.OPT_SlurryCalcMethod_Detailed.TabStop = True
    Me.OPT_SlurryCalcMethod_Detailed.Tag = "2"
    Me.OPT_SlurryCalcMethod_Detailed.Text = "Detailed"
    Me.OPT_SlurryCalcMethod_Detailed.UseVisualStyleBackColor = False
    '
    'FRM_SlurryProps
    '
    Me.FRM_SlurryProps.BackColor = System.Drawing.SystemColors.Control
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryBulkModulusUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidBulkModulus)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryBulkModulus)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryBulkModulus)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_BedCbUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_BedCb)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_BedCb)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_Mus)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryModel)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryAlias)
    Me.FRM_SlurryProps.Controls.Add(Me.BTN_SlurryResetAlias)
    Me.FRM_SlurryProps.Controls.Add(Me.CHK_SlurryViscosityOverride)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryDensityUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryViscosityUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidViscosity)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidDensity)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_PureFluidVP)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryVPUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryViscosity)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryDensity)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SlurryVP)
    Me.FRM_SlurryProps.Controls.Add(Me.BTN_CalcSlurryProps)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SlurryConcType)
    Me.FRM_SlurryProps.Controls.Add(Me.CMB_SolidConcentrationUnits)
    Me.FRM_SlurryProps.Controls.Add(Me.TXT_SolidAmount)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_Mus)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscModel)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryAlias)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryViscosity)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryDensity)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryVaporPressure)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderFluid)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SlurryHeaderSlurry)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_SolidAmount)
    Me.FRM_SlurryProps.Controls.Add(Me.LBL_ConcType)
    Me.FRM_SlurryProps.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FRM_SlurryProps.Location = New System.Drawing.Point(370, 89)
    Me.FRM_SlurryProps.Name = "FRM_SlurryProps"
    Me.FRM_SlurryProps.Padding = New System.Windows.Forms.Padding(0)
    Me.FRM_SlurryProps.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.FRM_SlurryProps.Size = New System.Drawing.Size(391, 297)
    Me.FRM_SlurryProps.TabIndex = 3
    Me.FRM_SlurryProps.TabStop = False
    Me.FRM_SlurryProps.Text = "Slurry Definition"
    '
    'CMB_SlurryBulkModulusUnits
    '
    Me.CMB_SlurryBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
    Me.CMB_SlurryBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
    Me.CMB_SlurryBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_SlurryBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_SlurryBulkModulusUnits.Location = New System.Drawing.Point(223, 271)
    Me.CMB_SlurryBulkModulusUnits.Name = "CMB_SlurryBulkModulusUnits"
    Me.CMB_SlurryBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CMB_SlurryBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
    Me.CMB_SlurryBulkModulusUnits.TabIndex = 34
    '
    'TXT_PureFluidBulkModulus
    '
    Me.TXT_PureFluidBulkModulus.AcceptsReturn = True
    Me.TXT_PureFluidBulkModulus.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_PureFluidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_PureFluidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_PureFluidBulkModulus.Location = New System.Drawing.Point(80, 271)
    Me.TXT_PureFluidBulkModulus.MaxLength = 0
    Me.TXT_PureFluidBulkModulus.Name = "TXT_PureFluidBulkModulus"
    Me.TXT_PureFluidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_PureFluidBulkModulus.Size = New System.Drawing.Size(67, 20)
    Me.TXT_PureFluidBulkModulus.TabIndex = 32
    '
    'TXT_SlurryBulkModulus
    '
    Me.TXT_SlurryBulkModulus.AcceptsReturn = True
    Me.TXT_SlurryBulkModulus.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_SlurryBulkModulus.Location = New System.Drawing.Point(152, 271)
    Me.TXT_SlurryBulkModulus.MaxLength = 0
    Me.TXT_SlurryBulkModulus.Name = "TXT_SlurryBulkModulus"
    Me.TXT_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.TXT_SlurryBulkModulus.Size = New System.Drawing.Size(67, 20)
    Me.TXT_SlurryBulkModulus.TabIndex = 33
    '
    'LBL_SlurryBulkModulus
    '
    Me.LBL_SlurryBulkModulus.BackColor = System.Drawing.Color.Transparent
    Me.LBL_SlurryBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
    Me.LBL_SlurryBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LBL_SlurryBulkModulus.Location = New System.Drawing.Point(9, 276)
    Me.LBL_SlurryBulkModulus.Name = "LBL_SlurryBulkModulus"
    Me.LBL_SlurryBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.LBL_SlurryBulkModulus.Size = New System.Drawing.Size(81, 16)
    Me.LBL_SlurryBulkModulus.TabIndex = 31
    Me.LBL_SlurryBulkModulus.Text = "&Bulk Modulus:"
    '
    'CMB_BedCbUnits
    '
    Me.CMB_BedCbUnits.BackColor = System.Drawing.SystemColors.Window
    Me.CMB_BedCbUnits.Cursor = System.Windows.Forms.Cursors.Default
    Me.CMB_BedCbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CMB_BedCbUnits.ForeColor = System.Drawing.SystemColors.WindowText
    Me.CMB_BedCbUnits.Location = New System.Drawing.Point(201, 111)
    Me.CMB_BedCbUnits.Name = "CMB_BedCbUnits"
    Me.CMB_BedCbUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.CMB_BedCbUnits.Size = New System.Drawing.Size(121, 21)
    Me.CMB_BedCbUnits.TabIndex = 11
    '
    'TXT_BedCb
    '
    Me.TXT_BedCb.AcceptsReturn = True
    Me.TXT_BedCb.BackColor = System.Drawing.SystemColors.Window
    Me.TXT_BedCb.Cursor = System.Windows.Forms.Cursors.IBeam
    Me.TXT_BedCb.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TXT_BedCb.Location = New System.Drawing.Point(125, 112)
    Me.TXT_BedCb.MaxLength = 0
    Me.TXT_BedCb.Name = "TXT_BedCb"
    Me.TXT_BedCb.RightToLeft = System.Windows.Forms.RightToLeft.No
  End Sub

End Class

Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_SSLSolidsSlurryDefUC))
        Me.TXT_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Temperature.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Temperature.TabIndex = 4
        'TXT_Pressure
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
        'CMB_PressureUnits
        Me.CMB_PressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PressureUnits.Location = New System.Drawing.Point(189, 19)
        Me.CMB_PressureUnits.Name = "CMB_PressureUnits"
        Me.CMB_PressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PressureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_PressureUnits.TabIndex = 2
        'TXT_BulkModulus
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
        'CMB_BulkModulusUnits
        Me.CMB_BulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_BulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_BulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_BulkModulusUnits.Location = New System.Drawing.Point(189, 65)
        Me.CMB_BulkModulusUnits.Name = "CMB_BulkModulusUnits"
        Me.CMB_BulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_BulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_BulkModulusUnits.TabIndex = 9
        'LBL_SlurryHeaderAdv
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
        'LBL_PureFluidHeaderAdv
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
        'LBL_ThermalConductivity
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
        'LBL_SpecificHeat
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
        'LBL_TempRange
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
        'LBL_Temperature
        Me.LBL_Temperature.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Temperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Temperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Temperature.Location = New System.Drawing.Point(12, 45)
        Me.LBL_Temperature.Name = "LBL_Temperature"
        Me.LBL_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Temperature.Size = New System.Drawing.Size(96, 26)
        Me.LBL_Temperature.TabIndex = 3
        Me.LBL_Temperature.Text = "Te&mperature:"
        'LBL_Viscosity
        Me.LBL_Viscosity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Viscosity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Viscosity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Viscosity.Location = New System.Drawing.Point(12, 142)
        Me.LBL_Viscosity.Name = "LBL_Viscosity"
        Me.LBL_Viscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Viscosity.Size = New System.Drawing.Size(113, 13)
        Me.LBL_Viscosity.TabIndex = 17
        Me.LBL_Viscosity.Text = "Dynamic &Viscosity:"
        'LBL_Density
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
        'LBL_VaporPressure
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
        'LBL_Optional
        Me.LBL_Optional.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Optional.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Optional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Optional.Location = New System.Drawing.Point(28, 177)
        Me.LBL_Optional.Name = "LBL_Optional"
        Me.LBL_Optional.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Optional.Size = New System.Drawing.Size(70, 16)
        Me.LBL_Optional.TabIndex = 23
        Me.LBL_Optional.Text = "(optional)"
        'LBL_Pressure
        Me.LBL_Pressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pressure.Location = New System.Drawing.Point(12, 23)
        Me.LBL_Pressure.Name = "LBL_Pressure"
        Me.LBL_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pressure.Size = New System.Drawing.Size(76, 13)
        Me.LBL_Pressure.TabIndex = 0
        Me.LBL_Pressure.Text = "&Pressure:"
        'LBL_BulkModulus
        Me.LBL_BulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BulkModulus.Location = New System.Drawing.Point(12, 69)
        Me.LBL_BulkModulus.Name = "LBL_BulkModulus"
        Me.LBL_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BulkModulus.Size = New System.Drawing.Size(114, 13)
        Me.LBL_BulkModulus.TabIndex = 6
        Me.LBL_BulkModulus.Text = "Bulk Modulu&s:"
        'LBL_Optional_BulkModulus
        Me.LBL_Optional_BulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Optional_BulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Optional_BulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Optional_BulkModulus.Location = New System.Drawing.Point(20, 84)
        Me.LBL_Optional_BulkModulus.Name = "LBL_Optional_BulkModulus"
        Me.LBL_Optional_BulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Optional_BulkModulus.Size = New System.Drawing.Size(138, 16)
        Me.LBL_Optional_BulkModulus.TabIndex = 10
        Me.LBL_Optional_BulkModulus.Text = "(optional for steady-state)"
        'FRM_ChempakPhase
        Me.FRM_ChempakPhase.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_ChempakPhase.Controls.Add(Me.OPT_Phase_Gas)
        Me.FRM_ChempakPhase.Controls.Add(Me.OPT_Phase_Liquid)
        Me.FRM_ChempakPhase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_ChempakPhase.Location = New System.Drawing.Point(473, 12)
        Me.FRM_ChempakPhase.Name = "FRM_ChempakPhase"
        Me.FRM_ChempakPhase.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_ChempakPhase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_ChempakPhase.Size = New System.Drawing.Size(159, 45)
        Me.FRM_ChempakPhase.TabIndex = 23
        Me.FRM_ChempakPhase.TabStop = False
        Me.FRM_ChempakPhase.Text = "Fluid Phase"
        'OPT_Phase_Gas
        Me.OPT_Phase_Gas.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Phase_Gas.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Phase_Gas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Phase_Gas.Location = New System.Drawing.Point(81, 18)
        Me.OPT_Phase_Gas.Name = "OPT_Phase_Gas"
        Me.OPT_Phase_Gas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Phase_Gas.Size = New System.Drawing.Size(66, 19)
        Me.OPT_Phase_Gas.TabIndex = 1
        Me.OPT_Phase_Gas.TabStop = True
        Me.OPT_Phase_Gas.Tag = "1"
        Me.OPT_Phase_Gas.Text = "Gas"
        Me.OPT_Phase_Gas.UseVisualStyleBackColor = False
        'OPT_Phase_Liquid
        Me.OPT_Phase_Liquid.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Phase_Liquid.Checked = True
        Me.OPT_Phase_Liquid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Phase_Liquid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Phase_Liquid.Location = New System.Drawing.Point(9, 18)
        Me.OPT_Phase_Liquid.Name = "OPT_Phase_Liquid"
        Me.OPT_Phase_Liquid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Phase_Liquid.Size = New System.Drawing.Size(66, 19)
        Me.OPT_Phase_Liquid.TabIndex = 0
        Me.OPT_Phase_Liquid.TabStop = True
        Me.OPT_Phase_Liquid.Tag = "0"
        Me.OPT_Phase_Liquid.Text = "Liquid"
        Me.OPT_Phase_Liquid.UseVisualStyleBackColor = False
        'PNL_CurrentFluids
        Me.PNL_CurrentFluids.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PNL_CurrentFluids.Controls.Add(Me.TVW_ProjectFluids)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_EditMixture)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_AddToDatabase)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_Remove)
        Me.PNL_CurrentFluids.Controls.Add(Me.LBL_ProjectFluids)
        Me.PNL_CurrentFluids.Location = New System.Drawing.Point(0, -801)
        Me.PNL_CurrentFluids.Name = "PNL_CurrentFluids"
        Me.PNL_CurrentFluids.Size = New System.Drawing.Size(501, 94)
        Me.PNL_CurrentFluids.TabIndex = 39
        'TVW_ProjectFluids
        Me.TVW_ProjectFluids.Location = New System.Drawing.Point(1, 16)
        Me.TVW_ProjectFluids.Name = "TVW_ProjectFluids"
        Me.TVW_ProjectFluids.ShowRootLines = False
        Me.TVW_ProjectFluids.Size = New System.Drawing.Size(334, 75)
        Me.TVW_ProjectFluids.TabIndex = 13
        'BTN_EditMixture
        Me.BTN_EditMixture.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_EditMixture.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_EditMixture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_EditMixture.Location = New System.Drawing.Point(340, 43)
        Me.BTN_EditMixture.Name = "BTN_EditMixture"
        Me.BTN_EditMixture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_EditMixture.Size = New System.Drawing.Size(110, 21)
        Me.BTN_EditMixture.TabIndex = 21
        Me.BTN_EditMixture.Text = "Edit Fluid Mixture..."
        Me.BTN_EditMixture.UseVisualStyleBackColor = False
        'BTN_AddToDatabase
        Me.BTN_AddToDatabase.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_AddToDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_AddToDatabase.Enabled = False
        Me.BTN_AddToDatabase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_AddToDatabase.Location = New System.Drawing.Point(340, 71)
        Me.BTN_AddToDatabase.Name = "BTN_AddToDatabase"
        Me.BTN_AddToDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_AddToDatabase.Size = New System.Drawing.Size(110, 21)
        Me.BTN_AddToDatabase.TabIndex = 22
        Me.BTN_AddToDatabase.Text = "Add to Library..."
        Me.BTN_AddToDatabase.UseVisualStyleBackColor = False
        'BTN_Remove
        Me.BTN_Remove.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Remove.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Remove.Enabled = False
        Me.BTN_Remove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Remove.Location = New System.Drawing.Point(340, 15)
        Me.BTN_Remove.Name = "BTN_Remove"
        Me.BTN_Remove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Remove.Size = New System.Drawing.Size(110, 21)
        Me.BTN_Remove.TabIndex = 20
        Me.BTN_Remove.Text = "&Remove Fluid"
        Me.BTN_Remove.UseVisualStyleBackColor = False
        'LBL_ProjectFluids
        Me.LBL_ProjectFluids.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ProjectFluids.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ProjectFluids.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ProjectFluids.Location = New System.Drawing.Point(1, 1)
        Me.LBL_ProjectFluids.Name = "LBL_ProjectFluids"
        Me.LBL_ProjectFluids.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ProjectFluids.Size = New System.Drawing.Size(155, 14)
        Me.LBL_ProjectFluids.TabIndex = 12
        Me.LBL_ProjectFluids.Text = "Fluids in Current Model"
        'LBL_PropNote
        Me.LBL_PropNote.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PropNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PropNote.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_PropNote.Location = New System.Drawing.Point(433, 367)
        Me.LBL_PropNote.Name = "LBL_PropNote"
        Me.LBL_PropNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PropNote.Size = New System.Drawing.Size(317, 61)
        Me.LBL_PropNote.TabIndex = 25
        Me.LBL_PropNote.Text = resources.GetString("LBL_PropNote.Text")
        Me.LBL_PropNote.Visible = False
        'TXT_Alias
        Me.TXT_Alias.AcceptsReturn = True
        Me.TXT_Alias.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Alias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Alias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Alias.Location = New System.Drawing.Point(35, 312)
        Me.TXT_Alias.MaxLength = 0
        Me.TXT_Alias.Name = "TXT_Alias"
        Me.TXT_Alias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Alias.Size = New System.Drawing.Size(217, 20)
        Me.TXT_Alias.TabIndex = 16
        'OPT_Database_RefProp
        Me.OPT_Database_RefProp.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_RefProp.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_RefProp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_RefProp.Location = New System.Drawing.Point(126, 22)
        Me.OPT_Database_RefProp.Name = "OPT_Database_RefProp"
        Me.OPT_Database_RefProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_RefProp.Size = New System.Drawing.Size(121, 17)
        Me.OPT_Database_RefProp.TabIndex = 4
        Me.OPT_Database_RefProp.TabStop = True
        Me.OPT_Database_RefProp.Tag = "6"
        Me.OPT_Database_RefProp.Text = "NIST REFPROP"
        Me.OPT_Database_RefProp.UseVisualStyleBackColor = False
        'OPT_Database_Unspecified
        Me.OPT_Database_Unspecified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_Unspecified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_Unspecified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_Unspecified.Location = New System.Drawing.Point(3, 3)
        Me.OPT_Database_Unspecified.Name = "OPT_Database_Unspecified"
        Me.OPT_Database_Unspecified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_Unspecified.Size = New System.Drawing.Size(120, 17)
        Me.OPT_Database_Unspecified.TabIndex = 0
        Me.OPT_Database_Unspecified.TabStop = True
        Me.OPT_Database_Unspecified.Tag = "0"
        Me.OPT_Database_Unspecified.Text = "&User Specified Fluid"
        Me.OPT_Database_Unspecified.UseVisualStyleBackColor = False
        'OPT_Database_ASMESteam
        Me.OPT_Database_ASMESteam.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_ASMESteam.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_ASMESteam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_ASMESteam.Location = New System.Drawing.Point(126, 3)
        Me.OPT_Database_ASMESteam.Name = "OPT_Database_ASMESteam"
        Me.OPT_Database_ASMESteam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_ASMESteam.Size = New System.Drawing.Size(125, 17)
        Me.OPT_Database_ASMESteam.TabIndex = 1
        Me.OPT_Database_ASMESteam.TabStop = True
        Me.OPT_Database_ASMESteam.Tag = "4"
        Me.OPT_Database_ASMESteam.Text = "ASME Steam/&Water"
        Me.OPT_Database_ASMESteam.UseVisualStyleBackColor = False
        'BTN_Search
        Me.BTN_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Search.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Search.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Search.Location = New System.Drawing.Point(-246, -826)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Search.Size = New System.Drawing.Size(79, 21)
        Me.BTN_Search.TabIndex = 11
        Me.BTN_Search.Text = "Search..."
        Me.BTN_Search.UseVisualStyleBackColor = False
        Me.BTN_Search.Visible = False
        'LBL_Alias
        Me.LBL_Alias.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Alias.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Alias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Alias.Location = New System.Drawing.Point(1, 315)
        Me.LBL_Alias.Name = "LBL_Alias"
        Me.LBL_Alias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Alias.Size = New System.Drawing.Size(38, 17)
        Me.LBL_Alias.TabIndex = 15
        Me.LBL_Alias.Text = "Al&ias:"
        'LBL_AvailableFluids
        Me.LBL_AvailableFluids.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_AvailableFluids.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AvailableFluids.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AvailableFluids.Location = New System.Drawing.Point(1, 52)
        Me.LBL_AvailableFluids.Name = "LBL_AvailableFluids"
        Me.LBL_AvailableFluids.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AvailableFluids.Size = New System.Drawing.Size(173, 15)
        Me.LBL_AvailableFluids.TabIndex = 7
        Me.LBL_AvailableFluids.Text = "Fluids Availa&ble in Library"
        'OPT_Database_AFTStandard
        Me.OPT_Database_AFTStandard.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_AFTStandard.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_AFTStandard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_AFTStandard.Location = New System.Drawing.Point(3, 22)
        Me.OPT_Database_AFTStandard.Name = "OPT_Database_AFTStandard"
        Me.OPT_Database_AFTStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_AFTStandard.Size = New System.Drawing.Size(120, 17)
        Me.OPT_Database_AFTStandard.TabIndex = 3
        Me.OPT_Database_AFTStandard.TabStop = True
        Me.OPT_Database_AFTStandard.Tag = "1"
        Me.OPT_Database_AFTStandard.Text = "AFT Sta&ndard"
        Me.OPT_Database_AFTStandard.UseVisualStyleBackColor = False
        'LBL_Looking
        Me.LBL_Looking.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Looking.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Looking.ForeColor = System.Drawing.Color.Red
        Me.LBL_Looking.Location = New System.Drawing.Point(250, 42)
        Me.LBL_Looking.Name = "LBL_Looking"
        Me.LBL_Looking.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Looking.Size = New System.Drawing.Size(181, 19)
        Me.LBL_Looking.TabIndex = 6
        Me.LBL_Looking.Text = "** Checking for Chempak Protection **"
        Me.LBL_Looking.Visible = False
        'BTN_Add
        Me.BTN_Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_Add.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Add.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Add.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Add.Location = New System.Drawing.Point(0, -826)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Add.Size = New System.Drawing.Size(119, 21)
        Me.BTN_Add.TabIndex = 9
        Me.BTN_Add.Text = "v  &Add to Model  v"
        Me.BTN_Add.UseVisualStyleBackColor = False
        'OPT_Database_BayerLiquor
        Me.OPT_Database_BayerLiquor.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_BayerLiquor.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_BayerLiquor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_BayerLiquor.Location = New System.Drawing.Point(253, 22)
        Me.OPT_Database_BayerLiquor.Name = "OPT_Database_BayerLiquor"
        Me.OPT_Database_BayerLiquor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_BayerLiquor.Size = New System.Drawing.Size(88, 17)
        Me.OPT_Database_BayerLiquor.TabIndex = 5
        Me.OPT_Database_BayerLiquor.TabStop = True
        Me.OPT_Database_BayerLiquor.Tag = "5"
        Me.OPT_Database_BayerLiquor.Text = "Bayer Liquor"
        Me.OPT_Database_BayerLiquor.UseVisualStyleBackColor = False
        Me.OPT_Database_BayerLiquor.Visible = False
        'OPT_Database_Chempak
        Me.OPT_Database_Chempak.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_Chempak.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_Chempak.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_Chempak.Location = New System.Drawing.Point(253, 3)
        Me.OPT_Database_Chempak.Name = "OPT_Database_Chempak"
        Me.OPT_Database_Chempak.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_Chempak.Size = New System.Drawing.Size(114, 17)
        Me.OPT_Database_Chempak.TabIndex = 2
        Me.OPT_Database_Chempak.TabStop = True
        Me.OPT_Database_Chempak.Tag = "2"
        Me.OPT_Database_Chempak.Text = "Chempa&k Fluid"
        Me.OPT_Database_Chempak.UseVisualStyleBackColor = False
        'BTN_CreateMixture
        Me.BTN_CreateMixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_CreateMixture.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_CreateMixture.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_CreateMixture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_CreateMixture.Location = New System.Drawing.Point(125, -826)
        Me.BTN_CreateMixture.Name = "BTN_CreateMixture"
        Me.BTN_CreateMixture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_CreateMixture.Size = New System.Drawing.Size(165, 21)
        Me.BTN_CreateMixture.TabIndex = 10
        Me.BTN_CreateMixture.Text = "Create New Mixture and Add..."
        Me.BTN_CreateMixture.UseVisualStyleBackColor = False
        'LVW_AvailableFluids
        Me.LVW_AvailableFluids.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVW_AvailableFluids.HideSelection = False
        Me.LVW_AvailableFluids.Location = New System.Drawing.Point(1, 69)
        Me.LVW_AvailableFluids.MultiSelect = False
        Me.LVW_AvailableFluids.Name = "LVW_AvailableFluids"
        Me.LVW_AvailableFluids.Size = New System.Drawing.Size(0, 0)
        Me.LVW_AvailableFluids.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVW_AvailableFluids.TabIndex = 8
        Me.LVW_AvailableFluids.UseCompatibleStateImageBehavior = False
        Me.LVW_AvailableFluids.View = System.Windows.Forms.View.Details
        'FRM_PropertyAccuracy
        Me.FRM_PropertyAccuracy.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PropertyAccuracy.Controls.Add(Me.OPT_PropertyAccuracy_High)
        Me.FRM_PropertyAccuracy.Controls.Add(Me.OPT_PropertyAccuracy_Standard)
        Me.FRM_PropertyAccuracy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PropertyAccuracy.Location = New System.Drawing.Point(1, 345)
        Me.FRM_PropertyAccuracy.Name = "FRM_PropertyAccuracy"
        Me.FRM_PropertyAccuracy.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PropertyAccuracy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PropertyAccuracy.Size = New System.Drawing.Size(141, 60)
        Me.FRM_PropertyAccuracy.TabIndex = 19
        Me.FRM_PropertyAccuracy.TabStop = False
        Me.FRM_PropertyAccuracy.Text = "State Property Accuracy"
        'OPT_PropertyAccuracy_High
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
        'OPT_PropertyAccuracy_Standard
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
        'BTN_ResetAlias
        Me.BTN_ResetAlias.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ResetAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ResetAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ResetAlias.Location = New System.Drawing.Point(265, 312)
        Me.BTN_ResetAlias.Name = "BTN_ResetAlias"
        Me.BTN_ResetAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ResetAlias.Size = New System.Drawing.Size(51, 21)
        Me.BTN_ResetAlias.TabIndex = 17
        Me.BTN_ResetAlias.Text = "Reset"
        Me.BTN_ResetAlias.UseVisualStyleBackColor = False
        'FRM_MixFractionBasis
        Me.FRM_MixFractionBasis.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_MixFractionBasis.Controls.Add(Me.OPT_MixtureFraction_Mass)
        Me.FRM_MixFractionBasis.Controls.Add(Me.OPT_MixtureFraction_Mole)
        Me.FRM_MixFractionBasis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_MixFractionBasis.Location = New System.Drawing.Point(153, 345)
        Me.FRM_MixFractionBasis.Name = "FRM_MixFractionBasis"
        Me.FRM_MixFractionBasis.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_MixFractionBasis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_MixFractionBasis.Size = New System.Drawing.Size(146, 60)
        Me.FRM_MixFractionBasis.TabIndex = 18
        Me.FRM_MixFractionBasis.TabStop = False
        Me.FRM_MixFractionBasis.Text = "Fraction Basis for Mixture"
        'OPT_MixtureFraction_Mass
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
        'OPT_MixtureFraction_Mole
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
        'SSTab_ViscosityModel
        Me.SSTab_ViscosityModel.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_ViscosityModel.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_ViscosityModel.Controls.Add(Me._FRM_TabFolder_2)
        Me.SSTab_ViscosityModel.Name = "SSTab_ViscosityModel"
        Me.SSTab_ViscosityModel.Size = New System.Drawing.Size(297, 62)
        Me.SSTab_ViscosityModel.TabVisible = True
        Me.SSTab_ViscosityModel.Text = "Viscosity Mode&l"
        '_FRM_TabFolder_2
        Me._FRM_TabFolder_2.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_2.Controls.Add(Me.TXT_NewtonianOnlyWarning)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_Nonnewtonian)
        Me._FRM_TabFolder_2.Controls.Add(Me.BTN_EnterScaledData)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_NSLConstantCalculation)
        Me._FRM_TabFolder_2.Controls.Add(Me.CMB_ViscModel)
        Me._FRM_TabFolder_2.Controls.Add(Me.IMG_PowerLaw)
        Me._FRM_TabFolder_2.Controls.Add(Me.IMG_Bingham)
        Me._FRM_TabFolder_2.Controls.Add(Me.Label1)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_PulpStock)
        Me._FRM_TabFolder_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_2.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
        Me._FRM_TabFolder_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_2.Size = New System.Drawing.Size(297, 62)
        Me._FRM_TabFolder_2.TabIndex = 0
        'TXT_NewtonianOnlyWarning
        Me.TXT_NewtonianOnlyWarning.BackColor = System.Drawing.SystemColors.Control
        Me.TXT_NewtonianOnlyWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_NewtonianOnlyWarning.ForeColor = System.Drawing.Color.Red
        Me.TXT_NewtonianOnlyWarning.Location = New System.Drawing.Point(106, 57)
        Me.TXT_NewtonianOnlyWarning.Name = "TXT_NewtonianOnlyWarning"
        Me.TXT_NewtonianOnlyWarning.Size = New System.Drawing.Size(395, 13)
        Me.TXT_NewtonianOnlyWarning.TabIndex = 5
        Me.TXT_NewtonianOnlyWarning.Text = "Note: When heat transfer is enabled only Newtonian fluids can be modeled"
        'FRM_Nonnewtonian
        Me.FRM_Nonnewtonian.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_PlasticViscosity)
        Me.FRM_Nonnewtonian.Controls.Add(Me.CMB_ViscModelUnits_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_ViscModelValue_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.CMB_ViscModelUnits_n)
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_ViscModelValue_n)
        Me.FRM_Nonnewtonian.Controls.Add(Me.TXT_ViscModelValue_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.TXT_ViscModelValue_n)
        Me.FRM_Nonnewtonian.Location = New System.Drawing.Point(14, 45)
        Me.FRM_Nonnewtonian.Name = "FRM_Nonnewtonian"
        Me.FRM_Nonnewtonian.Size = New System.Drawing.Size(491, 85)
        Me.FRM_Nonnewtonian.TabIndex = 6
        'LBL_PlasticViscosity
        Me.LBL_PlasticViscosity.AutoSize = True
        Me.LBL_PlasticViscosity.Location = New System.Drawing.Point(332, 22)
        Me.LBL_PlasticViscosity.Name = "LBL_PlasticViscosity"
        Me.LBL_PlasticViscosity.Size = New System.Drawing.Size(88, 13)
        Me.LBL_PlasticViscosity.TabIndex = 3
        Me.LBL_PlasticViscosity.Text = "(Plastic Viscosity)"
        'CMB_ViscModelUnits_K
        Me.CMB_ViscModelUnits_K.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModelUnits_K.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModelUnits_K.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModelUnits_K.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModelUnits_K.Location = New System.Drawing.Point(231, 18)
        Me.CMB_ViscModelUnits_K.Name = "CMB_ViscModelUnits_K"
        Me.CMB_ViscModelUnits_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModelUnits_K.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ViscModelUnits_K.TabIndex = 2
        'LBL_ViscModelValue_K
        Me.LBL_ViscModelValue_K.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ViscModelValue_K.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ViscModelValue_K.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ViscModelValue_K.Location = New System.Drawing.Point(10, 21)
        Me.LBL_ViscModelValue_K.Name = "LBL_ViscModelValue_K"
        Me.LBL_ViscModelValue_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ViscModelValue_K.Size = New System.Drawing.Size(135, 17)
        Me.LBL_ViscModelValue_K.TabIndex = 0
        Me.LBL_ViscModelValue_K.Text = "&K:"
        Me.LBL_ViscModelValue_K.TextAlign = System.Drawing.ContentAlignment.TopRight
        'CMB_ViscModelUnits_n
        Me.CMB_ViscModelUnits_n.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModelUnits_n.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModelUnits_n.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModelUnits_n.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModelUnits_n.Location = New System.Drawing.Point(231, 42)
        Me.CMB_ViscModelUnits_n.Name = "CMB_ViscModelUnits_n"
        Me.CMB_ViscModelUnits_n.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModelUnits_n.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ViscModelUnits_n.TabIndex = 5
        'LBL_ViscModelValue_n
        Me.LBL_ViscModelValue_n.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ViscModelValue_n.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ViscModelValue_n.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ViscModelValue_n.Location = New System.Drawing.Point(10, 45)
        Me.LBL_ViscModelValue_n.Name = "LBL_ViscModelValue_n"
        Me.LBL_ViscModelValue_n.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ViscModelValue_n.Size = New System.Drawing.Size(135, 17)
        Me.LBL_ViscModelValue_n.TabIndex = 6
        Me.LBL_ViscModelValue_n.Text = "&n:"
        Me.LBL_ViscModelValue_n.TextAlign = System.Drawing.ContentAlignment.TopRight
        'TXT_ViscModelValue_K
        Me.TXT_ViscModelValue_K.AcceptsReturn = True
        Me.TXT_ViscModelValue_K.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ViscModelValue_K.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ViscModelValue_K.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ViscModelValue_K.Location = New System.Drawing.Point(153, 18)
        Me.TXT_ViscModelValue_K.MaxLength = 0
        Me.TXT_ViscModelValue_K.Name = "TXT_ViscModelValue_K"
        Me.TXT_ViscModelValue_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ViscModelValue_K.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ViscModelValue_K.TabIndex = 1
        'TXT_ViscModelValue_n
        Me.TXT_ViscModelValue_n.AcceptsReturn = True
        Me.TXT_ViscModelValue_n.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ViscModelValue_n.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ViscModelValue_n.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ViscModelValue_n.Location = New System.Drawing.Point(153, 42)
        Me.TXT_ViscModelValue_n.MaxLength = 0
        Me.TXT_ViscModelValue_n.Name = "TXT_ViscModelValue_n"
        Me.TXT_ViscModelValue_n.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ViscModelValue_n.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ViscModelValue_n.TabIndex = 4
        'BTN_EnterScaledData
        Me.BTN_EnterScaledData.Location = New System.Drawing.Point(30, 129)
        Me.BTN_EnterScaledData.Name = "BTN_EnterScaledData"
        Me.BTN_EnterScaledData.Size = New System.Drawing.Size(115, 21)
        Me.BTN_EnterScaledData.TabIndex = 0
        Me.BTN_EnterScaledData.Text = "Enter S&caled Data..."
        Me.BTN_EnterScaledData.UseVisualStyleBackColor = True
        'FRM_NSLConstantCalculation
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.BTN_NSLConstantCalculation)
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.OPT_NSLConstantCalculation_Rheological)
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.OPT_NSLConstantCalculation_User)
        Me.FRM_NSLConstantCalculation.Location = New System.Drawing.Point(14, 44)
        Me.FRM_NSLConstantCalculation.Name = "FRM_NSLConstantCalculation"
        Me.FRM_NSLConstantCalculation.Size = New System.Drawing.Size(214, 89)
        Me.FRM_NSLConstantCalculation.TabIndex = 3
        'BTN_NSLConstantCalculation
        Me.BTN_NSLConstantCalculation.Location = New System.Drawing.Point(51, 59)
        Me.BTN_NSLConstantCalculation.Name = "BTN_NSLConstantCalculation"
        Me.BTN_NSLConstantCalculation.Size = New System.Drawing.Size(132, 21)
        Me.BTN_NSLConstantCalculation.TabIndex = 2
        Me.BTN_NSLConstantCalculation.Text = "&Calculate Constants..."
        Me.BTN_NSLConstantCalculation.UseVisualStyleBackColor = True
        'OPT_NSLConstantCalculation_Rheological
        Me.OPT_NSLConstantCalculation_Rheological.AutoSize = True
        Me.OPT_NSLConstantCalculation_Rheological.Location = New System.Drawing.Point(17, 40)
        Me.OPT_NSLConstantCalculation_Rheological.Name = "OPT_NSLConstantCalculation_Rheological"
        Me.OPT_NSLConstantCalculation_Rheological.Size = New System.Drawing.Size(177, 17)
        Me.OPT_NSLConstantCalculation_Rheological.TabIndex = 1
        Me.OPT_NSLConstantCalculation_Rheological.TabStop = True
        Me.OPT_NSLConstantCalculation_Rheological.Text = "Calculate from Rheolo&gical Data"
        Me.OPT_NSLConstantCalculation_Rheological.UseVisualStyleBackColor = True
        'OPT_NSLConstantCalculation_User
        Me.OPT_NSLConstantCalculation_User.AutoSize = True
        Me.OPT_NSLConstantCalculation_User.Location = New System.Drawing.Point(17, 21)
        Me.OPT_NSLConstantCalculation_User.Name = "OPT_NSLConstantCalculation_User"
        Me.OPT_NSLConstantCalculation_User.Size = New System.Drawing.Size(137, 17)
        Me.OPT_NSLConstantCalculation_User.TabIndex = 0
        Me.OPT_NSLConstantCalculation_User.TabStop = True
        Me.OPT_NSLConstantCalculation_User.Text = "&User Entered Constants"
        Me.OPT_NSLConstantCalculation_User.UseVisualStyleBackColor = True
        'CMB_ViscModel
        Me.CMB_ViscModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModel.Location = New System.Drawing.Point(120, 23)
        Me.CMB_ViscModel.Name = "CMB_ViscModel"
        Me.CMB_ViscModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModel.Size = New System.Drawing.Size(193, 21)
        Me.CMB_ViscModel.TabIndex = 1
        'IMG_PowerLaw
        Me.IMG_PowerLaw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_PowerLaw.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_PowerLaw.Image = CType(resources.GetObject("IMG_PowerLaw.Image"), System.Drawing.Image)
        Me.IMG_PowerLaw.Location = New System.Drawing.Point(91, 135)
        Me.IMG_PowerLaw.Name = "IMG_PowerLaw"
        Me.IMG_PowerLaw.Size = New System.Drawing.Size(230, 69)
        Me.IMG_PowerLaw.TabIndex = 161
        Me.IMG_PowerLaw.TabStop = False
        Me.IMG_PowerLaw.Visible = False
        'IMG_Bingham
        Me.IMG_Bingham.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_Bingham.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_Bingham.Image = CType(resources.GetObject("IMG_Bingham.Image"), System.Drawing.Image)
        Me.IMG_Bingham.Location = New System.Drawing.Point(91, 137)
        Me.IMG_Bingham.Name = "IMG_Bingham"
        Me.IMG_Bingham.Size = New System.Drawing.Size(201, 65)
        Me.IMG_Bingham.TabIndex = 162
        Me.IMG_Bingham.TabStop = False
        Me.IMG_Bingham.Visible = False
        'Label1
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(29, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(96, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Viscosity Model:"
        'FRM_PulpStock
        Me.FRM_PulpStock.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PulpStock.Controls.Add(Me.FRM_Correction)
        Me.FRM_PulpStock.Controls.Add(Me.CMB_PulpModel)
        Me.FRM_PulpStock.Controls.Add(Me.TXT_Dryness)
        Me.FRM_PulpStock.Controls.Add(Me.Label2)
        Me.FRM_PulpStock.Controls.Add(Me.LBL_Dryness)
        Me.FRM_PulpStock.Cursor = System.Windows.Forms.Cursors.Default
        Me.FRM_PulpStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PulpStock.Location = New System.Drawing.Point(14, 45)
        Me.FRM_PulpStock.Name = "FRM_PulpStock"
        Me.FRM_PulpStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PulpStock.Size = New System.Drawing.Size(435, 158)
        Me.FRM_PulpStock.TabIndex = 4
        'FRM_Correction
        Me.FRM_Correction.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Correction.Controls.Add(Me.TXT_Correction)
        Me.FRM_Correction.Controls.Add(Me.OPT_CorrectionFactor_User)
        Me.FRM_Correction.Controls.Add(Me.OPT_CorrectionFactor_Automatic)
        Me.FRM_Correction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Correction.Location = New System.Drawing.Point(16, 65)
        Me.FRM_Correction.Name = "FRM_Correction"
        Me.FRM_Correction.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Correction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Correction.Size = New System.Drawing.Size(210, 72)
        Me.FRM_Correction.TabIndex = 4
        Me.FRM_Correction.TabStop = False
        Me.FRM_Correction.Text = "Correction/Safety Factor"
        'TXT_Correction
        Me.TXT_Correction.AcceptsReturn = True
        Me.TXT_Correction.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Correction.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Correction.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Correction.Location = New System.Drawing.Point(123, 38)
        Me.TXT_Correction.MaxLength = 0
        Me.TXT_Correction.Name = "TXT_Correction"
        Me.TXT_Correction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Correction.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Correction.TabIndex = 2
        'OPT_CorrectionFactor_User
        Me.OPT_CorrectionFactor_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_CorrectionFactor_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_CorrectionFactor_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_CorrectionFactor_User.Location = New System.Drawing.Point(12, 39)
        Me.OPT_CorrectionFactor_User.Name = "OPT_CorrectionFactor_User"
        Me.OPT_CorrectionFactor_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_CorrectionFactor_User.Size = New System.Drawing.Size(108, 17)
        Me.OPT_CorrectionFactor_User.TabIndex = 1
        Me.OPT_CorrectionFactor_User.TabStop = True
        Me.OPT_CorrectionFactor_User.Tag = "1"
        Me.OPT_CorrectionFactor_User.Text = "User Spe&cified"
        Me.OPT_CorrectionFactor_User.UseVisualStyleBackColor = False
        'OPT_CorrectionFactor_Automatic
        Me.OPT_CorrectionFactor_Automatic.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_CorrectionFactor_Automatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_CorrectionFactor_Automatic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_CorrectionFactor_Automatic.Location = New System.Drawing.Point(12, 20)
        Me.OPT_CorrectionFactor_Automatic.Name = "OPT_CorrectionFactor_Automatic"
        Me.OPT_CorrectionFactor_Automatic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_CorrectionFactor_Automatic.Size = New System.Drawing.Size(194, 17)
        Me.OPT_CorrectionFactor_Automatic.TabIndex = 0
        Me.OPT_CorrectionFactor_Automatic.TabStop = True
        Me.OPT_CorrectionFactor_Automatic.Tag = "0"
        Me.OPT_CorrectionFactor_Automatic.Text = "Automatic &Based On Temperature"
        Me.OPT_CorrectionFactor_Automatic.UseVisualStyleBackColor = False
        'CMB_PulpModel
        Me.CMB_PulpModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PulpModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PulpModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulpModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PulpModel.Location = New System.Drawing.Point(52, 13)
        Me.CMB_PulpModel.Name = "CMB_PulpModel"
        Me.CMB_PulpModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PulpModel.Size = New System.Drawing.Size(374, 21)
        Me.CMB_PulpModel.TabIndex = 0
        'TXT_Dryness
        Me.TXT_Dryness.AcceptsReturn = True
        Me.TXT_Dryness.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dryness.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Dryness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Dryness.Location = New System.Drawing.Point(188, 37)
        Me.TXT_Dryness.MaxLength = 0
        Me.TXT_Dryness.Name = "TXT_Dryness"
        Me.TXT_Dryness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Dryness.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Dryness.TabIndex = 2
        'Label2
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(17, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type:"
        'LBL_Dryness
        Me.LBL_Dryness.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Dryness.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Dryness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Dryness.Location = New System.Drawing.Point(17, 40)
        Me.LBL_Dryness.Name = "LBL_Dryness"
        Me.LBL_Dryness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Dryness.Size = New System.Drawing.Size(166, 18)
        Me.LBL_Dryness.TabIndex = 3
        Me.LBL_Dryness.Text = "P&ulp Consistency (% oven-dried):"
        'SSTab_SystemData
        Me.SSTab_SystemData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_SystemData.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_SystemData.Controls.Add(Me._FRM_TabFolder_3)
        Me.SSTab_SystemData.Name = "SSTab_SystemData"
        Me.SSTab_SystemData.Size = New System.Drawing.Size(297, 62)
        Me.SSTab_SystemData.TabVisible = True
        Me.SSTab_SystemData.Text = "S&ystem Data"
        '_FRM_TabFolder_3
        Me._FRM_TabFolder_3.BackColor = System.Drawing.SystemColors.Control
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_Environment)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_Transition)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_NSLFittings)
        Me._FRM_TabFolder_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._FRM_TabFolder_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FRM_TabFolder_3.Location = New System.Drawing.Point(0, 0)
        Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
        Me._FRM_TabFolder_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._FRM_TabFolder_3.Size = New System.Drawing.Size(297, 62)
        Me._FRM_TabFolder_3.TabIndex = 0
        'FRM_Environment
        Me.FRM_Environment.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Environment.Controls.Add(Me.BTN_PAmbientTable)
        Me.FRM_Environment.Controls.Add(Me.TXT_SubZeroDensity)
        Me.FRM_Environment.Controls.Add(Me.CMB_SubZeroDensityUnits)
        Me.FRM_Environment.Controls.Add(Me.LBL_SubZeroDensity)
        Me.FRM_Environment.Controls.Add(Me.OPT_PAmbientTable)
        Me.FRM_Environment.Controls.Add(Me.OPT_SubZeroDensity)
        Me.FRM_Environment.Controls.Add(Me.OPT_ConstantAmbientPressure)
        Me.FRM_Environment.Controls.Add(Me.BTN_VariableG)
        Me.FRM_Environment.Controls.Add(Me.TXT_AmbientPressure)
        Me.FRM_Environment.Controls.Add(Me.CMB_AmbientPressureUnits)
        Me.FRM_Environment.Controls.Add(Me.TXT_Gravity)
        Me.FRM_Environment.Controls.Add(Me.LBL_AmbientPressure)
        Me.FRM_Environment.Controls.Add(Me.LBL_Gravity)
        Me.FRM_Environment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Environment.Location = New System.Drawing.Point(15, 12)
        Me.FRM_Environment.Name = "FRM_Environment"
        Me.FRM_Environment.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Environment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Environment.Size = New System.Drawing.Size(351, 194)
        Me.FRM_Environment.TabIndex = 0
        Me.FRM_Environment.TabStop = False
        Me.FRM_Environment.Text = "Environmental Properties"
        'BTN_PAmbientTable
        Me.BTN_PAmbientTable.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_PAmbientTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_PAmbientTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_PAmbientTable.Location = New System.Drawing.Point(244, 71)
        Me.BTN_PAmbientTable.Name = "BTN_PAmbientTable"
        Me.BTN_PAmbientTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_PAmbientTable.Size = New System.Drawing.Size(95, 21)
    End Sub


End Class

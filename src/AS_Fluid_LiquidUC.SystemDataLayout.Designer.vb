Partial Class AS_Fluid_LiquidUC

    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_Fluid_LiquidUC))
        Me.OPT_NSLConstantCalculation_User.Text = "&User Entered Constants"
        Me.OPT_NSLConstantCalculation_User.UseVisualStyleBackColor = True
        Me.CMB_ViscModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModel.Location = New System.Drawing.Point(120, 23)
        Me.CMB_ViscModel.Name = "CMB_ViscModel"
        Me.CMB_ViscModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModel.Size = New System.Drawing.Size(193, 21)
        Me.CMB_ViscModel.TabIndex = 1
        Me.IMG_PowerLaw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_PowerLaw.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_PowerLaw.Image = CType(resources.GetObject("IMG_PowerLaw.Image"), System.Drawing.Image)
        Me.IMG_PowerLaw.Location = New System.Drawing.Point(91, 135)
        Me.IMG_PowerLaw.Name = "IMG_PowerLaw"
        Me.IMG_PowerLaw.Size = New System.Drawing.Size(230, 69)
        Me.IMG_PowerLaw.TabIndex = 161
        Me.IMG_PowerLaw.TabStop = False
        Me.IMG_PowerLaw.Visible = False
        Me.IMG_Bingham.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_Bingham.Cursor = System.Windows.Forms.Cursors.Default
        Me.IMG_Bingham.Image = CType(resources.GetObject("IMG_Bingham.Image"), System.Drawing.Image)
        Me.IMG_Bingham.Location = New System.Drawing.Point(91, 137)
        Me.IMG_Bingham.Name = "IMG_Bingham"
        Me.IMG_Bingham.Size = New System.Drawing.Size(201, 65)
        Me.IMG_Bingham.TabIndex = 162
        Me.IMG_Bingham.TabStop = False
        Me.IMG_Bingham.Visible = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(29, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(96, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "&Viscosity Model:"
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
        Me.CMB_PulpModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PulpModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PulpModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulpModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PulpModel.Location = New System.Drawing.Point(52, 13)
        Me.CMB_PulpModel.Name = "CMB_PulpModel"
        Me.CMB_PulpModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PulpModel.Size = New System.Drawing.Size(374, 21)
        Me.CMB_PulpModel.TabIndex = 0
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
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(17, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type:"
        Me.LBL_Dryness.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Dryness.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Dryness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Dryness.Location = New System.Drawing.Point(17, 40)
        Me.LBL_Dryness.Name = "LBL_Dryness"
        Me.LBL_Dryness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Dryness.Size = New System.Drawing.Size(166, 18)
        Me.LBL_Dryness.TabIndex = 3
        Me.LBL_Dryness.Text = "P&ulp Consistency (% oven-dried):"
        Me.SSTab_SystemData.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_SystemData.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_SystemData.Controls.Add(Me._FRM_TabFolder_3)
        Me.SSTab_SystemData.Name = "SSTab_SystemData"
        Me.SSTab_SystemData.Size = New System.Drawing.Size(775, 442)
        Me.SSTab_SystemData.TabVisible = True
        Me.SSTab_SystemData.Text = "S&ystem Data"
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
        Me._FRM_TabFolder_3.Size = New System.Drawing.Size(775, 442)
        Me._FRM_TabFolder_3.TabIndex = 0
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
        Me.BTN_PAmbientTable.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_PAmbientTable.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_PAmbientTable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_PAmbientTable.Location = New System.Drawing.Point(244, 71)
        Me.BTN_PAmbientTable.Name = "BTN_PAmbientTable"
        Me.BTN_PAmbientTable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_PAmbientTable.Size = New System.Drawing.Size(95, 21)
        Me.BTN_PAmbientTable.TabIndex = 3
        Me.BTN_PAmbientTable.Text = "Enter Data..."
        Me.BTN_PAmbientTable.UseVisualStyleBackColor = False
        Me.TXT_SubZeroDensity.AcceptsReturn = True
        Me.TXT_SubZeroDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SubZeroDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SubZeroDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SubZeroDensity.Location = New System.Drawing.Point(114, 127)
        Me.TXT_SubZeroDensity.MaxLength = 0
        Me.TXT_SubZeroDensity.Name = "TXT_SubZeroDensity"
        Me.TXT_SubZeroDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SubZeroDensity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_SubZeroDensity.TabIndex = 8
        Me.CMB_SubZeroDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SubZeroDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SubZeroDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SubZeroDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SubZeroDensityUnits.Location = New System.Drawing.Point(187, 127)
        Me.CMB_SubZeroDensityUnits.Name = "CMB_SubZeroDensityUnits"
        Me.CMB_SubZeroDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SubZeroDensityUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_SubZeroDensityUnits.TabIndex = 9
        Me.LBL_SubZeroDensity.AutoSize = True
        Me.LBL_SubZeroDensity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SubZeroDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SubZeroDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SubZeroDensity.Location = New System.Drawing.Point(12, 128)
        Me.LBL_SubZeroDensity.Name = "LBL_SubZeroDensity"
        Me.LBL_SubZeroDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SubZeroDensity.Size = New System.Drawing.Size(92, 13)
        Me.LBL_SubZeroDensity.TabIndex = 7
        Me.LBL_SubZeroDensity.Text = "&Sub-Zero Density:"
        Me.OPT_PAmbientTable.AutoSize = True
        Me.OPT_PAmbientTable.Location = New System.Drawing.Point(15, 71)
        Me.OPT_PAmbientTable.Name = "OPT_PAmbientTable"
        Me.OPT_PAmbientTable.Size = New System.Drawing.Size(201, 17)
        Me.OPT_PAmbientTable.TabIndex = 2
        Me.OPT_PAmbientTable.TabStop = True
        Me.OPT_PAmbientTable.Text = "Ambient Pressure vs. Elevation &Table"
        Me.OPT_PAmbientTable.UseVisualStyleBackColor = True
        Me.OPT_SubZeroDensity.AutoSize = True
        Me.OPT_SubZeroDensity.Location = New System.Drawing.Point(15, 48)
        Me.OPT_SubZeroDensity.Name = "OPT_SubZeroDensity"
        Me.OPT_SubZeroDensity.Size = New System.Drawing.Size(233, 17)
        Me.OPT_SubZeroDensity.TabIndex = 1
        Me.OPT_SubZeroDensity.TabStop = True
        Me.OPT_SubZeroDensity.Text = "Use Specified Density Below &Zero Elevation"
        Me.OPT_SubZeroDensity.UseVisualStyleBackColor = True
        Me.OPT_ConstantAmbientPressure.AutoSize = True
        Me.OPT_ConstantAmbientPressure.Location = New System.Drawing.Point(15, 25)
        Me.OPT_ConstantAmbientPressure.Name = "OPT_ConstantAmbientPressure"
        Me.OPT_ConstantAmbientPressure.Size = New System.Drawing.Size(152, 17)
        Me.OPT_ConstantAmbientPressure.TabIndex = 0
        Me.OPT_ConstantAmbientPressure.TabStop = True
        Me.OPT_ConstantAmbientPressure.Text = "&Constant Ambient Pressure"
        Me.OPT_ConstantAmbientPressure.UseVisualStyleBackColor = True
        Me.BTN_VariableG.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_VariableG.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_VariableG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_VariableG.Location = New System.Drawing.Point(244, 163)
        Me.BTN_VariableG.Name = "BTN_VariableG"
        Me.BTN_VariableG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_VariableG.Size = New System.Drawing.Size(94, 21)
        Me.BTN_VariableG.TabIndex = 12
        Me.BTN_VariableG.Text = "Variable G..."
        Me.BTN_VariableG.UseVisualStyleBackColor = False
        Me.BTN_VariableG.Visible = False
        Me.TXT_AmbientPressure.AcceptsReturn = True
        Me.TXT_AmbientPressure.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AmbientPressure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_AmbientPressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_AmbientPressure.Location = New System.Drawing.Point(114, 100)
        Me.TXT_AmbientPressure.MaxLength = 0
        Me.TXT_AmbientPressure.Name = "TXT_AmbientPressure"
        Me.TXT_AmbientPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_AmbientPressure.Size = New System.Drawing.Size(67, 20)
        Me.TXT_AmbientPressure.TabIndex = 5
        Me.CMB_AmbientPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AmbientPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AmbientPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AmbientPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AmbientPressureUnits.Location = New System.Drawing.Point(187, 100)
        Me.CMB_AmbientPressureUnits.Name = "CMB_AmbientPressureUnits"
        Me.CMB_AmbientPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AmbientPressureUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_AmbientPressureUnits.TabIndex = 6
        Me.TXT_Gravity.AcceptsReturn = True
        Me.TXT_Gravity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Gravity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Gravity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Gravity.Location = New System.Drawing.Point(171, 163)
        Me.TXT_Gravity.MaxLength = 0
        Me.TXT_Gravity.Name = "TXT_Gravity"
        Me.TXT_Gravity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Gravity.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Gravity.TabIndex = 11
        Me.LBL_AmbientPressure.AutoSize = True
        Me.LBL_AmbientPressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_AmbientPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AmbientPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AmbientPressure.Location = New System.Drawing.Point(12, 102)
        Me.LBL_AmbientPressure.Name = "LBL_AmbientPressure"
        Me.LBL_AmbientPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AmbientPressure.Size = New System.Drawing.Size(92, 13)
        Me.LBL_AmbientPressure.TabIndex = 4
        Me.LBL_AmbientPressure.Text = "&Ambient Pressure:"
        Me.LBL_Gravity.AutoSize = True
        Me.LBL_Gravity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Gravity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Gravity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Gravity.Location = New System.Drawing.Point(12, 166)
        Me.LBL_Gravity.Name = "LBL_Gravity"
        Me.LBL_Gravity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Gravity.Size = New System.Drawing.Size(153, 13)
        Me.LBL_Gravity.TabIndex = 10
        Me.LBL_Gravity.Text = "&Gravitational Acceleration (g's):"
        Me.FRM_Transition.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Transition.Controls.Add(Me.TXT_Turbulent)
        Me.FRM_Transition.Controls.Add(Me.TXT_Laminar)
        Me.FRM_Transition.Controls.Add(Me.Label5)
        Me.FRM_Transition.Controls.Add(Me.Label4)
        Me.FRM_Transition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Transition.Location = New System.Drawing.Point(15, 212)
        Me.FRM_Transition.Name = "FRM_Transition"
        Me.FRM_Transition.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Transition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Transition.Size = New System.Drawing.Size(351, 77)
        Me.FRM_Transition.TabIndex = 1
        Me.FRM_Transition.TabStop = False
        Me.FRM_Transition.Text = "Transition Reynolds Numbers"
        Me.TXT_Turbulent.AcceptsReturn = True
        Me.TXT_Turbulent.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Turbulent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Turbulent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Turbulent.Location = New System.Drawing.Point(268, 45)
        Me.TXT_Turbulent.MaxLength = 0
        Me.TXT_Turbulent.Name = "TXT_Turbulent"
        Me.TXT_Turbulent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Turbulent.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Turbulent.TabIndex = 3
        Me.TXT_Laminar.AcceptsReturn = True
        Me.TXT_Laminar.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Laminar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Laminar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Laminar.Location = New System.Drawing.Point(268, 19)
        Me.TXT_Laminar.MaxLength = 0
        Me.TXT_Laminar.Name = "TXT_Laminar"
        Me.TXT_Laminar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Laminar.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Laminar.TabIndex = 1
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(254, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "T&urbulent Flow for Reynolds Number Greater Than:"
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(243, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Laminar Flow for &Reynolds Number Less Than:"
        Me.FRM_NSLFittings.Controls.Add(Me.CHK_ATKFImproved)
        Me.FRM_NSLFittings.Controls.Add(Me.BTN_SetAsDefault)
        Me.FRM_NSLFittings.Controls.Add(Me.BTN_UserDefault)
        Me.FRM_NSLFittings.Controls.Add(Me.BTN_NonNewtonianAppDefault)
        Me.FRM_NSLFittings.Controls.Add(Me.CHK_ATKFInTurbulent)
        Me.FRM_NSLFittings.Controls.Add(Me.FRM_NonNewtonianJctsApply)
        Me.FRM_NSLFittings.Controls.Add(Me.FRM_KNonNewtonian)
        Me.FRM_NSLFittings.Controls.Add(Me.BTN_ATKFInfo)
        Me.FRM_NSLFittings.Controls.Add(Me.TXT_ATKFWarning)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_None)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_FrictionRatio)
        Me.FRM_NSLFittings.Controls.Add(Me.OPT_Fittings_EqLen)
        Me.FRM_NSLFittings.Location = New System.Drawing.Point(375, 12)
        Me.FRM_NSLFittings.Name = "FRM_NSLFittings"
        Me.FRM_NSLFittings.Size = New System.Drawing.Size(376, 429)
        Me.FRM_NSLFittings.TabIndex = 2
        Me.FRM_NSLFittings.TabStop = False
        Me.FRM_NSLFittings.Text = "Laminar and Non-Newtonian Corrections"
        Me.CHK_ATKFImproved.AutoSize = True
        Me.CHK_ATKFImproved.Location = New System.Drawing.Point(216, 45)
        Me.CHK_ATKFImproved.Name = "CHK_ATKFImproved"
        Me.CHK_ATKFImproved.Size = New System.Drawing.Size(131, 17)
        Me.CHK_ATKFImproved.TabIndex = 11
        Me.CHK_ATKFImproved.Text = "Use Improved Method"
        Me.CHK_ATKFImproved.UseVisualStyleBackColor = True
        Me.BTN_SetAsDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_SetAsDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetAsDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetAsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetAsDefault.Location = New System.Drawing.Point(247, 369)
        Me.BTN_SetAsDefault.Name = "BTN_SetAsDefault"
        Me.BTN_SetAsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetAsDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_SetAsDefault.TabIndex = 9
        Me.BTN_SetAsDefault.Text = "&Set as Default"
        Me.BTN_SetAsDefault.UseVisualStyleBackColor = False
        Me.BTN_UserDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_UserDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_UserDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_UserDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_UserDefault.Location = New System.Drawing.Point(131, 369)
        Me.BTN_UserDefault.Name = "BTN_UserDefault"
        Me.BTN_UserDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_UserDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_UserDefault.TabIndex = 8
        Me.BTN_UserDefault.Text = "&User Default"
        Me.BTN_UserDefault.UseVisualStyleBackColor = False
        Me.BTN_NonNewtonianAppDefault.Location = New System.Drawing.Point(15, 369)
        Me.BTN_NonNewtonianAppDefault.Name = "BTN_NonNewtonianAppDefault"
        Me.BTN_NonNewtonianAppDefault.Size = New System.Drawing.Size(110, 21)
        Me.BTN_NonNewtonianAppDefault.TabIndex = 7
        Me.BTN_NonNewtonianAppDefault.Text = "Fathom Default"
        Me.BTN_NonNewtonianAppDefault.UseVisualStyleBackColor = False
        Me.CHK_ATKFInTurbulent.AutoSize = True
        Me.CHK_ATKFInTurbulent.Location = New System.Drawing.Point(36, 45)
        Me.CHK_ATKFInTurbulent.Name = "CHK_ATKFInTurbulent"
        Me.CHK_ATKFInTurbulent.Size = New System.Drawing.Size(171, 17)
        Me.CHK_ATKFInTurbulent.TabIndex = 2
        Me.CHK_ATKFInTurbulent.Text = "Also Apply in Turbulent Regi&on"
        Me.CHK_ATKFInTurbulent.UseVisualStyleBackColor = True
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.BTN_NonNewtonianJctsNone)
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.BTN_NonNewtonianJctsAll)
        Me.FRM_NonNewtonianJctsApply.Controls.Add(Me.LST_NonNewtonianJctApply)
        Me.FRM_NonNewtonianJctsApply.Location = New System.Drawing.Point(15, 201)
        Me.FRM_NonNewtonianJctsApply.Name = "FRM_NonNewtonianJctsApply"
        Me.FRM_NonNewtonianJctsApply.Size = New System.Drawing.Size(343, 164)
        Me.FRM_NonNewtonianJctsApply.TabIndex = 6
        Me.FRM_NonNewtonianJctsApply.TabStop = False
        Me.FRM_NonNewtonianJctsApply.Text = "Apply Corrections To These &Junction Types:"
        Me.BTN_NonNewtonianJctsNone.Location = New System.Drawing.Point(54, 133)
        Me.BTN_NonNewtonianJctsNone.Name = "BTN_NonNewtonianJctsNone"
        Me.BTN_NonNewtonianJctsNone.Size = New System.Drawing.Size(42, 21)
        Me.BTN_NonNewtonianJctsNone.TabIndex = 2
        Me.BTN_NonNewtonianJctsNone.Text = "N&one"
        Me.BTN_NonNewtonianJctsNone.UseVisualStyleBackColor = False
        Me.BTN_NonNewtonianJctsAll.Location = New System.Drawing.Point(12, 133)
        Me.BTN_NonNewtonianJctsAll.Name = "BTN_NonNewtonianJctsAll"
        Me.BTN_NonNewtonianJctsAll.Size = New System.Drawing.Size(42, 21)
        Me.BTN_NonNewtonianJctsAll.TabIndex = 1
        Me.BTN_NonNewtonianJctsAll.Text = "A&ll"
        Me.BTN_NonNewtonianJctsAll.UseVisualStyleBackColor = False
        Me.LST_NonNewtonianJctApply.CheckOnClick = True
        Me.LST_NonNewtonianJctApply.FormattingEnabled = True
        Me.LST_NonNewtonianJctApply.Location = New System.Drawing.Point(12, 20)
        Me.LST_NonNewtonianJctApply.Name = "LST_NonNewtonianJctApply"
        Me.LST_NonNewtonianJctApply.SelectedIndexLast = 0
        Me.LST_NonNewtonianJctApply.Size = New System.Drawing.Size(315, 94)
        Me.LST_NonNewtonianJctApply.Sorted = True
        Me.LST_NonNewtonianJctApply.TabIndex = 0
        Me.FRM_KNonNewtonian.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_JctK)
        Me.FRM_KNonNewtonian.Controls.Add(Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses)
        Me.FRM_KNonNewtonian.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_KNonNewtonian.Location = New System.Drawing.Point(15, 114)
        Me.FRM_KNonNewtonian.Name = "FRM_KNonNewtonian"
        Me.FRM_KNonNewtonian.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_KNonNewtonian.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_KNonNewtonian.Size = New System.Drawing.Size(343, 79)
        Me.FRM_KNonNewtonian.TabIndex = 5
        Me.FRM_KNonNewtonian.TabStop = False
        Me.FRM_KNonNewtonian.Text = "Appl&y Corrections To:"
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Location = New System.Drawing.Point(163, 46)
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Name = "CHK_NonNewtonianCorrectionToLosses_JctPolynomial"
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.TabIndex = 3
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Text = "Junction Polynomials"
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.UseVisualStyleBackColor = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Location = New System.Drawing.Point(163, 23)
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Name = "CHK_NonNewtonianCorrectionToLosses_JctSpecial"
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.TabIndex = 1
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Text = "Junction Special Losses"
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.UseVisualStyleBackColor = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Location = New System.Drawing.Point(12, 46)
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Name = "CHK_NonNewtonianCorrectionToLosses_JctK"
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.TabIndex = 2
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Text = "Junction K Factors"
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.UseVisualStyleBackColor = False
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Location = New System.Drawing.Point(12, 23)
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Name = "CHK_NonNewtonianCorrectionToLosses_PipeLosses"
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Size = New System.Drawing.Size(164, 17)
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.TabIndex = 0
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Text = "Pipe Fittings and Losses"
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.UseVisualStyleBackColor = False
        Me.BTN_ATKFInfo.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ATKFInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ATKFInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ATKFInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ATKFInfo.Location = New System.Drawing.Point(271, 21)
        Me.BTN_ATKFInfo.Name = "BTN_ATKFInfo"
        Me.BTN_ATKFInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ATKFInfo.Size = New System.Drawing.Size(20, 21)
        Me.BTN_ATKFInfo.TabIndex = 1
        Me.BTN_ATKFInfo.Text = "?"
        Me.BTN_ATKFInfo.UseVisualStyleBackColor = False
        Me.TXT_ATKFWarning.BackColor = System.Drawing.SystemColors.Control
        Me.TXT_ATKFWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_ATKFWarning.ForeColor = System.Drawing.Color.Red
        Me.TXT_ATKFWarning.Location = New System.Drawing.Point(15, 396)
        Me.TXT_ATKFWarning.Name = "TXT_ATKFWarning"
        Me.TXT_ATKFWarning.Size = New System.Drawing.Size(350, 30)
        Me.TXT_ATKFWarning.TabIndex = 10
        Me.TXT_ATKFWarning.Text = "The Adjusted Turbulent K Factor Method is the recommended selection.  " & Global.Microsoft.VisualBasic.ChrW(10) & "Using oth" &
    "er methods could lead to inaccuracies if the flow is laminar."
        Me.OPT_Fittings_None.AutoSize = True
        Me.OPT_Fittings_None.Location = New System.Drawing.Point(15, 66)
        Me.OPT_Fittings_None.Name = "OPT_Fittings_None"
        Me.OPT_Fittings_None.Size = New System.Drawing.Size(51, 17)
        Me.OPT_Fittings_None.TabIndex = 3
        Me.OPT_Fittings_None.TabStop = True
        Me.OPT_Fittings_None.Tag = "2"
        Me.OPT_Fittings_None.Text = "&None"
        Me.OPT_Fittings_None.UseVisualStyleBackColor = True
        Me.OPT_Fittings_FrictionRatio.AutoSize = True
        Me.OPT_Fittings_FrictionRatio.Location = New System.Drawing.Point(15, 86)
        Me.OPT_Fittings_FrictionRatio.Name = "OPT_Fittings_FrictionRatio"
        Me.OPT_Fittings_FrictionRatio.Size = New System.Drawing.Size(320, 17)
        Me.OPT_Fittings_FrictionRatio.TabIndex = 4
        Me.OPT_Fittings_FrictionRatio.TabStop = True
        Me.OPT_Fittings_FrictionRatio.Tag = "0"
        Me.OPT_Fittings_FrictionRatio.Text = "Use Non-Newtonian to Newtonian Pipe Friction Ratio &Multiplier"
        Me.OPT_Fittings_FrictionRatio.UseVisualStyleBackColor = True
        Me.OPT_Fittings_EqLen.AutoSize = True
        Me.OPT_Fittings_EqLen.Location = New System.Drawing.Point(15, 24)
        Me.OPT_Fittings_EqLen.Name = "OPT_Fittings_EqLen"
        Me.OPT_Fittings_EqLen.Size = New System.Drawing.Size(254, 17)
        Me.OPT_Fittings_EqLen.TabIndex = 0
        Me.OPT_Fittings_EqLen.TabStop = True
        Me.OPT_Fittings_EqLen.Tag = "1"
        Me.OPT_Fittings_EqLen.Text = "Use Adjusted Turbulent &K Factor Method (ATKF)"
        Me.OPT_Fittings_EqLen.UseVisualStyleBackColor = True
        Me.OPT_PropertyVariation_HT.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PropertyVariation_HT.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PropertyVariation_HT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PropertyVariation_HT.Location = New System.Drawing.Point(13, 282)
        Me.OPT_PropertyVariation_HT.Name = "OPT_PropertyVariation_HT"
        Me.OPT_PropertyVariation_HT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PropertyVariation_HT.Size = New System.Drawing.Size(275, 17)
        Me.OPT_PropertyVariation_HT.TabIndex = 33
        Me.OPT_PropertyVariation_HT.TabStop = True
        Me.OPT_PropertyVariation_HT.Tag = "2"
        Me.OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance (Single Fluid)"
        Me.OPT_PropertyVariation_HT.UseVisualStyleBackColor = False
        Me.CHK_ConstantDensity.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ConstantDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ConstantDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ConstantDensity.Location = New System.Drawing.Point(34, 322)
        Me.CHK_ConstantDensity.Name = "CHK_ConstantDensity"
        Me.CHK_ConstantDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ConstantDensity.Size = New System.Drawing.Size(179, 17)
        Me.CHK_ConstantDensity.TabIndex = 38
        Me.CHK_ConstantDensity.Text = "Always Use Constant Density"
        Me.CHK_ConstantDensity.UseVisualStyleBackColor = False
        Me.OPT_PropertyVariation_Variable.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PropertyVariation_Variable.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PropertyVariation_Variable.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PropertyVariation_Variable.Location = New System.Drawing.Point(13, 262)
        Me.OPT_PropertyVariation_Variable.Name = "OPT_PropertyVariation_Variable"
        Me.OPT_PropertyVariation_Variable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PropertyVariation_Variable.Size = New System.Drawing.Size(229, 17)
        Me.OPT_PropertyVariation_Variable.TabIndex = 32
        Me.OPT_PropertyVariation_Variable.TabStop = True
        Me.OPT_PropertyVariation_Variable.Tag = "1"
        Me.OPT_PropertyVariation_Variable.Text = "Var&iable Fluid Properties"
        Me.OPT_PropertyVariation_Variable.UseVisualStyleBackColor = False
        Me.OPT_PropertyVariation_Constant.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PropertyVariation_Constant.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PropertyVariation_Constant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PropertyVariation_Constant.Location = New System.Drawing.Point(13, 243)
        Me.OPT_PropertyVariation_Constant.Name = "OPT_PropertyVariation_Constant"
        Me.OPT_PropertyVariation_Constant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PropertyVariation_Constant.Size = New System.Drawing.Size(229, 17)
        Me.OPT_PropertyVariation_Constant.TabIndex = 29
        Me.OPT_PropertyVariation_Constant.TabStop = True
        Me.OPT_PropertyVariation_Constant.Tag = "0"
        Me.OPT_PropertyVariation_Constant.Text = "Constant &Fluid Properties"
        Me.OPT_PropertyVariation_Constant.UseVisualStyleBackColor = False
        Me.OPT_PropertyVariation_HTMultFluid.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PropertyVariation_HTMultFluid.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_PropertyVariation_HTMultFluid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_PropertyVariation_HTMultFluid.Location = New System.Drawing.Point(13, 301)
        Me.OPT_PropertyVariation_HTMultFluid.Name = "OPT_PropertyVariation_HTMultFluid"
        Me.OPT_PropertyVariation_HTMultFluid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PropertyVariation_HTMultFluid.Size = New System.Drawing.Size(275, 17)
        Me.OPT_PropertyVariation_HTMultFluid.TabIndex = 35
        Me.OPT_PropertyVariation_HTMultFluid.TabStop = True
        Me.OPT_PropertyVariation_HTMultFluid.Tag = "3"
        Me.OPT_PropertyVariation_HTMultFluid.Text = "Heat Transfer With Energy Balance (Multiple Fluids)"
        Me.OPT_PropertyVariation_HTMultFluid.UseVisualStyleBackColor = False
        Me.OPT_Database_RefProp.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_RefProp.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_RefProp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_RefProp.Location = New System.Drawing.Point(111, 22)
        Me.OPT_Database_RefProp.Name = "OPT_Database_RefProp"
        Me.OPT_Database_RefProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_RefProp.Size = New System.Drawing.Size(121, 17)
        Me.OPT_Database_RefProp.TabIndex = 4
        Me.OPT_Database_RefProp.TabStop = True
        Me.OPT_Database_RefProp.Tag = "6"
        Me.OPT_Database_RefProp.Text = "NIST REFPROP"
        Me.OPT_Database_RefProp.UseVisualStyleBackColor = False
        Me.OPT_Database_ASMESteam.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_Database_ASMESteam.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_Database_ASMESteam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_Database_ASMESteam.Location = New System.Drawing.Point(238, 22)
        Me.OPT_Database_ASMESteam.Name = "OPT_Database_ASMESteam"
        Me.OPT_Database_ASMESteam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_Database_ASMESteam.Size = New System.Drawing.Size(125, 17)
        Me.OPT_Database_ASMESteam.TabIndex = 1
        Me.OPT_Database_ASMESteam.TabStop = True
        Me.OPT_Database_ASMESteam.Tag = "4"
        Me.OPT_Database_ASMESteam.Text = "ASME Steam/&Water"
        Me.OPT_Database_ASMESteam.UseVisualStyleBackColor = False
        Me.BTN_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Search.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Search.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Search.Location = New System.Drawing.Point(739, 226)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Search.Size = New System.Drawing.Size(79, 21)
        Me.BTN_Search.TabIndex = 11
        Me.BTN_Search.Text = "Search..."
        Me.BTN_Search.UseVisualStyleBackColor = False
        Me.BTN_Search.Visible = False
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
        Me.FRM_Constant.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Constant.Controls.Add(Me.OPT_PropertyVariation_HT)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryThermCondAdv)
        Me.FRM_Constant.Controls.Add(Me.CHK_ConstantDensity)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurrySpecificHeatAdv)
        Me.FRM_Constant.Controls.Add(Me.OPT_PropertyVariation_Variable)
        Me.FRM_Constant.Controls.Add(Me.OPT_PropertyVariation_Constant)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryBulkModulusAdv)
        Me.FRM_Constant.Controls.Add(Me.OPT_PropertyVariation_HTMultFluid)
        Me.FRM_Constant.Controls.Add(Me.CHK_ViscosityOverrideAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryVaporPressureAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryDensityAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_SlurryViscosityAdv)
        Me.FRM_Constant.Controls.Add(Me.TXT_ThermalConductivity)
        Me.FRM_Constant.Controls.Add(Me.CMB_ThermalConductivityUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_SpecificHeat)
        Me.FRM_Constant.Controls.Add(Me.CMB_SpecificHeatUnits)
        Me.FRM_Constant.Controls.Add(Me.BTN_Calculate)
        Me.FRM_Constant.Controls.Add(Me.CMB_TemperatureUnits)
        Me.FRM_Constant.Controls.Add(Me.CMB_DensityUnits)
        Me.FRM_Constant.Controls.Add(Me.CMB_ViscosityUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_Viscosity)
        Me.FRM_Constant.Controls.Add(Me.TXT_Density)
        Me.FRM_Constant.Controls.Add(Me.TXT_VaporPressure)
        Me.FRM_Constant.Controls.Add(Me.CMB_VaporPressureUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_Temperature)
        Me.FRM_Constant.Controls.Add(Me.TXT_Pressure)
        Me.FRM_Constant.Controls.Add(Me.CMB_PressureUnits)
        Me.FRM_Constant.Controls.Add(Me.TXT_BulkModulus)
        Me.FRM_Constant.Controls.Add(Me.CMB_BulkModulusUnits)
        Me.FRM_Constant.Controls.Add(Me.LBL_SlurryHeaderAdv)
        Me.FRM_Constant.Controls.Add(Me.LBL_PureFluidHeaderAdv)
        Me.FRM_Constant.Controls.Add(Me.LBL_ThermalConductivity)
        Me.FRM_Constant.Controls.Add(Me.LBL_SpecificHeat)
        Me.FRM_Constant.Controls.Add(Me.LBL_TempRange)
        Me.FRM_Constant.Controls.Add(Me.LBL_Temperature)
        Me.FRM_Constant.Controls.Add(Me.LBL_Viscosity)
        Me.FRM_Constant.Controls.Add(Me.LBL_Density)
        Me.FRM_Constant.Controls.Add(Me.LBL_VaporPressure)
        Me.FRM_Constant.Controls.Add(Me.LBL_Optional)
        Me.FRM_Constant.Controls.Add(Me.LBL_Pressure)
        Me.FRM_Constant.Controls.Add(Me.LBL_BulkModulus)
        Me.FRM_Constant.Controls.Add(Me.LBL_Optional_BulkModulus)
        Me.FRM_Constant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Constant.Location = New System.Drawing.Point(460, 63)
        Me.FRM_Constant.Name = "FRM_Constant"
        Me.FRM_Constant.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Constant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Constant.Size = New System.Drawing.Size(290, 204)
        Me.FRM_Constant.TabIndex = 24
        Me.FRM_Constant.TabStop = False
        Me.FRM_Constant.Text = "Fluid Properties"
        Me.TXT_SlurryThermCondAdv.AcceptsReturn = True
        Me.TXT_SlurryThermCondAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryThermCondAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryThermCondAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryThermCondAdv.Location = New System.Drawing.Point(189, 185)
        Me.TXT_SlurryThermCondAdv.MaxLength = 0
        Me.TXT_SlurryThermCondAdv.Name = "TXT_SlurryThermCondAdv"
        Me.TXT_SlurryThermCondAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryThermCondAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryThermCondAdv.TabIndex = 25
        Me.TXT_SlurryThermCondAdv.Visible = False
        Me.TXT_SlurrySpecificHeatAdv.AcceptsReturn = True
        Me.TXT_SlurrySpecificHeatAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurrySpecificHeatAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurrySpecificHeatAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurrySpecificHeatAdv.Location = New System.Drawing.Point(189, 173)
        Me.TXT_SlurrySpecificHeatAdv.MaxLength = 0
        Me.TXT_SlurrySpecificHeatAdv.Name = "TXT_SlurrySpecificHeatAdv"
        Me.TXT_SlurrySpecificHeatAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurrySpecificHeatAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurrySpecificHeatAdv.TabIndex = 24
        Me.TXT_SlurrySpecificHeatAdv.Visible = False
        Me.TXT_SlurryBulkModulusAdv.AcceptsReturn = True
        Me.TXT_SlurryBulkModulusAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryBulkModulusAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryBulkModulusAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryBulkModulusAdv.Location = New System.Drawing.Point(189, 290)
        Me.TXT_SlurryBulkModulusAdv.MaxLength = 0
        Me.TXT_SlurryBulkModulusAdv.Name = "TXT_SlurryBulkModulusAdv"
        Me.TXT_SlurryBulkModulusAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryBulkModulusAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryBulkModulusAdv.TabIndex = 39
        Me.TXT_SlurryBulkModulusAdv.Visible = False
        Me.CHK_ViscosityOverrideAdv.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_ViscosityOverrideAdv.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_ViscosityOverrideAdv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_ViscosityOverrideAdv.Location = New System.Drawing.Point(189, 264)
        Me.CHK_ViscosityOverrideAdv.Name = "CHK_ViscosityOverrideAdv"
        Me.CHK_ViscosityOverrideAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_ViscosityOverrideAdv.Size = New System.Drawing.Size(147, 17)
        Me.CHK_ViscosityOverrideAdv.TabIndex = 36
        Me.CHK_ViscosityOverrideAdv.Text = "Override Slurry Viscosity"
        Me.CHK_ViscosityOverrideAdv.UseVisualStyleBackColor = False
        Me.CHK_ViscosityOverrideAdv.Visible = False
        Me.TXT_SlurryVaporPressureAdv.AcceptsReturn = True
        Me.TXT_SlurryVaporPressureAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryVaporPressureAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryVaporPressureAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryVaporPressureAdv.Location = New System.Drawing.Point(189, 280)
        Me.TXT_SlurryVaporPressureAdv.MaxLength = 0
        Me.TXT_SlurryVaporPressureAdv.Name = "TXT_SlurryVaporPressureAdv"
        Me.TXT_SlurryVaporPressureAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryVaporPressureAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryVaporPressureAdv.TabIndex = 37
        Me.TXT_SlurryVaporPressureAdv.Visible = False
        Me.TXT_SlurryDensityAdv.AcceptsReturn = True
        Me.TXT_SlurryDensityAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryDensityAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryDensityAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryDensityAdv.Location = New System.Drawing.Point(189, 221)
        Me.TXT_SlurryDensityAdv.MaxLength = 0
        Me.TXT_SlurryDensityAdv.Name = "TXT_SlurryDensityAdv"
        Me.TXT_SlurryDensityAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryDensityAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryDensityAdv.TabIndex = 31
        Me.TXT_SlurryDensityAdv.Visible = False
        Me.TXT_SlurryViscosityAdv.AcceptsReturn = True
        Me.TXT_SlurryViscosityAdv.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SlurryViscosityAdv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SlurryViscosityAdv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SlurryViscosityAdv.Location = New System.Drawing.Point(189, 243)
        Me.TXT_SlurryViscosityAdv.MaxLength = 0
        Me.TXT_SlurryViscosityAdv.Name = "TXT_SlurryViscosityAdv"
        Me.TXT_SlurryViscosityAdv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SlurryViscosityAdv.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SlurryViscosityAdv.TabIndex = 34
        Me.TXT_SlurryViscosityAdv.Visible = False
        Me.TXT_ThermalConductivity.AcceptsReturn = True
        Me.TXT_ThermalConductivity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ThermalConductivity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ThermalConductivity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ThermalConductivity.Location = New System.Drawing.Point(110, 219)
        Me.TXT_ThermalConductivity.MaxLength = 0
        Me.TXT_ThermalConductivity.Name = "TXT_ThermalConductivity"
        Me.TXT_ThermalConductivity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ThermalConductivity.Size = New System.Drawing.Size(77, 20)
        Me.TXT_ThermalConductivity.TabIndex = 30
        Me.TXT_ThermalConductivity.Visible = False
    End Sub

End Class

Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()

        '
        'LBL_SolidAmount
        '
        Me.LBL_SolidAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidAmount.Location = New System.Drawing.Point(13, 42)
        Me.LBL_SolidAmount.Name = "LBL_SolidAmount"
        Me.LBL_SolidAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidAmount.Size = New System.Drawing.Size(111, 13)
        Me.LBL_SolidAmount.TabIndex = 2
        Me.LBL_SolidAmount.Text = "Amount Solids Added:"
        '
        'LBL_ConcType
        '
        Me.LBL_ConcType.AutoSize = True
        Me.LBL_ConcType.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ConcType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ConcType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ConcType.Location = New System.Drawing.Point(13, 20)
        Me.LBL_ConcType.Name = "LBL_ConcType"
        Me.LBL_ConcType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ConcType.Size = New System.Drawing.Size(103, 13)
        Me.LBL_ConcType.TabIndex = 0
        Me.LBL_ConcType.Text = "Concentration Type:"
        '
        'FRM_SolidProps
        '
        Me.FRM_SolidProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD100Units)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD100Override)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD100)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD100)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidBulkModulusOverride)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_TermVelParam)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_MExponent)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidBulkModulusUnits)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD85Units)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD85Override)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD50Override)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidDensityOverride)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD85)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD50Units)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD50)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidDensityUnits)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidDensity)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidName)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_User)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_Database)
        Me.FRM_SolidProps.Controls.Add(Me.OPT_SolidSource_NoSolids)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD50)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidProps)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD85)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidDensity)
        Me.FRM_SolidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SolidProps.Location = New System.Drawing.Point(4, 93)
        Me.FRM_SolidProps.Name = "FRM_SolidProps"
        Me.FRM_SolidProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SolidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SolidProps.Size = New System.Drawing.Size(351, 376)
        Me.FRM_SolidProps.TabIndex = 1
        Me.FRM_SolidProps.TabStop = False
        Me.FRM_SolidProps.Text = "Solids Specifications"
        '
        'CMB_SolidD100Units
        '
        Me.CMB_SolidD100Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD100Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD100Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD100Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD100Units.Location = New System.Drawing.Point(167, 327)
        Me.CMB_SolidD100Units.Name = "CMB_SolidD100Units"
        Me.CMB_SolidD100Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD100Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD100Units.TabIndex = 25
        '
        'CHK_SolidD100Override
        '
        Me.CHK_SolidD100Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD100Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD100Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD100Override.Location = New System.Drawing.Point(270, 331)
        Me.CHK_SolidD100Override.Name = "CHK_SolidD100Override"
        Me.CHK_SolidD100Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD100Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD100Override.TabIndex = 26
        Me.CHK_SolidD100Override.Text = "Override"
        Me.CHK_SolidD100Override.UseVisualStyleBackColor = False
        '
        'TXT_SolidD100
        '
        Me.TXT_SolidD100.AcceptsReturn = True
        Me.TXT_SolidD100.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD100.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD100.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD100.Location = New System.Drawing.Point(80, 327)
        Me.TXT_SolidD100.MaxLength = 0
        Me.TXT_SolidD100.Name = "TXT_SolidD100"
        Me.TXT_SolidD100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD100.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD100.TabIndex = 24
        '
        'LBL_SolidD100
        '
        Me.LBL_SolidD100.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidD100.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidD100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidD100.Location = New System.Drawing.Point(30, 329)
        Me.LBL_SolidD100.Name = "LBL_SolidD100"
        Me.LBL_SolidD100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidD100.Size = New System.Drawing.Size(50, 18)
        Me.LBL_SolidD100.TabIndex = 23
        Me.LBL_SolidD100.Text = "&d100:"
        Me.LBL_SolidD100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SolidBulkModulusOverride
        '
        Me.CHK_SolidBulkModulusOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidBulkModulusOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidBulkModulusOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidBulkModulusOverride.Location = New System.Drawing.Point(270, 355)
        Me.CHK_SolidBulkModulusOverride.Name = "CHK_SolidBulkModulusOverride"
        Me.CHK_SolidBulkModulusOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidBulkModulusOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidBulkModulusOverride.TabIndex = 22
        Me.CHK_SolidBulkModulusOverride.Text = "Override"
        Me.CHK_SolidBulkModulusOverride.UseVisualStyleBackColor = False
        '
        'FRM_TermVelParam
        '
        Me.FRM_TermVelParam.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TermVelParam.Controls.Add(Me.OPT_TermVelParam_K)
        Me.FRM_TermVelParam.Controls.Add(Me.OPT_TermVelParam_Xi)
        Me.FRM_TermVelParam.Controls.Add(Me.TXT_SolidTermVelParam)
        Me.FRM_TermVelParam.Controls.Add(Me.CHK_SolidTermVelParamOverride)
        Me.FRM_TermVelParam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TermVelParam.Location = New System.Drawing.Point(26, 178)
        Me.FRM_TermVelParam.Name = "FRM_TermVelParam"
        Me.FRM_TermVelParam.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_TermVelParam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TermVelParam.Size = New System.Drawing.Size(313, 60)
        Me.FRM_TermVelParam.TabIndex = 6
        Me.FRM_TermVelParam.TabStop = False
        Me.FRM_TermVelParam.Text = "Terminal Velocity Parameter"
        '
        'OPT_TermVelParam_K
        '
        Me.OPT_TermVelParam_K.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_TermVelParam_K.Checked = True
        Me.OPT_TermVelParam_K.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_TermVelParam_K.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_TermVelParam_K.Location = New System.Drawing.Point(12, 20)
        Me.OPT_TermVelParam_K.Name = "OPT_TermVelParam_K"
        Me.OPT_TermVelParam_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_TermVelParam_K.Size = New System.Drawing.Size(111, 17)
        Me.OPT_TermVelParam_K.TabIndex = 0
        Me.OPT_TermVelParam_K.TabStop = True
        Me.OPT_TermVelParam_K.Tag = "0"
        Me.OPT_TermVelParam_K.Text = "Shape Factor (K)"
        Me.OPT_TermVelParam_K.UseVisualStyleBackColor = False
        '
        'OPT_TermVelParam_Xi
        '
        Me.OPT_TermVelParam_Xi.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_TermVelParam_Xi.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_TermVelParam_Xi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_TermVelParam_Xi.Location = New System.Drawing.Point(12, 39)
        Me.OPT_TermVelParam_Xi.Name = "OPT_TermVelParam_Xi"
        Me.OPT_TermVelParam_Xi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_TermVelParam_Xi.Size = New System.Drawing.Size(113, 17)
        Me.OPT_TermVelParam_Xi.TabIndex = 1
        Me.OPT_TermVelParam_Xi.TabStop = True
        Me.OPT_TermVelParam_Xi.Tag = "1"
        Me.OPT_TermVelParam_Xi.Text = "Vt / Vts (Xi)"
        Me.OPT_TermVelParam_Xi.UseVisualStyleBackColor = False
        '
        'TXT_SolidTermVelParam
        '
        Me.TXT_SolidTermVelParam.AcceptsReturn = True
        Me.TXT_SolidTermVelParam.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidTermVelParam.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidTermVelParam.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidTermVelParam.Location = New System.Drawing.Point(128, 28)
        Me.TXT_SolidTermVelParam.MaxLength = 0
        Me.TXT_SolidTermVelParam.Name = "TXT_SolidTermVelParam"
        Me.TXT_SolidTermVelParam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidTermVelParam.Size = New System.Drawing.Size(57, 20)
        Me.TXT_SolidTermVelParam.TabIndex = 2
        '
        'CHK_SolidTermVelParamOverride
        '
        Me.CHK_SolidTermVelParamOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidTermVelParamOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidTermVelParamOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidTermVelParamOverride.Location = New System.Drawing.Point(202, 30)
        Me.CHK_SolidTermVelParamOverride.Name = "CHK_SolidTermVelParamOverride"
        Me.CHK_SolidTermVelParamOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidTermVelParamOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidTermVelParamOverride.TabIndex = 3
        Me.CHK_SolidTermVelParamOverride.Text = "Override"
        Me.CHK_SolidTermVelParamOverride.UseVisualStyleBackColor = False
        '
        'FRM_MExponent
        '
        Me.FRM_MExponent.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_MExponent.Controls.Add(Me.TXT_SolidM)
        Me.FRM_MExponent.Controls.Add(Me.CHK_SolidMOverride)
        Me.FRM_MExponent.Controls.Add(Me.BTN_SlurryCalcM)
        Me.FRM_MExponent.Controls.Add(Me.OPT_SolidMCalc_User)
        Me.FRM_MExponent.Controls.Add(Me.OPT_SolidMCalc_Calculated)
        Me.FRM_MExponent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_MExponent.Location = New System.Drawing.Point(26, 108)
        Me.FRM_MExponent.Name = "FRM_MExponent"
        Me.FRM_MExponent.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_MExponent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_MExponent.Size = New System.Drawing.Size(313, 68)
        Me.FRM_MExponent.TabIndex = 5
        Me.FRM_MExponent.TabStop = False
        Me.FRM_MExponent.Text = "M (Stratification Ratio Exponent)"
        '
        'TXT_SolidM
        '
        Me.TXT_SolidM.AcceptsReturn = True
        Me.TXT_SolidM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidM.Location = New System.Drawing.Point(128, 37)
        Me.TXT_SolidM.MaxLength = 0
        Me.TXT_SolidM.Name = "TXT_SolidM"
        Me.TXT_SolidM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidM.Size = New System.Drawing.Size(57, 20)
        Me.TXT_SolidM.TabIndex = 3
        '
        'CHK_SolidMOverride
        '
        Me.CHK_SolidMOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidMOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidMOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidMOverride.Location = New System.Drawing.Point(202, 17)
        Me.CHK_SolidMOverride.Name = "CHK_SolidMOverride"
        Me.CHK_SolidMOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidMOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidMOverride.TabIndex = 1
        Me.CHK_SolidMOverride.Text = "Override"
        Me.CHK_SolidMOverride.UseVisualStyleBackColor = False
        '
        'BTN_SlurryCalcM
        '
        Me.BTN_SlurryCalcM.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SlurryCalcM.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SlurryCalcM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SlurryCalcM.Location = New System.Drawing.Point(201, 37)
        Me.BTN_SlurryCalcM.Name = "BTN_SlurryCalcM"
        Me.BTN_SlurryCalcM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SlurryCalcM.Size = New System.Drawing.Size(96, 21)
        Me.BTN_SlurryCalcM.TabIndex = 4
        Me.BTN_SlurryCalcM.Text = "M Curve Fit..."
        Me.BTN_SlurryCalcM.UseVisualStyleBackColor = False
        '
        'OPT_SolidMCalc_User
        '
        Me.OPT_SolidMCalc_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidMCalc_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidMCalc_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidMCalc_User.Location = New System.Drawing.Point(12, 39)
        Me.OPT_SolidMCalc_User.Name = "OPT_SolidMCalc_User"
        Me.OPT_SolidMCalc_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidMCalc_User.Size = New System.Drawing.Size(110, 17)
        Me.OPT_SolidMCalc_User.TabIndex = 2
        Me.OPT_SolidMCalc_User.TabStop = True
        Me.OPT_SolidMCalc_User.Tag = "0"
        Me.OPT_SolidMCalc_User.Text = "User Specified"
        Me.OPT_SolidMCalc_User.UseVisualStyleBackColor = False
        '
        'OPT_SolidMCalc_Calculated
        '
        Me.OPT_SolidMCalc_Calculated.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidMCalc_Calculated.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidMCalc_Calculated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidMCalc_Calculated.Location = New System.Drawing.Point(12, 20)
        Me.OPT_SolidMCalc_Calculated.Name = "OPT_SolidMCalc_Calculated"
        Me.OPT_SolidMCalc_Calculated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidMCalc_Calculated.Size = New System.Drawing.Size(91, 17)
        Me.OPT_SolidMCalc_Calculated.TabIndex = 0
        Me.OPT_SolidMCalc_Calculated.TabStop = True
        Me.OPT_SolidMCalc_Calculated.Tag = "1"
        Me.OPT_SolidMCalc_Calculated.Text = "Calculated"
        Me.OPT_SolidMCalc_Calculated.UseVisualStyleBackColor = False
        '
        'CMB_SolidBulkModulusUnits
        '
        Me.CMB_SolidBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidBulkModulusUnits.Location = New System.Drawing.Point(167, 351)
        Me.CMB_SolidBulkModulusUnits.Name = "CMB_SolidBulkModulusUnits"
        Me.CMB_SolidBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidBulkModulusUnits.TabIndex = 21
        '
        'CMB_SolidD85Units
        '
        Me.CMB_SolidD85Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD85Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD85Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD85Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD85Units.Location = New System.Drawing.Point(167, 303)
        Me.CMB_SolidD85Units.Name = "CMB_SolidD85Units"
        Me.CMB_SolidD85Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD85Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD85Units.TabIndex = 17
        '
        'TXT_SolidBulkModulus
        '
        Me.TXT_SolidBulkModulus.AcceptsReturn = True
        Me.TXT_SolidBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidBulkModulus.Location = New System.Drawing.Point(80, 351)
        Me.TXT_SolidBulkModulus.MaxLength = 0
        Me.TXT_SolidBulkModulus.Name = "TXT_SolidBulkModulus"
        Me.TXT_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidBulkModulus.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidBulkModulus.TabIndex = 20
        '
        'CHK_SolidD85Override
        '
        Me.CHK_SolidD85Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD85Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD85Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD85Override.Location = New System.Drawing.Point(270, 307)
        Me.CHK_SolidD85Override.Name = "CHK_SolidD85Override"
        Me.CHK_SolidD85Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD85Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD85Override.TabIndex = 18
        Me.CHK_SolidD85Override.Text = "Override"
        Me.CHK_SolidD85Override.UseVisualStyleBackColor = False
        '
        'LBL_SolidBulkModulus
        '
        Me.LBL_SolidBulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidBulkModulus.Location = New System.Drawing.Point(3, 351)
        Me.LBL_SolidBulkModulus.Name = "LBL_SolidBulkModulus"
        Me.LBL_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidBulkModulus.Size = New System.Drawing.Size(77, 16)
        Me.LBL_SolidBulkModulus.TabIndex = 19
        Me.LBL_SolidBulkModulus.Text = "&Bulk Modulus:"
        Me.LBL_SolidBulkModulus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_SolidD50Override
        '
        Me.CHK_SolidD50Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD50Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD50Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD50Override.Location = New System.Drawing.Point(270, 282)
        Me.CHK_SolidD50Override.Name = "CHK_SolidD50Override"
        Me.CHK_SolidD50Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD50Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD50Override.TabIndex = 14
        Me.CHK_SolidD50Override.Text = "Override"
        Me.CHK_SolidD50Override.UseVisualStyleBackColor = False
        '
        'CHK_SolidDensityOverride
        '
        Me.CHK_SolidDensityOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidDensityOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidDensityOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidDensityOverride.Location = New System.Drawing.Point(270, 258)
        Me.CHK_SolidDensityOverride.Name = "CHK_SolidDensityOverride"
        Me.CHK_SolidDensityOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidDensityOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidDensityOverride.TabIndex = 10
        Me.CHK_SolidDensityOverride.Text = "Override"
        Me.CHK_SolidDensityOverride.UseVisualStyleBackColor = False
        '
        'TXT_SolidD85
        '
        Me.TXT_SolidD85.AcceptsReturn = True
        Me.TXT_SolidD85.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD85.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD85.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD85.Location = New System.Drawing.Point(80, 303)
        Me.TXT_SolidD85.MaxLength = 0
        Me.TXT_SolidD85.Name = "TXT_SolidD85"
        Me.TXT_SolidD85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD85.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD85.TabIndex = 16
        '
        'CMB_SolidD50Units
        '
        Me.CMB_SolidD50Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD50Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD50Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD50Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD50Units.Location = New System.Drawing.Point(167, 279)
        Me.CMB_SolidD50Units.Name = "CMB_SolidD50Units"
        Me.CMB_SolidD50Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD50Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD50Units.TabIndex = 13
        '
        'TXT_SolidD50
        '
        Me.TXT_SolidD50.AcceptsReturn = True
        Me.TXT_SolidD50.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD50.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD50.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD50.Location = New System.Drawing.Point(80, 279)
        Me.TXT_SolidD50.MaxLength = 0
        Me.TXT_SolidD50.Name = "TXT_SolidD50"
        Me.TXT_SolidD50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD50.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD50.TabIndex = 12
        '
        'CMB_SolidDensityUnits
        '
        Me.CMB_SolidDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidDensityUnits.Location = New System.Drawing.Point(167, 254)
        Me.CMB_SolidDensityUnits.Name = "CMB_SolidDensityUnits"
        Me.CMB_SolidDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidDensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidDensityUnits.TabIndex = 9
        '
        'TXT_SolidDensity
        '
        Me.TXT_SolidDensity.AcceptsReturn = True
        Me.TXT_SolidDensity.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidDensity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidDensity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidDensity.Location = New System.Drawing.Point(80, 254)
        Me.TXT_SolidDensity.MaxLength = 0
        Me.TXT_SolidDensity.Name = "TXT_SolidDensity"
        Me.TXT_SolidDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidDensity.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidDensity.TabIndex = 8
        '
        'CMB_SolidName
        '
        Me.CMB_SolidName.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidName.Location = New System.Drawing.Point(118, 63)
        Me.CMB_SolidName.Name = "CMB_SolidName"
        Me.CMB_SolidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidName.Size = New System.Drawing.Size(219, 21)
        Me.CMB_SolidName.TabIndex = 3
        '
        'OPT_SolidSource_User
        '
        Me.OPT_SolidSource_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidSource_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidSource_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidSource_User.Location = New System.Drawing.Point(16, 43)
        Me.OPT_SolidSource_User.Name = "OPT_SolidSource_User"
        Me.OPT_SolidSource_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidSource_User.Size = New System.Drawing.Size(161, 17)
        Me.OPT_SolidSource_User.TabIndex = 1
        Me.OPT_SolidSource_User.TabStop = True
        Me.OPT_SolidSource_User.Tag = "1"
        Me.OPT_SolidSource_User.Text = "User Specified Solids Added"
        Me.OPT_SolidSource_User.UseVisualStyleBackColor = False
        '
        'OPT_SolidSource_Database
        '
        Me.OPT_SolidSource_Database.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidSource_Database.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidSource_Database.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidSource_Database.Location = New System.Drawing.Point(16, 65)
        Me.OPT_SolidSource_Database.Name = "OPT_SolidSource_Database"
        Me.OPT_SolidSource_Database.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidSource_Database.Size = New System.Drawing.Size(115, 19)
        Me.OPT_SolidSource_Database.TabIndex = 2
        Me.OPT_SolidSource_Database.TabStop = True
        Me.OPT_SolidSource_Database.Tag = "2"
        Me.OPT_SolidSource_Database.Text = "From Library"
        Me.OPT_SolidSource_Database.UseVisualStyleBackColor = False
        '
        'OPT_SolidSource_NoSolids
        '
        Me.OPT_SolidSource_NoSolids.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidSource_NoSolids.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidSource_NoSolids.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidSource_NoSolids.Location = New System.Drawing.Point(16, 22)
        Me.OPT_SolidSource_NoSolids.Name = "OPT_SolidSource_NoSolids"
        Me.OPT_SolidSource_NoSolids.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidSource_NoSolids.Size = New System.Drawing.Size(115, 17)
        Me.OPT_SolidSource_NoSolids.TabIndex = 0
        Me.OPT_SolidSource_NoSolids.TabStop = True
        Me.OPT_SolidSource_NoSolids.Tag = "0"
        Me.OPT_SolidSource_NoSolids.Text = "No Solids Added"
        Me.OPT_SolidSource_NoSolids.UseVisualStyleBackColor = False
        '
        'LBL_SolidD50
        '
        Me.LBL_SolidD50.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidD50.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidD50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidD50.Location = New System.Drawing.Point(30, 281)
        Me.LBL_SolidD50.Name = "LBL_SolidD50"
        Me.LBL_SolidD50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidD50.Size = New System.Drawing.Size(50, 16)
        Me.LBL_SolidD50.TabIndex = 11
        Me.LBL_SolidD50.Text = "&d50:"
        Me.LBL_SolidD50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_SolidProps
        '
        Me.LBL_SolidProps.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SolidProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidProps.Location = New System.Drawing.Point(16, 89)
        Me.LBL_SolidProps.Name = "LBL_SolidProps"
        Me.LBL_SolidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidProps.Size = New System.Drawing.Size(99, 14)
        Me.LBL_SolidProps.TabIndex = 4
        Me.LBL_SolidProps.Text = "Solids Properties:"
        '
        'LBL_SolidD85
        '
        Me.LBL_SolidD85.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidD85.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidD85.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidD85.Location = New System.Drawing.Point(30, 305)
        Me.LBL_SolidD85.Name = "LBL_SolidD85"
        Me.LBL_SolidD85.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidD85.Size = New System.Drawing.Size(50, 18)
        Me.LBL_SolidD85.TabIndex = 15
        Me.LBL_SolidD85.Text = "&d85:"
        Me.LBL_SolidD85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_SolidDensity
        '
        Me.LBL_SolidDensity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidDensity.Location = New System.Drawing.Point(30, 257)
        Me.LBL_SolidDensity.Name = "LBL_SolidDensity"
        Me.LBL_SolidDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidDensity.Size = New System.Drawing.Size(50, 16)
        Me.LBL_SolidDensity.TabIndex = 7
        Me.LBL_SolidDensity.Text = "&Density:"
        Me.LBL_SolidDensity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_4CMUndefinedFiller
        '
        Me.LBL_4CMUndefinedFiller.AutoSize = True
        Me.LBL_4CMUndefinedFiller.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_4CMUndefinedFiller.Location = New System.Drawing.Point(6, 20)
        Me.LBL_4CMUndefinedFiller.Name = "LBL_4CMUndefinedFiller"
        Me.LBL_4CMUndefinedFiller.Size = New System.Drawing.Size(17, 16)
        Me.LBL_4CMUndefinedFiller.TabIndex = 5
        Me.LBL_4CMUndefinedFiller.Text = "   "
        '
        'FRM_FluidProps
        '
        Me.FRM_FluidProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FluidProps.Controls.Add(Me.CMB_SimpleTemperatureUnits)
        Me.FRM_FluidProps.Controls.Add(Me.TXT_SimpleTemperature)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleTempRange)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleFluidWater)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleFluidName)
        Me.FRM_FluidProps.Controls.Add(Me.Label14)
        Me.FRM_FluidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FluidProps.Location = New System.Drawing.Point(364, 8)
        Me.FRM_FluidProps.Name = "FRM_FluidProps"
        Me.FRM_FluidProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FluidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FluidProps.Size = New System.Drawing.Size(391, 81)
        Me.FRM_FluidProps.TabIndex = 0
        Me.FRM_FluidProps.TabStop = False
        Me.FRM_FluidProps.Text = "Carrier Fluid Properties"
        '
        'CMB_SimpleTemperatureUnits
        '
        Me.CMB_SimpleTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SimpleTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SimpleTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SimpleTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SimpleTemperatureUnits.Location = New System.Drawing.Point(187, 39)
        Me.CMB_SimpleTemperatureUnits.Name = "CMB_SimpleTemperatureUnits"
        Me.CMB_SimpleTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SimpleTemperatureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SimpleTemperatureUnits.TabIndex = 4
        '
        'TXT_SimpleTemperature
        '
        Me.TXT_SimpleTemperature.AcceptsReturn = True
        Me.TXT_SimpleTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SimpleTemperature.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SimpleTemperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SimpleTemperature.Location = New System.Drawing.Point(106, 39)
        Me.TXT_SimpleTemperature.MaxLength = 0
        Me.TXT_SimpleTemperature.Name = "TXT_SimpleTemperature"
        Me.TXT_SimpleTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SimpleTemperature.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SimpleTemperature.TabIndex = 3
        '
        'LBL_SimpleTempRange
        '
        Me.LBL_SimpleTempRange.AutoSize = True
        Me.LBL_SimpleTempRange.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SimpleTempRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SimpleTempRange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_SimpleTempRange.Location = New System.Drawing.Point(106, 61)
        Me.LBL_SimpleTempRange.Name = "LBL_SimpleTempRange"
        Me.LBL_SimpleTempRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SimpleTempRange.Size = New System.Drawing.Size(42, 13)
        Me.LBL_SimpleTempRange.TabIndex = 5
        Me.LBL_SimpleTempRange.Text = "Range:"
        '
        'LBL_SimpleFluidWater
        '
        Me.LBL_SimpleFluidWater.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SimpleFluidWater.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SimpleFluidWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SimpleFluidWater.Location = New System.Drawing.Point(108, 19)
        Me.LBL_SimpleFluidWater.Name = "LBL_SimpleFluidWater"
        Me.LBL_SimpleFluidWater.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SimpleFluidWater.Size = New System.Drawing.Size(141, 16)
        Me.LBL_SimpleFluidWater.TabIndex = 1
        Me.LBL_SimpleFluidWater.Text = "Example Standard Water"
        '
        'LBL_SimpleFluidName
        '
        Me.LBL_SimpleFluidName.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SimpleFluidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SimpleFluidName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SimpleFluidName.Location = New System.Drawing.Point(12, 19)
        Me.LBL_SimpleFluidName.Name = "LBL_SimpleFluidName"
        Me.LBL_SimpleFluidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SimpleFluidName.Size = New System.Drawing.Size(83, 13)
        Me.LBL_SimpleFluidName.TabIndex = 0
        Me.LBL_SimpleFluidName.Text = "Fluid Name:"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(12, 41)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(98, 18)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Te&mperature:"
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
        Me.FRM_BayerLiquor.Location = New System.Drawing.Point(772, 209)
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
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(984, 377)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
        Me.LBL_ReadOnly.TabIndex = 9
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.Visible = False
        '
        'cmData
        '
        Me.cmData.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mFluidData, Me.mViscosityModelData, Me.mSystemData, Me.mSlurryData, Me.ToolStripSeparator1, Me.mAllData})
        Me.cmData.Name = "cmData"
        Me.cmData.Size = New System.Drawing.Size(185, 120)
        '
        'mFluidData
        '
        Me.mFluidData.Name = "mFluidData"
        Me.mFluidData.Size = New System.Drawing.Size(184, 22)
        Me.mFluidData.Text = "Fluid Data"
        '
        'mViscosityModelData
        '
        Me.mViscosityModelData.Name = "mViscosityModelData"
        Me.mViscosityModelData.Size = New System.Drawing.Size(184, 22)
        Me.mViscosityModelData.Text = "Viscosity Model Data"
        '
        'mSystemData
        '
        Me.mSystemData.Name = "mSystemData"
        Me.mSystemData.Size = New System.Drawing.Size(184, 22)
        Me.mSystemData.Text = "System Data"
        '
        'mSlurryData
        '
        Me.mSlurryData.Name = "mSlurryData"
        Me.mSlurryData.Size = New System.Drawing.Size(184, 22)
        Me.mSlurryData.Text = "Slurry Data"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'mAllData
        '
        Me.mAllData.Name = "mAllData"
        Me.mAllData.Size = New System.Drawing.Size(184, 22)
        Me.mAllData.Text = "All Data"
        '
        'BTN_SameAsParent
        '
        Me.BTN_SameAsParent.ContextMenuStrip = Me.cmData
        Me.BTN_SameAsParent.Image = My.Resources.Resources.aft16_Table_Draw
        Me.BTN_SameAsParent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_SameAsParent.Location = New System.Drawing.Point(264, 34)
        Me.BTN_SameAsParent.Name = "BTN_SameAsParent"
        Me.BTN_SameAsParent.Size = New System.Drawing.Size(125, 27)
        Me.BTN_SameAsParent.SplitMenu = Nothing
        Me.BTN_SameAsParent.SplitMenuStrip = Me.cmData
        Me.BTN_SameAsParent.TabIndex = 151
        Me.BTN_SameAsParent.Text = "          Same As Parent"
        Me.BTN_SameAsParent.UseVisualStyleBackColor = True
        Me.BTN_SameAsParent.Visible = False
        '
        'PNL_HiddenControls
        '
        Me.PNL_HiddenControls.Controls.Add(Me.SSTab)
        Me.PNL_HiddenControls.Location = New System.Drawing.Point(781, 3)
        Me.PNL_HiddenControls.Name = "PNL_HiddenControls"
        Me.PNL_HiddenControls.Size = New System.Drawing.Size(355, 104)
        Me.PNL_HiddenControls.TabIndex = 153
        Me.PNL_HiddenControls.Visible = False
        '
        'PNL_SlurryModes
        '
        Me.PNL_SlurryModes.Controls.Add(Me.OPT_SlurryType_Basic)
        Me.PNL_SlurryModes.Controls.Add(Me.OPT_SlurryType_Advanced)
        Me.PNL_SlurryModes.Location = New System.Drawing.Point(772, 378)
        Me.PNL_SlurryModes.Name = "PNL_SlurryModes"
        Me.PNL_SlurryModes.Size = New System.Drawing.Size(141, 69)
        Me.PNL_SlurryModes.TabIndex = 154
        Me.PNL_SlurryModes.Visible = False
        '
        'PNL_Buttons
        '
        Me.PNL_Buttons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Help)
        Me.PNL_Buttons.Controls.Add(Me.BTN_SameAsParent)
        Me.PNL_Buttons.Controls.Add(Me.BTN_EditFluids)
        Me.PNL_Buttons.Controls.Add(Me.BTN_EditSolidDB)
        Me.PNL_Buttons.Location = New System.Drawing.Point(4, 476)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.PNL_Buttons.Size = New System.Drawing.Size(406, 66)
        Me.PNL_Buttons.TabIndex = 39
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FRM_VsmCalc)
        Me.Panel1.Controls.Add(Me.FRM_CalcMethod)
        Me.Panel1.Controls.Add(Me.FRM_FluidProps)
        Me.Panel1.Controls.Add(Me.FRM_SlurryProps)
        Me.Panel1.Controls.Add(Me.FRM_SolidProps)
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(762, 469)
        Me.Panel1.TabIndex = 155
        '
        'CHK_UseMeshData
        '
        Me.CHK_UseMeshData.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_UseMeshData.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_UseMeshData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_UseMeshData.Location = New System.Drawing.Point(586, 510)
        Me.CHK_UseMeshData.Name = "CHK_UseMeshData"
        Me.CHK_UseMeshData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_UseMeshData.Size = New System.Drawing.Size(161, 18)
        Me.CHK_UseMeshData.TabIndex = 159
        Me.CHK_UseMeshData.Text = "Use Particle Size Distribution Table"
        Me.CHK_UseMeshData.UseVisualStyleBackColor = False
        '
        'FRM_MeshData
        '
        Me.FRM_MeshData.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_MeshData.Controls.Add(Me.LBL_WaspSizeDist)
        Me.FRM_MeshData.Controls.Add(Me.BTN_EditGrid)
        Me.FRM_MeshData.Controls.Add(Me.LBL_SizeMeshType)
        Me.FRM_MeshData.Controls.Add(Me.CMB_SizeMeshType)
        Me.FRM_MeshData.Controls.Add(Me.TXT_CheckPct)
        Me.FRM_MeshData.Controls.Add(Me.GRD_MeshData)
        Me.FRM_MeshData.Controls.Add(Me.LBL_4CMUndefinedFiller)
        Me.FRM_MeshData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_MeshData.Location = New System.Drawing.Point(1420, 209)
        Me.FRM_MeshData.Name = "FRM_MeshData"
        Me.FRM_MeshData.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_MeshData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_MeshData.Size = New System.Drawing.Size(318, 230)
        Me.FRM_MeshData.TabIndex = 158
        Me.FRM_MeshData.TabStop = False
        Me.FRM_MeshData.Text = "Particle Size Distribution"
        '
        'LBL_WaspSizeDist
        '
        Me.LBL_WaspSizeDist.AutoSize = True
        Me.LBL_WaspSizeDist.Location = New System.Drawing.Point(59, 22)
        Me.LBL_WaspSizeDist.Name = "LBL_WaspSizeDist"
        Me.LBL_WaspSizeDist.Size = New System.Drawing.Size(164, 13)
        Me.LBL_WaspSizeDist.TabIndex = 161
        Me.LBL_WaspSizeDist.Text = "Granulometric Spread Distribution"
        Me.LBL_WaspSizeDist.Visible = False
        '
        'BTN_EditGrid
        '
        Me.BTN_EditGrid.ContextMenuStrip = Me.mEditGrid
        Me.BTN_EditGrid.Image = My.Resources.Resources.aft16_Table_Draw
        Me.BTN_EditGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_EditGrid.Location = New System.Drawing.Point(13, 197)
        Me.BTN_EditGrid.Name = "BTN_EditGrid"
        Me.BTN_EditGrid.Size = New System.Drawing.Size(103, 23)
        Me.BTN_EditGrid.SplitMenu = Nothing
        Me.BTN_EditGrid.SplitMenuStrip = Me.mEditGrid
        Me.BTN_EditGrid.TabIndex = 202
        Me.BTN_EditGrid.Text = "          Edit Table"
        Me.BTN_EditGrid.UseVisualStyleBackColor = True
        '
        'mEditGrid
        '
        Me.mEditGrid.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.ToolStripSeparator2, Me.mChangeMaxDataPoints})
        Me.mEditGrid.Name = "ContextMenuStrip1"
        Me.mEditGrid.Size = New System.Drawing.Size(296, 140)
        '
        'mPaste
        '
        Me.mPaste.Image = My.Resources.Resources.aft16_Paste
        Me.mPaste.Name = "mPaste"
        Me.mPaste.Size = New System.Drawing.Size(295, 26)
        Me.mPaste.Text = "&Paste"
        '
        'mClear
        '
        Me.mClear.Image = My.Resources.Resources.aft16_Eraser_2
        Me.mClear.Name = "mClear"
        Me.mClear.Size = New System.Drawing.Size(295, 26)
        Me.mClear.Text = "Clear All Data"
        '
        'mImport
        '
        Me.mImport.Name = "mImport"
        Me.mImport.Size = New System.Drawing.Size(295, 26)
        Me.mImport.Text = "Import From File..."
        '
        'mCopy
        '
        Me.mCopy.Image = My.Resources.Resources.aft16_Copy
        Me.mCopy.Name = "mCopy"
        Me.mCopy.Size = New System.Drawing.Size(295, 26)
        Me.mCopy.Text = "C&opy to Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(292, 6)
        '
        'mChangeMaxDataPoints
        '
        Me.mChangeMaxDataPoints.Name = "mChangeMaxDataPoints"
        Me.mChangeMaxDataPoints.Size = New System.Drawing.Size(295, 26)
        Me.mChangeMaxDataPoints.Text = "Change Maximum Allowed Data Points..."
        '
        'LBL_SizeMeshType
        '
        Me.LBL_SizeMeshType.AutoSize = True
        Me.LBL_SizeMeshType.Location = New System.Drawing.Point(25, 22)
        Me.LBL_SizeMeshType.Name = "LBL_SizeMeshType"
        Me.LBL_SizeMeshType.Size = New System.Drawing.Size(34, 13)
        Me.LBL_SizeMeshType.TabIndex = 5
    End Sub
End Class

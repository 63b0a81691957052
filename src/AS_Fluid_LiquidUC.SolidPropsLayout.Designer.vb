Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Me.LBL_Mus.Location = New System.Drawing.Point(13, 88)
        Me.LBL_Mus.Name = "LBL_Mus"
        Me.LBL_Mus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Mus.Size = New System.Drawing.Size(95, 30)
        Me.LBL_Mus.TabIndex = 7
        Me.LBL_Mus.Text = "Sliding Friction Coefficient (µs):"
        Me.LBL_SlurryViscModel.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryViscModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryViscModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryViscModel.Location = New System.Drawing.Point(13, 66)
        Me.LBL_SlurryViscModel.Name = "LBL_SlurryViscModel"
        Me.LBL_SlurryViscModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryViscModel.Size = New System.Drawing.Size(96, 19)
        Me.LBL_SlurryViscModel.TabIndex = 5
        Me.LBL_SlurryViscModel.Text = "&Slurry Model:"
        Me.LBL_SlurryAlias.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryAlias.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryAlias.Location = New System.Drawing.Point(13, 140)
        Me.LBL_SlurryAlias.Name = "LBL_SlurryAlias"
        Me.LBL_SlurryAlias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryAlias.Size = New System.Drawing.Size(114, 17)
        Me.LBL_SlurryAlias.TabIndex = 12
        Me.LBL_SlurryAlias.Text = "Name Al&ias:"
        Me.LBL_SlurryViscosity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryViscosity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryViscosity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryViscosity.Location = New System.Drawing.Point(10, 228)
        Me.LBL_SlurryViscosity.Name = "LBL_SlurryViscosity"
        Me.LBL_SlurryViscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryViscosity.Size = New System.Drawing.Size(60, 13)
        Me.LBL_SlurryViscosity.TabIndex = 22
        Me.LBL_SlurryViscosity.Text = "&Viscosity:"
        Me.LBL_SlurryDensity.AutoSize = True
        Me.LBL_SlurryDensity.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryDensity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryDensity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryDensity.Location = New System.Drawing.Point(10, 208)
        Me.LBL_SlurryDensity.Name = "LBL_SlurryDensity"
        Me.LBL_SlurryDensity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryDensity.Size = New System.Drawing.Size(45, 13)
        Me.LBL_SlurryDensity.TabIndex = 18
        Me.LBL_SlurryDensity.Text = "&Density:"
        Me.LBL_SlurryVaporPressure.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SlurryVaporPressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryVaporPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryVaporPressure.Location = New System.Drawing.Point(10, 245)
        Me.LBL_SlurryVaporPressure.Name = "LBL_SlurryVaporPressure"
        Me.LBL_SlurryVaporPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryVaporPressure.Size = New System.Drawing.Size(60, 28)
        Me.LBL_SlurryVaporPressure.TabIndex = 27
        Me.LBL_SlurryVaporPressure.Text = "Vapor Pre&ssure:"
        Me.LBL_SlurryHeaderFluid.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryHeaderFluid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryHeaderFluid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryHeaderFluid.Location = New System.Drawing.Point(82, 188)
        Me.LBL_SlurryHeaderFluid.Name = "LBL_SlurryHeaderFluid"
        Me.LBL_SlurryHeaderFluid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryHeaderFluid.Size = New System.Drawing.Size(61, 13)
        Me.LBL_SlurryHeaderFluid.TabIndex = 16
        Me.LBL_SlurryHeaderFluid.Text = "Pure Fluid"
        Me.LBL_SlurryHeaderFluid.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_SlurryHeaderSlurry.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SlurryHeaderSlurry.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SlurryHeaderSlurry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SlurryHeaderSlurry.Location = New System.Drawing.Point(154, 188)
        Me.LBL_SlurryHeaderSlurry.Name = "LBL_SlurryHeaderSlurry"
        Me.LBL_SlurryHeaderSlurry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SlurryHeaderSlurry.Size = New System.Drawing.Size(59, 13)
        Me.LBL_SlurryHeaderSlurry.TabIndex = 17
        Me.LBL_SlurryHeaderSlurry.Text = "Slurry"
        Me.LBL_SlurryHeaderSlurry.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LBL_SolidAmount.AutoSize = True
        Me.LBL_SolidAmount.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidAmount.Location = New System.Drawing.Point(13, 42)
        Me.LBL_SolidAmount.Name = "LBL_SolidAmount"
        Me.LBL_SolidAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidAmount.Size = New System.Drawing.Size(111, 13)
        Me.LBL_SolidAmount.TabIndex = 2
        Me.LBL_SolidAmount.Text = "Amount Solids Added:"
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
        Me.FRM_SolidProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SolidProps.Controls.Add(Me.CHK_UseMeshData)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD100Units)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_MeshData)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD100Override)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidD100)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidD100)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidBulkModulusOverride)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidBulkModulusUnits)
        Me.FRM_SolidProps.Controls.Add(Me.TXT_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.LBL_SolidBulkModulus)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_TermVelParam)
        Me.FRM_SolidProps.Controls.Add(Me.FRM_MExponent)
        Me.FRM_SolidProps.Controls.Add(Me.CMB_SolidD85Units)
        Me.FRM_SolidProps.Controls.Add(Me.CHK_SolidD85Override)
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
        Me.FRM_SolidProps.Location = New System.Drawing.Point(10, 89)
        Me.FRM_SolidProps.Name = "FRM_SolidProps"
        Me.FRM_SolidProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SolidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SolidProps.Size = New System.Drawing.Size(351, 374)
        Me.FRM_SolidProps.TabIndex = 1
        Me.FRM_SolidProps.TabStop = False
        Me.FRM_SolidProps.Text = "Solids Specifications"
        Me.CHK_UseMeshData.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_UseMeshData.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_UseMeshData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_UseMeshData.Location = New System.Drawing.Point(761, 60)
        Me.CHK_UseMeshData.Name = "CHK_UseMeshData"
        Me.CHK_UseMeshData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_UseMeshData.Size = New System.Drawing.Size(161, 18)
        Me.CHK_UseMeshData.TabIndex = 161
        Me.CHK_UseMeshData.Text = "Use Particle Size Distribution Table"
        Me.CHK_UseMeshData.UseVisualStyleBackColor = False
        Me.CMB_SolidD100Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD100Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD100Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD100Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD100Units.Location = New System.Drawing.Point(167, 326)
        Me.CMB_SolidD100Units.Name = "CMB_SolidD100Units"
        Me.CMB_SolidD100Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD100Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD100Units.TabIndex = 25
        Me.FRM_MeshData.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_MeshData.Controls.Add(Me.LBL_SizeMeshType)
        Me.FRM_MeshData.Controls.Add(Me.CMB_SizeMeshType)
        Me.FRM_MeshData.Controls.Add(Me.TXT_CheckPct)
        Me.FRM_MeshData.Controls.Add(Me.GRD_MeshData)
        Me.FRM_MeshData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_MeshData.Location = New System.Drawing.Point(947, 4)
        Me.FRM_MeshData.Name = "FRM_MeshData"
        Me.FRM_MeshData.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_MeshData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_MeshData.Size = New System.Drawing.Size(318, 197)
        Me.FRM_MeshData.TabIndex = 160
        Me.FRM_MeshData.TabStop = False
        Me.FRM_MeshData.Text = "Particle Size Distribution"
        Me.LBL_SizeMeshType.AutoSize = True
        Me.LBL_SizeMeshType.Location = New System.Drawing.Point(25, 22)
        Me.LBL_SizeMeshType.Name = "LBL_SizeMeshType"
        Me.LBL_SizeMeshType.Size = New System.Drawing.Size(34, 13)
        Me.LBL_SizeMeshType.TabIndex = 5
        Me.LBL_SizeMeshType.Text = "Type:"
        Me.CMB_SizeMeshType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SizeMeshType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SizeMeshType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SizeMeshType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SizeMeshType.Location = New System.Drawing.Point(62, 18)
        Me.CMB_SizeMeshType.Name = "CMB_SizeMeshType"
        Me.CMB_SizeMeshType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SizeMeshType.Size = New System.Drawing.Size(220, 21)
        Me.CMB_SizeMeshType.TabIndex = 4
        Me.TXT_CheckPct.AcceptsReturn = True
        Me.TXT_CheckPct.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CheckPct.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_CheckPct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_CheckPct.Location = New System.Drawing.Point(206, 7)
        Me.TXT_CheckPct.MaxLength = 0
        Me.TXT_CheckPct.Name = "TXT_CheckPct"
        Me.TXT_CheckPct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_CheckPct.Size = New System.Drawing.Size(49, 20)
        Me.TXT_CheckPct.TabIndex = 0
        Me.TXT_CheckPct.Visible = False
        Me.GRD_MeshData.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_MeshData.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_MeshData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRD_MeshData.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_MeshData.Location = New System.Drawing.Point(13, 45)
        Me.GRD_MeshData.Name = "GRD_MeshData"
        Me.GRD_MeshData.NodeClosedPicture = Nothing
        Me.GRD_MeshData.NodeOpenPicture = Nothing
        Me.GRD_MeshData.OutlineCol = -1
        Me.GRD_MeshData.Size = New System.Drawing.Size(279, 146)
        Me.GRD_MeshData.TabIndex = 1
        Me.GRD_MeshData.TreeColor = System.Drawing.Color.DarkGray
        Me.CHK_SolidD100Override.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidD100Override.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidD100Override.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidD100Override.Location = New System.Drawing.Point(270, 330)
        Me.CHK_SolidD100Override.Name = "CHK_SolidD100Override"
        Me.CHK_SolidD100Override.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidD100Override.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidD100Override.TabIndex = 26
        Me.CHK_SolidD100Override.Text = "Override"
        Me.CHK_SolidD100Override.UseVisualStyleBackColor = False
        Me.TXT_SolidD100.AcceptsReturn = True
        Me.TXT_SolidD100.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidD100.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidD100.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidD100.Location = New System.Drawing.Point(80, 326)
        Me.TXT_SolidD100.MaxLength = 0
        Me.TXT_SolidD100.Name = "TXT_SolidD100"
        Me.TXT_SolidD100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidD100.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidD100.TabIndex = 24
        Me.LBL_SolidD100.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidD100.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidD100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidD100.Location = New System.Drawing.Point(30, 328)
        Me.LBL_SolidD100.Name = "LBL_SolidD100"
        Me.LBL_SolidD100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidD100.Size = New System.Drawing.Size(50, 18)
        Me.LBL_SolidD100.TabIndex = 23
        Me.LBL_SolidD100.Text = "&d100:"
        Me.LBL_SolidD100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CHK_SolidBulkModulusOverride.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_SolidBulkModulusOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_SolidBulkModulusOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_SolidBulkModulusOverride.Location = New System.Drawing.Point(270, 353)
        Me.CHK_SolidBulkModulusOverride.Name = "CHK_SolidBulkModulusOverride"
        Me.CHK_SolidBulkModulusOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_SolidBulkModulusOverride.Size = New System.Drawing.Size(69, 17)
        Me.CHK_SolidBulkModulusOverride.TabIndex = 22
        Me.CHK_SolidBulkModulusOverride.Text = "Override"
        Me.CHK_SolidBulkModulusOverride.UseVisualStyleBackColor = False
        Me.CMB_SolidBulkModulusUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidBulkModulusUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidBulkModulusUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidBulkModulusUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidBulkModulusUnits.Location = New System.Drawing.Point(167, 349)
        Me.CMB_SolidBulkModulusUnits.Name = "CMB_SolidBulkModulusUnits"
        Me.CMB_SolidBulkModulusUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidBulkModulusUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidBulkModulusUnits.TabIndex = 21
        Me.TXT_SolidBulkModulus.AcceptsReturn = True
        Me.TXT_SolidBulkModulus.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_SolidBulkModulus.Location = New System.Drawing.Point(80, 349)
        Me.TXT_SolidBulkModulus.MaxLength = 0
        Me.TXT_SolidBulkModulus.Name = "TXT_SolidBulkModulus"
        Me.TXT_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_SolidBulkModulus.Size = New System.Drawing.Size(77, 20)
        Me.TXT_SolidBulkModulus.TabIndex = 20
        Me.LBL_SolidBulkModulus.BackColor = System.Drawing.Color.Transparent
        Me.LBL_SolidBulkModulus.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidBulkModulus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidBulkModulus.Location = New System.Drawing.Point(3, 349)
        Me.LBL_SolidBulkModulus.Name = "LBL_SolidBulkModulus"
        Me.LBL_SolidBulkModulus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidBulkModulus.Size = New System.Drawing.Size(77, 16)
        Me.LBL_SolidBulkModulus.TabIndex = 19
        Me.LBL_SolidBulkModulus.Text = "&Bulk Modulus:"
        Me.LBL_SolidBulkModulus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.CMB_SolidD85Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD85Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD85Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD85Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD85Units.Location = New System.Drawing.Point(167, 303)
        Me.CMB_SolidD85Units.Name = "CMB_SolidD85Units"
        Me.CMB_SolidD85Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD85Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD85Units.TabIndex = 17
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
        Me.CMB_SolidD50Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidD50Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidD50Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidD50Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidD50Units.Location = New System.Drawing.Point(167, 279)
        Me.CMB_SolidD50Units.Name = "CMB_SolidD50Units"
        Me.CMB_SolidD50Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidD50Units.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidD50Units.TabIndex = 13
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
        Me.CMB_SolidDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidDensityUnits.Location = New System.Drawing.Point(167, 254)
        Me.CMB_SolidDensityUnits.Name = "CMB_SolidDensityUnits"
        Me.CMB_SolidDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidDensityUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SolidDensityUnits.TabIndex = 9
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
        Me.CMB_SolidName.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SolidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SolidName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SolidName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SolidName.Location = New System.Drawing.Point(118, 63)
        Me.CMB_SolidName.Name = "CMB_SolidName"
        Me.CMB_SolidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SolidName.Size = New System.Drawing.Size(219, 21)
        Me.CMB_SolidName.TabIndex = 3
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
        Me.OPT_SolidSource_Database.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SolidSource_Database.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SolidSource_Database.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SolidSource_Database.Location = New System.Drawing.Point(16, 65)
        Me.OPT_SolidSource_Database.Name = "OPT_SolidSource_Database"
        Me.OPT_SolidSource_Database.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SolidSource_Database.Size = New System.Drawing.Size(115, 17)
        Me.OPT_SolidSource_Database.TabIndex = 2
        Me.OPT_SolidSource_Database.TabStop = True
        Me.OPT_SolidSource_Database.Tag = "2"
        Me.OPT_SolidSource_Database.Text = "From Library"
        Me.OPT_SolidSource_Database.UseVisualStyleBackColor = False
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
        Me.LBL_SolidProps.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SolidProps.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SolidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SolidProps.Location = New System.Drawing.Point(16, 89)
        Me.LBL_SolidProps.Name = "LBL_SolidProps"
        Me.LBL_SolidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SolidProps.Size = New System.Drawing.Size(99, 14)
        Me.LBL_SolidProps.TabIndex = 4
        Me.LBL_SolidProps.Text = "Solids Properties:"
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
        Me.FRM_FluidProps.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FluidProps.Controls.Add(Me.CMB_SimpleTemperatureUnits)
        Me.FRM_FluidProps.Controls.Add(Me.TXT_SimpleTemperature)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleTempRange)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleFluidWater)
        Me.FRM_FluidProps.Controls.Add(Me.LBL_SimpleFluidName)
        Me.FRM_FluidProps.Controls.Add(Me.Label14)
        Me.FRM_FluidProps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FluidProps.Location = New System.Drawing.Point(370, 4)
        Me.FRM_FluidProps.Name = "FRM_FluidProps"
        Me.FRM_FluidProps.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FluidProps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FluidProps.Size = New System.Drawing.Size(391, 81)
        Me.FRM_FluidProps.TabIndex = 0
        Me.FRM_FluidProps.TabStop = False
        Me.FRM_FluidProps.Text = "Carrier Fluid Properties"
        Me.CMB_SimpleTemperatureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SimpleTemperatureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SimpleTemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SimpleTemperatureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SimpleTemperatureUnits.Location = New System.Drawing.Point(187, 39)
        Me.CMB_SimpleTemperatureUnits.Name = "CMB_SimpleTemperatureUnits"
        Me.CMB_SimpleTemperatureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SimpleTemperatureUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_SimpleTemperatureUnits.TabIndex = 4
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
        Me.LBL_SimpleFluidWater.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SimpleFluidWater.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SimpleFluidWater.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SimpleFluidWater.Location = New System.Drawing.Point(108, 19)
        Me.LBL_SimpleFluidWater.Name = "LBL_SimpleFluidWater"
        Me.LBL_SimpleFluidWater.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SimpleFluidWater.Size = New System.Drawing.Size(141, 16)
        Me.LBL_SimpleFluidWater.TabIndex = 1
        Me.LBL_SimpleFluidWater.Text = "RENVEVIA Standard Water (liquid)"
        Me.LBL_SimpleFluidName.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SimpleFluidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SimpleFluidName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_SimpleFluidName.Location = New System.Drawing.Point(12, 19)
        Me.LBL_SimpleFluidName.Name = "LBL_SimpleFluidName"
        Me.LBL_SimpleFluidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SimpleFluidName.Size = New System.Drawing.Size(83, 13)
        Me.LBL_SimpleFluidName.TabIndex = 0
        Me.LBL_SimpleFluidName.Text = "Fluid Name:"
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(12, 41)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(98, 18)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Te&mperature:"
        Me.SSTab_ViscosityModel.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_ViscosityModel.Appearance.PageClient.Options.UseBackColor = True
        Me.SSTab_ViscosityModel.Controls.Add(Me._FRM_TabFolder_2)
        Me.SSTab_ViscosityModel.Name = "SSTab_ViscosityModel"
        Me.SSTab_ViscosityModel.Size = New System.Drawing.Size(775, 442)
        Me.SSTab_ViscosityModel.TabVisible = True
        Me.SSTab_ViscosityModel.Text = "Viscosity Mode&l"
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
        Me._FRM_TabFolder_2.Size = New System.Drawing.Size(775, 442)
        Me._FRM_TabFolder_2.TabIndex = 0
        Me.TXT_NewtonianOnlyWarning.BackColor = System.Drawing.SystemColors.Control
        Me.TXT_NewtonianOnlyWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TXT_NewtonianOnlyWarning.ForeColor = System.Drawing.Color.Red
        Me.TXT_NewtonianOnlyWarning.Location = New System.Drawing.Point(106, 57)
        Me.TXT_NewtonianOnlyWarning.Name = "TXT_NewtonianOnlyWarning"
        Me.TXT_NewtonianOnlyWarning.Size = New System.Drawing.Size(395, 13)
        Me.TXT_NewtonianOnlyWarning.TabIndex = 5
        Me.TXT_NewtonianOnlyWarning.Text = "Note: When heat transfer is enabled only Newtonian fluids can be modeled"
        Me.FRM_Nonnewtonian.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_PlasticViscosity)
        Me.FRM_Nonnewtonian.Controls.Add(Me.CMB_ViscModelUnits_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_ViscModelValue_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.CMB_ViscModelUnits_n)
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_ViscModelValue_n)
        Me.FRM_Nonnewtonian.Controls.Add(Me.TXT_ViscModelValue_K)
        Me.FRM_Nonnewtonian.Controls.Add(Me.TXT_ViscModelValue_n)
        Me.FRM_Nonnewtonian.Controls.Add(Me.CMB_ViscModelUnits_HB)
        Me.FRM_Nonnewtonian.Controls.Add(Me.TXT_ViscModelValue_HB)
        Me.FRM_Nonnewtonian.Controls.Add(Me.LBL_ViscModelValue_HB)
        Me.FRM_Nonnewtonian.Location = New System.Drawing.Point(14, 45)
        Me.FRM_Nonnewtonian.Name = "FRM_Nonnewtonian"
        Me.FRM_Nonnewtonian.Size = New System.Drawing.Size(491, 85)
        Me.FRM_Nonnewtonian.TabIndex = 6
        Me.LBL_PlasticViscosity.AutoSize = True
        Me.LBL_PlasticViscosity.Location = New System.Drawing.Point(332, 22)
        Me.LBL_PlasticViscosity.Name = "LBL_PlasticViscosity"
        Me.LBL_PlasticViscosity.Size = New System.Drawing.Size(88, 13)
        Me.LBL_PlasticViscosity.TabIndex = 3
        Me.LBL_PlasticViscosity.Text = "(Plastic Viscosity)"
        Me.CMB_ViscModelUnits_K.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModelUnits_K.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModelUnits_K.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModelUnits_K.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModelUnits_K.Location = New System.Drawing.Point(231, 18)
        Me.CMB_ViscModelUnits_K.Name = "CMB_ViscModelUnits_K"
        Me.CMB_ViscModelUnits_K.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModelUnits_K.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ViscModelUnits_K.TabIndex = 2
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
        Me.CMB_ViscModelUnits_n.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModelUnits_n.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModelUnits_n.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModelUnits_n.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModelUnits_n.Location = New System.Drawing.Point(231, 42)
        Me.CMB_ViscModelUnits_n.Name = "CMB_ViscModelUnits_n"
        Me.CMB_ViscModelUnits_n.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModelUnits_n.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ViscModelUnits_n.TabIndex = 5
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
        Me.CMB_ViscModelUnits_HB.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ViscModelUnits_HB.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ViscModelUnits_HB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ViscModelUnits_HB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ViscModelUnits_HB.Location = New System.Drawing.Point(231, 66)
        Me.CMB_ViscModelUnits_HB.Name = "CMB_ViscModelUnits_HB"
        Me.CMB_ViscModelUnits_HB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ViscModelUnits_HB.Size = New System.Drawing.Size(95, 21)
        Me.CMB_ViscModelUnits_HB.TabIndex = 9
        Me.TXT_ViscModelValue_HB.AcceptsReturn = True
        Me.TXT_ViscModelValue_HB.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ViscModelValue_HB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_ViscModelValue_HB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_ViscModelValue_HB.Location = New System.Drawing.Point(153, 66)
        Me.TXT_ViscModelValue_HB.MaxLength = 0
        Me.TXT_ViscModelValue_HB.Name = "TXT_ViscModelValue_HB"
        Me.TXT_ViscModelValue_HB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ViscModelValue_HB.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ViscModelValue_HB.TabIndex = 8
        Me.LBL_ViscModelValue_HB.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ViscModelValue_HB.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ViscModelValue_HB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ViscModelValue_HB.Location = New System.Drawing.Point(10, 69)
        Me.LBL_ViscModelValue_HB.Name = "LBL_ViscModelValue_HB"
        Me.LBL_ViscModelValue_HB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ViscModelValue_HB.Size = New System.Drawing.Size(135, 17)
        Me.LBL_ViscModelValue_HB.TabIndex = 7
        Me.LBL_ViscModelValue_HB.Text = "&Sy:"
        Me.LBL_ViscModelValue_HB.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.BTN_EnterScaledData.Location = New System.Drawing.Point(30, 129)
        Me.BTN_EnterScaledData.Name = "BTN_EnterScaledData"
        Me.BTN_EnterScaledData.Size = New System.Drawing.Size(115, 21)
        Me.BTN_EnterScaledData.TabIndex = 0
        Me.BTN_EnterScaledData.Text = "Enter S&caled Data..."
        Me.BTN_EnterScaledData.UseVisualStyleBackColor = True
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.BTN_NSLConstantCalculation)
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.OPT_NSLConstantCalculation_Rheological)
        Me.FRM_NSLConstantCalculation.Controls.Add(Me.OPT_NSLConstantCalculation_User)
        Me.FRM_NSLConstantCalculation.Location = New System.Drawing.Point(14, 44)
        Me.FRM_NSLConstantCalculation.Name = "FRM_NSLConstantCalculation"
        Me.FRM_NSLConstantCalculation.Size = New System.Drawing.Size(214, 89)
        Me.FRM_NSLConstantCalculation.TabIndex = 3
        Me.BTN_NSLConstantCalculation.Location = New System.Drawing.Point(51, 59)
        Me.BTN_NSLConstantCalculation.Name = "BTN_NSLConstantCalculation"
        Me.BTN_NSLConstantCalculation.Size = New System.Drawing.Size(132, 21)
        Me.BTN_NSLConstantCalculation.TabIndex = 2
        Me.BTN_NSLConstantCalculation.Text = "&Calculate Constants..."
        Me.BTN_NSLConstantCalculation.UseVisualStyleBackColor = True
        Me.OPT_NSLConstantCalculation_Rheological.AutoSize = True
        Me.OPT_NSLConstantCalculation_Rheological.Location = New System.Drawing.Point(17, 40)
        Me.OPT_NSLConstantCalculation_Rheological.Name = "OPT_NSLConstantCalculation_Rheological"
        Me.OPT_NSLConstantCalculation_Rheological.Size = New System.Drawing.Size(177, 17)
        Me.OPT_NSLConstantCalculation_Rheological.TabIndex = 1
        Me.OPT_NSLConstantCalculation_Rheological.TabStop = True
        Me.OPT_NSLConstantCalculation_Rheological.Text = "Calculate from Rheolo&gical Data"
        Me.OPT_NSLConstantCalculation_Rheological.UseVisualStyleBackColor = True
        Me.OPT_NSLConstantCalculation_User.AutoSize = True
        Me.OPT_NSLConstantCalculation_User.Location = New System.Drawing.Point(17, 21)
        Me.OPT_NSLConstantCalculation_User.Name = "OPT_NSLConstantCalculation_User"
        Me.OPT_NSLConstantCalculation_User.Size = New System.Drawing.Size(137, 17)
        Me.OPT_NSLConstantCalculation_User.TabIndex = 0
        Me.OPT_NSLConstantCalculation_User.TabStop = True
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class AS_EnvironmentalProperties_LiquidUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FRM_Environment = New System.Windows.Forms.GroupBox()
        Me.BTN_PAmbientTable = New System.Windows.Forms.Button()
        Me.TXT_SubZeroDensity = New System.Windows.Forms.TextBox()
        Me.CMB_SubZeroDensityUnits = New AFTUnitComboBox()
        Me.LBL_SubZeroDensity = New System.Windows.Forms.Label()
        Me.OPT_PAmbientTable = New System.Windows.Forms.RadioButton()
        Me.OPT_SubZeroDensity = New System.Windows.Forms.RadioButton()
        Me.OPT_ConstantAmbientPressure = New System.Windows.Forms.RadioButton()
        Me.BTN_VariableG = New System.Windows.Forms.Button()
        Me.TXT_AmbientPressure = New System.Windows.Forms.TextBox()
        Me.CMB_AmbientPressureUnits = New AFTUnitComboBox()
        Me.TXT_Gravity = New System.Windows.Forms.TextBox()
        Me.LBL_AmbientPressure = New System.Windows.Forms.Label()
        Me.LBL_Gravity = New System.Windows.Forms.Label()
        Me.FRM_Transition = New System.Windows.Forms.GroupBox()
        Me.TXT_Turbulent = New System.Windows.Forms.TextBox()
        Me.TXT_Laminar = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FRM_Environment.SuspendLayout()
        Me.FRM_Transition.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_Environment
        '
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
        Me.FRM_Environment.TabIndex = 2
        Me.FRM_Environment.TabStop = False
        Me.FRM_Environment.Text = "Environmental Properties"
        '
        'BTN_PAmbientTable
        '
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
        '
        'TXT_SubZeroDensity
        '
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
        '
        'CMB_SubZeroDensityUnits
        '
        Me.CMB_SubZeroDensityUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SubZeroDensityUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SubZeroDensityUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SubZeroDensityUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SubZeroDensityUnits.Location = New System.Drawing.Point(187, 127)
        Me.CMB_SubZeroDensityUnits.Name = "CMB_SubZeroDensityUnits"
        Me.CMB_SubZeroDensityUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SubZeroDensityUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_SubZeroDensityUnits.TabIndex = 9
        '
        'LBL_SubZeroDensity
        '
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
        '
        'OPT_PAmbientTable
        '
        Me.OPT_PAmbientTable.AutoSize = True
        Me.OPT_PAmbientTable.Location = New System.Drawing.Point(15, 71)
        Me.OPT_PAmbientTable.Name = "OPT_PAmbientTable"
        Me.OPT_PAmbientTable.Size = New System.Drawing.Size(201, 17)
        Me.OPT_PAmbientTable.TabIndex = 2
        Me.OPT_PAmbientTable.TabStop = True
        Me.OPT_PAmbientTable.Text = "Ambient Pressure vs. Elevation &Table"
        Me.OPT_PAmbientTable.UseVisualStyleBackColor = True
        '
        'OPT_SubZeroDensity
        '
        Me.OPT_SubZeroDensity.AutoSize = True
        Me.OPT_SubZeroDensity.Location = New System.Drawing.Point(15, 48)
        Me.OPT_SubZeroDensity.Name = "OPT_SubZeroDensity"
        Me.OPT_SubZeroDensity.Size = New System.Drawing.Size(233, 17)
        Me.OPT_SubZeroDensity.TabIndex = 1
        Me.OPT_SubZeroDensity.TabStop = True
        Me.OPT_SubZeroDensity.Text = "Use Specified Density Below &Zero Elevation"
        Me.OPT_SubZeroDensity.UseVisualStyleBackColor = True
        '
        'OPT_ConstantAmbientPressure
        '
        Me.OPT_ConstantAmbientPressure.AutoSize = True
        Me.OPT_ConstantAmbientPressure.Location = New System.Drawing.Point(15, 25)
        Me.OPT_ConstantAmbientPressure.Name = "OPT_ConstantAmbientPressure"
        Me.OPT_ConstantAmbientPressure.Size = New System.Drawing.Size(152, 17)
        Me.OPT_ConstantAmbientPressure.TabIndex = 0
        Me.OPT_ConstantAmbientPressure.TabStop = True
        Me.OPT_ConstantAmbientPressure.Text = "&Constant Ambient Pressure"
        Me.OPT_ConstantAmbientPressure.UseVisualStyleBackColor = True
        '
        'BTN_VariableG
        '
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
        '
        'TXT_AmbientPressure
        '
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
        '
        'CMB_AmbientPressureUnits
        '
        Me.CMB_AmbientPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AmbientPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AmbientPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AmbientPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AmbientPressureUnits.Location = New System.Drawing.Point(187, 100)
        Me.CMB_AmbientPressureUnits.Name = "CMB_AmbientPressureUnits"
        Me.CMB_AmbientPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AmbientPressureUnits.Size = New System.Drawing.Size(95, 21)
        Me.CMB_AmbientPressureUnits.TabIndex = 6
        '
        'TXT_Gravity
        '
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
        '
        'LBL_AmbientPressure
        '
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
        '
        'LBL_Gravity
        '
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
        '
        'FRM_Transition
        '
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
        Me.FRM_Transition.TabIndex = 3
        Me.FRM_Transition.TabStop = False
        Me.FRM_Transition.Text = "Transition Reynolds Numbers"
        '
        'TXT_Turbulent
        '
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
        '
        'TXT_Laminar
        '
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
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(254, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "T&urbulent Flow for Reynolds Number Greater Than:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(243, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Laminar Flow for &Reynolds Number Less Than:"
        '
        'AS_EnvironmentalProperties_LiquidUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_Environment)
        Me.Controls.Add(Me.FRM_Transition)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "AS_EnvironmentalProperties_LiquidUC"
        Me.Size = New System.Drawing.Size(400, 300)
        Me.FRM_Environment.ResumeLayout(False)
        Me.FRM_Environment.PerformLayout()
        Me.FRM_Transition.ResumeLayout(False)
        Me.FRM_Transition.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents FRM_Environment As GroupBox
    Public WithEvents BTN_PAmbientTable As Button
    Public WithEvents TXT_SubZeroDensity As TextBox
    Public WithEvents CMB_SubZeroDensityUnits As AFTUnitComboBox
    Public WithEvents LBL_SubZeroDensity As Label
    Friend WithEvents OPT_PAmbientTable As RadioButton
    Friend WithEvents OPT_SubZeroDensity As RadioButton
    Friend WithEvents OPT_ConstantAmbientPressure As RadioButton
    Public WithEvents BTN_VariableG As Button
    Public WithEvents TXT_AmbientPressure As TextBox
    Public WithEvents CMB_AmbientPressureUnits As AFTUnitComboBox
    Public WithEvents TXT_Gravity As TextBox
    Public WithEvents LBL_AmbientPressure As Label
    Public WithEvents LBL_Gravity As Label
    Public WithEvents FRM_Transition As GroupBox
    Public WithEvents TXT_Turbulent As TextBox
    Public WithEvents TXT_Laminar As TextBox
    Public WithEvents Label5 As Label
    Public WithEvents Label4 As Label
End Class

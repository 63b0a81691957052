<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_SlurryModelUC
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
        Me.OPT_SlurryType_Basic = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryType_Advanced = New System.Windows.Forms.RadioButton()
        Me.FRM_CalcMethod = New System.Windows.Forms.GroupBox()
        Me.OPT_SlurryCalcMethod_Minimal = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryCalcMethod_Simplified = New System.Windows.Forms.RadioButton()
        Me.OPT_SlurryCalcMethod_Detailed = New System.Windows.Forms.RadioButton()
        Me.FRM_SlurryInputMode = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FRM_CalcMethod.SuspendLayout()
        Me.FRM_SlurryInputMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'OPT_SlurryType_Basic
        '
        Me.OPT_SlurryType_Basic.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryType_Basic.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryType_Basic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryType_Basic.Location = New System.Drawing.Point(6, 16)
        Me.OPT_SlurryType_Basic.Name = "OPT_SlurryType_Basic"
        Me.OPT_SlurryType_Basic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Basic.Size = New System.Drawing.Size(64, 64)
        Me.OPT_SlurryType_Basic.TabIndex = 0
        Me.OPT_SlurryType_Basic.TabStop = True
        Me.OPT_SlurryType_Basic.Tag = "1"
        Me.OPT_SlurryType_Basic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OPT_SlurryType_Basic.UseVisualStyleBackColor = False
        '
        'OPT_SlurryType_Advanced
        '
        Me.OPT_SlurryType_Advanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryType_Advanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryType_Advanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryType_Advanced.Location = New System.Drawing.Point(82, 16)
        Me.OPT_SlurryType_Advanced.Name = "OPT_SlurryType_Advanced"
        Me.OPT_SlurryType_Advanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryType_Advanced.Size = New System.Drawing.Size(64, 64)
        Me.OPT_SlurryType_Advanced.TabIndex = 1
        Me.OPT_SlurryType_Advanced.TabStop = True
        Me.OPT_SlurryType_Advanced.Tag = "2"
        Me.OPT_SlurryType_Advanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OPT_SlurryType_Advanced.UseVisualStyleBackColor = False
        '
        'FRM_CalcMethod
        '
        Me.FRM_CalcMethod.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Minimal)
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Simplified)
        Me.FRM_CalcMethod.Controls.Add(Me.OPT_SlurryCalcMethod_Detailed)
        Me.FRM_CalcMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_CalcMethod.Location = New System.Drawing.Point(7, 7)
        Me.FRM_CalcMethod.Name = "FRM_CalcMethod"
        Me.FRM_CalcMethod.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_CalcMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_CalcMethod.Size = New System.Drawing.Size(143, 87)
        Me.FRM_CalcMethod.TabIndex = 156
        Me.FRM_CalcMethod.TabStop = False
        Me.FRM_CalcMethod.Text = "Slurry Calculation Method"
        '
        'OPT_SlurryCalcMethod_Minimal
        '
        Me.OPT_SlurryCalcMethod_Minimal.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SlurryCalcMethod_Minimal.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_SlurryCalcMethod_Minimal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_SlurryCalcMethod_Minimal.Location = New System.Drawing.Point(16, 21)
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
        Me.OPT_SlurryCalcMethod_Simplified.Location = New System.Drawing.Point(16, 40)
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
        Me.OPT_SlurryCalcMethod_Detailed.Location = New System.Drawing.Point(16, 59)
        Me.OPT_SlurryCalcMethod_Detailed.Name = "OPT_SlurryCalcMethod_Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SlurryCalcMethod_Detailed.Size = New System.Drawing.Size(80, 17)
        Me.OPT_SlurryCalcMethod_Detailed.TabIndex = 2
        Me.OPT_SlurryCalcMethod_Detailed.TabStop = True
        Me.OPT_SlurryCalcMethod_Detailed.Tag = "2"
        Me.OPT_SlurryCalcMethod_Detailed.Text = "Detailed"
        Me.OPT_SlurryCalcMethod_Detailed.UseVisualStyleBackColor = False
        '
        'FRM_SlurryInputMode
        '
        Me.FRM_SlurryInputMode.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SlurryInputMode.Controls.Add(Me.Label2)
        Me.FRM_SlurryInputMode.Controls.Add(Me.Label1)
        Me.FRM_SlurryInputMode.Controls.Add(Me.OPT_SlurryType_Advanced)
        Me.FRM_SlurryInputMode.Controls.Add(Me.OPT_SlurryType_Basic)
        Me.FRM_SlurryInputMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SlurryInputMode.Location = New System.Drawing.Point(159, 7)
        Me.FRM_SlurryInputMode.Name = "FRM_SlurryInputMode"
        Me.FRM_SlurryInputMode.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SlurryInputMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SlurryInputMode.Size = New System.Drawing.Size(152, 102)
        Me.FRM_SlurryInputMode.TabIndex = 157
        Me.FRM_SlurryInputMode.TabStop = False
        Me.FRM_SlurryInputMode.Text = "Carrier Fluid Input Detail"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Basic (Water)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(86, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Advanced"
        '
        'AS_SlurryModelUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_SlurryInputMode)
        Me.Controls.Add(Me.FRM_CalcMethod)
        Me.Name = "AS_SlurryModelUC"
        Me.Size = New System.Drawing.Size(314, 112)
        Me.FRM_CalcMethod.ResumeLayout(False)
        Me.FRM_SlurryInputMode.ResumeLayout(False)
        Me.FRM_SlurryInputMode.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents OPT_SlurryType_Basic As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryType_Advanced As System.Windows.Forms.RadioButton
    Public WithEvents FRM_CalcMethod As System.Windows.Forms.GroupBox
    Public WithEvents OPT_SlurryCalcMethod_Minimal As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryCalcMethod_Simplified As System.Windows.Forms.RadioButton
    Public WithEvents OPT_SlurryCalcMethod_Detailed As System.Windows.Forms.RadioButton
    Public WithEvents FRM_SlurryInputMode As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class

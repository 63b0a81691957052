<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_TransientFrictionUC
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
        Me.FRM_TransientFrictionModel = New System.Windows.Forms.GroupBox()
        Me.LBL_TransientFrictionWarning2 = New System.Windows.Forms.Label()
        Me.LBL_TransientFrictionWarning1 = New System.Windows.Forms.Label()
        Me.OPT_TransientFrictionVariable = New System.Windows.Forms.RadioButton()
        Me.OPT_TransientFrictionConstant = New System.Windows.Forms.RadioButton()
        Me.FRM_RunTime = New System.Windows.Forms.GroupBox()
        Me.LBL_RunTime = New System.Windows.Forms.Label()
        Me.LBL_RunTimeHeader = New System.Windows.Forms.Label()
        Me.FRM_FileSize = New System.Windows.Forms.GroupBox()
        Me.LBL_OutputFileSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_OutputFileSize = New System.Windows.Forms.Label()
        Me.CMB_TransientFrictionVariableType = New AFTComboBox()
        Me.FRM_TransientFrictionModel.SuspendLayout()
        Me.FRM_RunTime.SuspendLayout()
        Me.FRM_FileSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_TransientFrictionModel
        '
        Me.FRM_TransientFrictionModel.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TransientFrictionModel.Controls.Add(Me.LBL_TransientFrictionWarning2)
        Me.FRM_TransientFrictionModel.Controls.Add(Me.LBL_TransientFrictionWarning1)
        Me.FRM_TransientFrictionModel.Controls.Add(Me.CMB_TransientFrictionVariableType)
        Me.FRM_TransientFrictionModel.Controls.Add(Me.OPT_TransientFrictionVariable)
        Me.FRM_TransientFrictionModel.Controls.Add(Me.OPT_TransientFrictionConstant)
        Me.FRM_TransientFrictionModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TransientFrictionModel.Location = New System.Drawing.Point(9, 8)
        Me.FRM_TransientFrictionModel.Name = "FRM_TransientFrictionModel"
        Me.FRM_TransientFrictionModel.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_TransientFrictionModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TransientFrictionModel.Size = New System.Drawing.Size(283, 98)
        Me.FRM_TransientFrictionModel.TabIndex = 15
        Me.FRM_TransientFrictionModel.TabStop = False
        Me.FRM_TransientFrictionModel.Text = "Pipe Friction During Simulation"
        '
        'LBL_TransientFrictionWarning2
        '
        Me.LBL_TransientFrictionWarning2.ForeColor = System.Drawing.Color.Blue
        Me.LBL_TransientFrictionWarning2.Location = New System.Drawing.Point(9, 75)
        Me.LBL_TransientFrictionWarning2.Name = "LBL_TransientFrictionWarning2"
        Me.LBL_TransientFrictionWarning2.Size = New System.Drawing.Size(266, 14)
        Me.LBL_TransientFrictionWarning2.TabIndex = 4
        Me.LBL_TransientFrictionWarning2.Text = "friction models. Use with caution."
        '
        'LBL_TransientFrictionWarning1
        '
        Me.LBL_TransientFrictionWarning1.ForeColor = System.Drawing.Color.Blue
        Me.LBL_TransientFrictionWarning1.Location = New System.Drawing.Point(8, 60)
        Me.LBL_TransientFrictionWarning1.Name = "LBL_TransientFrictionWarning1"
        Me.LBL_TransientFrictionWarning1.Size = New System.Drawing.Size(266, 14)
        Me.LBL_TransientFrictionWarning1.TabIndex = 3
        Me.LBL_TransientFrictionWarning1.Text = "Unsteady Brunone model is more theoretical than other"
        '
        'OPT_TransientFrictionVariable
        '
        Me.OPT_TransientFrictionVariable.AutoSize = True
        Me.OPT_TransientFrictionVariable.Location = New System.Drawing.Point(11, 39)
        Me.OPT_TransientFrictionVariable.Name = "OPT_TransientFrictionVariable"
        Me.OPT_TransientFrictionVariable.Size = New System.Drawing.Size(86, 17)
        Me.OPT_TransientFrictionVariable.TabIndex = 1
        Me.OPT_TransientFrictionVariable.TabStop = True
        Me.OPT_TransientFrictionVariable.Text = "Time Varying"
        Me.OPT_TransientFrictionVariable.UseVisualStyleBackColor = True
        '
        'OPT_TransientFrictionConstant
        '
        Me.OPT_TransientFrictionConstant.AutoSize = True
        Me.OPT_TransientFrictionConstant.Location = New System.Drawing.Point(11, 18)
        Me.OPT_TransientFrictionConstant.Name = "OPT_TransientFrictionConstant"
        Me.OPT_TransientFrictionConstant.Size = New System.Drawing.Size(67, 17)
        Me.OPT_TransientFrictionConstant.TabIndex = 0
        Me.OPT_TransientFrictionConstant.TabStop = True
        Me.OPT_TransientFrictionConstant.Text = "Constant"
        Me.OPT_TransientFrictionConstant.UseVisualStyleBackColor = True
        '
        'FRM_RunTime
        '
        Me.FRM_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FRM_RunTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTime)
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTimeHeader)
        Me.FRM_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_RunTime.Location = New System.Drawing.Point(9, 172)
        Me.FRM_RunTime.Name = "FRM_RunTime"
        Me.FRM_RunTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_RunTime.Size = New System.Drawing.Size(226, 48)
        Me.FRM_RunTime.TabIndex = 17
        Me.FRM_RunTime.TabStop = False
        Me.FRM_RunTime.Text = "Estimated Run Time "
        '
        'LBL_RunTime
        '
        Me.LBL_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_RunTime.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTime.Location = New System.Drawing.Point(88, 21)
        Me.LBL_RunTime.Name = "LBL_RunTime"
        Me.LBL_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTime.Size = New System.Drawing.Size(121, 14)
        Me.LBL_RunTime.TabIndex = 1
        Me.LBL_RunTime.Text = "Not Determined Yet"
        '
        'LBL_RunTimeHeader
        '
        Me.LBL_RunTimeHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_RunTimeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_RunTimeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_RunTimeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_RunTimeHeader.Location = New System.Drawing.Point(14, 21)
        Me.LBL_RunTimeHeader.Name = "LBL_RunTimeHeader"
        Me.LBL_RunTimeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_RunTimeHeader.Size = New System.Drawing.Size(89, 14)
        Me.LBL_RunTimeHeader.TabIndex = 0
        Me.LBL_RunTimeHeader.Text = "Run Time:"
        '
        'FRM_FileSize
        '
        Me.FRM_FileSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FRM_FileSize.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSizeHeader)
        Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSize)
        Me.FRM_FileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_FileSize.Location = New System.Drawing.Point(9, 118)
        Me.FRM_FileSize.Name = "FRM_FileSize"
        Me.FRM_FileSize.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FileSize.Size = New System.Drawing.Size(226, 48)
        Me.FRM_FileSize.TabIndex = 16
        Me.FRM_FileSize.TabStop = False
        Me.FRM_FileSize.Text = "Estimated Output File Size"
        '
        'LBL_OutputFileSizeHeader
        '
        Me.LBL_OutputFileSizeHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_OutputFileSizeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_OutputFileSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutputFileSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutputFileSizeHeader.Location = New System.Drawing.Point(15, 21)
        Me.LBL_OutputFileSizeHeader.Name = "LBL_OutputFileSizeHeader"
        Me.LBL_OutputFileSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutputFileSizeHeader.Size = New System.Drawing.Size(58, 14)
        Me.LBL_OutputFileSizeHeader.TabIndex = 0
        Me.LBL_OutputFileSizeHeader.Text = "File Size:"
        '
        'LBL_OutputFileSize
        '
        Me.LBL_OutputFileSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_OutputFileSize.BackColor = System.Drawing.Color.Transparent
        Me.LBL_OutputFileSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutputFileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutputFileSize.Location = New System.Drawing.Point(88, 21)
        Me.LBL_OutputFileSize.Name = "LBL_OutputFileSize"
        Me.LBL_OutputFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutputFileSize.Size = New System.Drawing.Size(121, 14)
        Me.LBL_OutputFileSize.TabIndex = 1
        Me.LBL_OutputFileSize.Text = "Not Determined Yet"
        '
        'CMB_TransientFrictionVariableType
        '
        Me.CMB_TransientFrictionVariableType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TransientFrictionVariableType.FormattingEnabled = True
        Me.CMB_TransientFrictionVariableType.Location = New System.Drawing.Point(103, 37)
        Me.CMB_TransientFrictionVariableType.Name = "CMB_TransientFrictionVariableType"
        Me.CMB_TransientFrictionVariableType.Size = New System.Drawing.Size(171, 21)
        Me.CMB_TransientFrictionVariableType.TabIndex = 2
        '
        'AS_TransientFrictionUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_RunTime)
        Me.Controls.Add(Me.FRM_FileSize)
        Me.Controls.Add(Me.FRM_TransientFrictionModel)
        Me.MinimumSize = New System.Drawing.Size(400, 229)
        Me.Name = "AS_TransientFrictionUC"
        Me.Size = New System.Drawing.Size(400, 231)
        Me.FRM_TransientFrictionModel.ResumeLayout(False)
        Me.FRM_TransientFrictionModel.PerformLayout()
        Me.FRM_RunTime.ResumeLayout(False)
        Me.FRM_FileSize.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FRM_TransientFrictionModel As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_TransientFrictionWarning2 As System.Windows.Forms.Label
    Friend WithEvents LBL_TransientFrictionWarning1 As System.Windows.Forms.Label
    Friend WithEvents CMB_TransientFrictionVariableType As AFTComboBox
    Friend WithEvents OPT_TransientFrictionVariable As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_TransientFrictionConstant As System.Windows.Forms.RadioButton
    Public WithEvents FRM_RunTime As System.Windows.Forms.GroupBox
    Public WithEvents LBL_RunTime As System.Windows.Forms.Label
    Public WithEvents LBL_RunTimeHeader As System.Windows.Forms.Label
    Public WithEvents FRM_FileSize As System.Windows.Forms.GroupBox
    Public WithEvents LBL_OutputFileSizeHeader As System.Windows.Forms.Label
    Public WithEvents LBL_OutputFileSize As System.Windows.Forms.Label
End Class

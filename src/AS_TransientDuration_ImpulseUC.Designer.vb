<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_TransientDuration_ImpulseUC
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
        Me.components = New System.ComponentModel.Container()
        Me.FRM_Output = New System.Windows.Forms.GroupBox()
        Me.OPT_OutFileFrequency_Selected = New System.Windows.Forms.RadioButton()
        Me.OPT_OutFileFrequency_Every = New System.Windows.Forms.RadioButton()
        Me.CMB_OutputFrequency = New AFTComboBox()
        Me.LBL_OutFileFrequency = New System.Windows.Forms.Label()
        Me.FRM_SimulationTime = New System.Windows.Forms.GroupBox()
        Me.PIC_Undefined = New System.Windows.Forms.PictureBox()
        Me.TXT_StartTime = New System.Windows.Forms.TextBox()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.CMB_TimeUnits = New AFTUnitComboBox()
        Me.LBL_StartTime = New System.Windows.Forms.Label()
        Me.LBL_EndTime = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_TotalTimeSteps = New System.Windows.Forms.Label()
        Me.LBL_TotalTimeStepsHeader = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSize = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_RunTime = New System.Windows.Forms.GroupBox()
        Me.LBL_RunTime = New System.Windows.Forms.Label()
        Me.LBL_RunTimeHeader = New System.Windows.Forms.Label()
        Me.FRM_FileSize = New System.Windows.Forms.GroupBox()
        Me.LBL_OutputFileSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_OutputFileSize = New System.Windows.Forms.Label()
        Me.FRM_TimeSimulation = New System.Windows.Forms.GroupBox()
        Me.OPT_Transient = New System.Windows.Forms.RadioButton()
        Me.OPT_SteadyOnly = New System.Windows.Forms.RadioButton()
        Me.FRM_Output.SuspendLayout()
        Me.FRM_SimulationTime.SuspendLayout()
        CType(Me.PIC_Undefined, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_RunTime.SuspendLayout()
        Me.FRM_FileSize.SuspendLayout()
        Me.FRM_TimeSimulation.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_Output
        '
        Me.FRM_Output.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Output.Controls.Add(Me.OPT_OutFileFrequency_Selected)
        Me.FRM_Output.Controls.Add(Me.OPT_OutFileFrequency_Every)
        Me.FRM_Output.Controls.Add(Me.CMB_OutputFrequency)
        Me.FRM_Output.Controls.Add(Me.LBL_OutFileFrequency)
        Me.FRM_Output.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Output.Location = New System.Drawing.Point(9, 182)
        Me.FRM_Output.Name = "FRM_Output"
        Me.FRM_Output.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Output.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Output.Size = New System.Drawing.Size(261, 63)
        Me.FRM_Output.TabIndex = 3
        Me.FRM_Output.TabStop = False
        Me.FRM_Output.Text = "Sa&ve Output To File"
        '
        'OPT_OutFileFrequency_Selected
        '
        Me.OPT_OutFileFrequency_Selected.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Selected.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Selected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Selected.Location = New System.Drawing.Point(12, 35)
        Me.OPT_OutFileFrequency_Selected.Name = "OPT_OutFileFrequency_Selected"
        Me.OPT_OutFileFrequency_Selected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Selected.Size = New System.Drawing.Size(55, 19)
        Me.OPT_OutFileFrequency_Selected.TabIndex = 1
        Me.OPT_OutFileFrequency_Selected.TabStop = True
        Me.OPT_OutFileFrequency_Selected.Tag = "1"
        Me.OPT_OutFileFrequency_Selected.Text = "Ever&y"
        Me.OPT_OutFileFrequency_Selected.UseVisualStyleBackColor = False
        '
        'OPT_OutFileFrequency_Every
        '
        Me.OPT_OutFileFrequency_Every.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_OutFileFrequency_Every.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_OutFileFrequency_Every.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_OutFileFrequency_Every.Location = New System.Drawing.Point(12, 17)
        Me.OPT_OutFileFrequency_Every.Name = "OPT_OutFileFrequency_Every"
        Me.OPT_OutFileFrequency_Every.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_OutFileFrequency_Every.Size = New System.Drawing.Size(108, 17)
        Me.OPT_OutFileFrequency_Every.TabIndex = 0
        Me.OPT_OutFileFrequency_Every.TabStop = True
        Me.OPT_OutFileFrequency_Every.Tag = "0"
        Me.OPT_OutFileFrequency_Every.Text = "E&very Time Step"
        Me.OPT_OutFileFrequency_Every.UseVisualStyleBackColor = False
        '
        'CMB_OutputFrequency
        '
        Me.CMB_OutputFrequency.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_OutputFrequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_OutputFrequency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_OutputFrequency.Location = New System.Drawing.Point(72, 35)
        Me.CMB_OutputFrequency.Name = "CMB_OutputFrequency"
        Me.CMB_OutputFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_OutputFrequency.Size = New System.Drawing.Size(52, 21)
        Me.CMB_OutputFrequency.TabIndex = 2
        '
        'LBL_OutFileFrequency
        '
        Me.LBL_OutFileFrequency.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_OutFileFrequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_OutFileFrequency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_OutFileFrequency.Location = New System.Drawing.Point(132, 39)
        Me.LBL_OutFileFrequency.Name = "LBL_OutFileFrequency"
        Me.LBL_OutFileFrequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_OutFileFrequency.Size = New System.Drawing.Size(84, 19)
        Me.LBL_OutFileFrequency.TabIndex = 3
        Me.LBL_OutFileFrequency.Text = "Time Steps"
        '
        'FRM_SimulationTime
        '
        Me.FRM_SimulationTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SimulationTime.Controls.Add(Me.PIC_Undefined)
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_StartTime)
        Me.FRM_SimulationTime.Controls.Add(Me.TXT_StopTime)
        Me.FRM_SimulationTime.Controls.Add(Me.CMB_TimeUnits)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_StartTime)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_EndTime)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_TimeStepSizeHeader)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_TotalTimeSteps)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_TotalTimeStepsHeader)
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_TimeStepSize)
        Me.FRM_SimulationTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_SimulationTime.Location = New System.Drawing.Point(9, 67)
        Me.FRM_SimulationTime.Name = "FRM_SimulationTime"
        Me.FRM_SimulationTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SimulationTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SimulationTime.Size = New System.Drawing.Size(261, 109)
        Me.FRM_SimulationTime.TabIndex = 2
        Me.FRM_SimulationTime.TabStop = False
        Me.FRM_SimulationTime.Text = "Simulation Duration"
        '
        'PIC_Undefined
        '
        Me.PIC_Undefined.Location = New System.Drawing.Point(189, 70)
        Me.PIC_Undefined.Name = "PIC_Undefined"
        Me.PIC_Undefined.Size = New System.Drawing.Size(16, 16)
        Me.PIC_Undefined.TabIndex = 4
        Me.PIC_Undefined.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PIC_Undefined, "Sectioning must be defined in order to calculate Step Size and complete Simulation" &
        " Duration")
        Me.PIC_Undefined.Visible = False
        '
        'TXT_StartTime
        '
        Me.TXT_StartTime.AcceptsReturn = True
        Me.TXT_StartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StartTime.Location = New System.Drawing.Point(81, 20)
        Me.TXT_StartTime.MaxLength = 0
        Me.TXT_StartTime.Name = "TXT_StartTime"
        Me.TXT_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StartTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StartTime.TabIndex = 1
        '
        'TXT_StopTime
        '
        Me.TXT_StopTime.AcceptsReturn = True
        Me.TXT_StopTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StopTime.Location = New System.Drawing.Point(81, 43)
        Me.TXT_StopTime.MaxLength = 0
        Me.TXT_StopTime.Name = "TXT_StopTime"
        Me.TXT_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StopTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_StopTime.TabIndex = 4
        '
        'CMB_TimeUnits
        '
        Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(149, 20)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(91, 21)
        Me.CMB_TimeUnits.TabIndex = 2
        '
        'LBL_StartTime
        '
        Me.LBL_StartTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_StartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StartTime.Location = New System.Drawing.Point(11, 24)
        Me.LBL_StartTime.Name = "LBL_StartTime"
        Me.LBL_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StartTime.Size = New System.Drawing.Size(70, 14)
        Me.LBL_StartTime.TabIndex = 0
        Me.LBL_StartTime.Text = "&Start Time:"
        '
        'LBL_EndTime
        '
        Me.LBL_EndTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_EndTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_EndTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_EndTime.Location = New System.Drawing.Point(11, 45)
        Me.LBL_EndTime.Name = "LBL_EndTime"
        Me.LBL_EndTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_EndTime.Size = New System.Drawing.Size(70, 14)
        Me.LBL_EndTime.TabIndex = 3
        Me.LBL_EndTime.Text = "Stop Tim&e:"
        '
        'LBL_TimeStepSizeHeader
        '
        Me.LBL_TimeStepSizeHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TimeStepSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepSizeHeader.Location = New System.Drawing.Point(11, 69)
        Me.LBL_TimeStepSizeHeader.Name = "LBL_TimeStepSizeHeader"
        Me.LBL_TimeStepSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStepSizeHeader.Size = New System.Drawing.Size(160, 18)
        Me.LBL_TimeStepSizeHeader.TabIndex = 5
        Me.LBL_TimeStepSizeHeader.Text = "Time Step Size (sec.):"
        '
        'LBL_TotalTimeSteps
        '
        Me.LBL_TotalTimeSteps.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeSteps.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeSteps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeSteps.Location = New System.Drawing.Point(178, 88)
        Me.LBL_TotalTimeSteps.Name = "LBL_TotalTimeSteps"
        Me.LBL_TotalTimeSteps.Size = New System.Drawing.Size(83, 18)
        Me.LBL_TotalTimeSteps.TabIndex = 8
        Me.LBL_TotalTimeSteps.Text = "Not Determined Yet"
        Me.LBL_TotalTimeSteps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBL_TotalTimeStepsHeader
        '
        Me.LBL_TotalTimeStepsHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeStepsHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeStepsHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeStepsHeader.Location = New System.Drawing.Point(11, 88)
        Me.LBL_TotalTimeStepsHeader.Name = "LBL_TotalTimeStepsHeader"
        Me.LBL_TotalTimeStepsHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TotalTimeStepsHeader.Size = New System.Drawing.Size(151, 18)
        Me.LBL_TotalTimeStepsHeader.TabIndex = 7
        Me.LBL_TotalTimeStepsHeader.Text = "Total Time Steps:"
        '
        'LBL_TimeStepSize
        '
        Me.LBL_TimeStepSize.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TimeStepSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepSize.Location = New System.Drawing.Point(178, 69)
        Me.LBL_TimeStepSize.Name = "LBL_TimeStepSize"
        Me.LBL_TimeStepSize.Size = New System.Drawing.Size(83, 19)
        Me.LBL_TimeStepSize.TabIndex = 6
        Me.LBL_TimeStepSize.Text = "Not Determined Yet"
        Me.LBL_TimeStepSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_RunTime
        '
        Me.FRM_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FRM_RunTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTime)
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTimeHeader)
        Me.FRM_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_RunTime.Location = New System.Drawing.Point(9, 308)
        Me.FRM_RunTime.Name = "FRM_RunTime"
        Me.FRM_RunTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_RunTime.Size = New System.Drawing.Size(226, 48)
        Me.FRM_RunTime.TabIndex = 9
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
        Me.FRM_FileSize.Location = New System.Drawing.Point(9, 254)
        Me.FRM_FileSize.Name = "FRM_FileSize"
        Me.FRM_FileSize.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FileSize.Size = New System.Drawing.Size(226, 48)
        Me.FRM_FileSize.TabIndex = 8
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
        'FRM_TimeSimulation
        '
        Me.FRM_TimeSimulation.Controls.Add(Me.OPT_Transient)
        Me.FRM_TimeSimulation.Controls.Add(Me.OPT_SteadyOnly)
        Me.FRM_TimeSimulation.Location = New System.Drawing.Point(9, 4)
        Me.FRM_TimeSimulation.Name = "FRM_TimeSimulation"
        Me.FRM_TimeSimulation.Size = New System.Drawing.Size(188, 56)
        Me.FRM_TimeSimulation.TabIndex = 10
        Me.FRM_TimeSimulation.TabStop = False
        Me.FRM_TimeSimulation.Text = "Time Simulation"
        '
        'OPT_Transient
        '
        Me.OPT_Transient.AutoSize = True
        Me.OPT_Transient.Location = New System.Drawing.Point(108, 25)
        Me.OPT_Transient.Name = "OPT_Transient"
        Me.OPT_Transient.Size = New System.Drawing.Size(69, 17)
        Me.OPT_Transient.TabIndex = 1
        Me.OPT_Transient.TabStop = True
        Me.OPT_Transient.Text = "Transient"
        Me.OPT_Transient.UseVisualStyleBackColor = True
        '
        'OPT_SteadyOnly
        '
        Me.OPT_SteadyOnly.AutoSize = True
        Me.OPT_SteadyOnly.Location = New System.Drawing.Point(12, 25)
        Me.OPT_SteadyOnly.Name = "OPT_SteadyOnly"
        Me.OPT_SteadyOnly.Size = New System.Drawing.Size(82, 17)
        Me.OPT_SteadyOnly.TabIndex = 0
        Me.OPT_SteadyOnly.TabStop = True
        Me.OPT_SteadyOnly.Text = "Steady Only"
        Me.OPT_SteadyOnly.UseVisualStyleBackColor = True
        '
        'AS_TransientDuration_ImpulseUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_TimeSimulation)
        Me.Controls.Add(Me.FRM_RunTime)
        Me.Controls.Add(Me.FRM_FileSize)
        Me.Controls.Add(Me.FRM_Output)
        Me.Controls.Add(Me.FRM_SimulationTime)
        Me.MinimumSize = New System.Drawing.Size(400, 367)
        Me.Name = "AS_TransientDuration_ImpulseUC"
        Me.Size = New System.Drawing.Size(400, 367)
        Me.FRM_Output.ResumeLayout(False)
        Me.FRM_SimulationTime.ResumeLayout(False)
        Me.FRM_SimulationTime.PerformLayout()
        CType(Me.PIC_Undefined, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_RunTime.ResumeLayout(False)
        Me.FRM_FileSize.ResumeLayout(False)
        Me.FRM_TimeSimulation.ResumeLayout(False)
        Me.FRM_TimeSimulation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FRM_Output As GroupBox
    Public WithEvents OPT_OutFileFrequency_Selected As RadioButton
    Public WithEvents OPT_OutFileFrequency_Every As RadioButton
    Public WithEvents CMB_OutputFrequency As AFTComboBox
    Public WithEvents LBL_OutFileFrequency As Label
    Public WithEvents FRM_SimulationTime As GroupBox
    Public WithEvents TXT_StartTime As TextBox
    Public WithEvents TXT_StopTime As TextBox
    Public WithEvents CMB_TimeUnits As AFTUnitComboBox
    Public WithEvents LBL_StartTime As Label
    Public WithEvents LBL_EndTime As Label
    Public WithEvents LBL_TimeStepSizeHeader As Label
    Public WithEvents LBL_TotalTimeSteps As Label
    Public WithEvents LBL_TotalTimeStepsHeader As Label
    Public WithEvents LBL_TimeStepSize As Label
    Friend WithEvents PIC_Undefined As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Public WithEvents FRM_RunTime As GroupBox
    Public WithEvents LBL_RunTime As Label
    Public WithEvents LBL_RunTimeHeader As Label
    Public WithEvents FRM_FileSize As GroupBox
    Public WithEvents LBL_OutputFileSizeHeader As Label
    Public WithEvents LBL_OutputFileSize As Label
    Friend WithEvents FRM_TimeSimulation As GroupBox
    Friend WithEvents OPT_Transient As RadioButton
    Friend WithEvents OPT_SteadyOnly As RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimulationDuration_UC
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
        Me.FRM_SimulationTime = New System.Windows.Forms.GroupBox()
        Me.TXT_StartTime = New System.Windows.Forms.TextBox()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.CMB_TimeUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_StartTime = New System.Windows.Forms.Label()
        Me.LBL_EndTime = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_TotalTimeSteps = New System.Windows.Forms.Label()
        Me.LBL_TotalTimeStepsHeader = New System.Windows.Forms.Label()
        Me.LBL_TimeStepSize = New System.Windows.Forms.Label()
        Me.LBL_DisableInfo = New System.Windows.Forms.Label()
        Me.FRM_SimulationTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_SimulationTime
        '
        Me.FRM_SimulationTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_SimulationTime.Controls.Add(Me.LBL_DisableInfo)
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
        Me.FRM_SimulationTime.Location = New System.Drawing.Point(3, 3)
        Me.FRM_SimulationTime.Name = "FRM_SimulationTime"
        Me.FRM_SimulationTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_SimulationTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_SimulationTime.Size = New System.Drawing.Size(261, 109)
        Me.FRM_SimulationTime.TabIndex = 0
        Me.FRM_SimulationTime.TabStop = False
        Me.FRM_SimulationTime.Text = "Simulation Duration"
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
        Me.LBL_EndTime.Size = New System.Drawing.Size(70, 20)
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
        Me.LBL_TimeStepSizeHeader.Size = New System.Drawing.Size(96, 18)
        Me.LBL_TimeStepSizeHeader.TabIndex = 5
        Me.LBL_TimeStepSizeHeader.Text = "Time Step (sec):"
        '
        'LBL_TotalTimeSteps
        '
        Me.LBL_TotalTimeSteps.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeSteps.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeSteps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeSteps.Location = New System.Drawing.Point(107, 88)
        Me.LBL_TotalTimeSteps.Name = "LBL_TotalTimeSteps"
        Me.LBL_TotalTimeSteps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TotalTimeSteps.Size = New System.Drawing.Size(115, 18)
        Me.LBL_TotalTimeSteps.TabIndex = 8
        Me.LBL_TotalTimeSteps.Text = "Not Determined Yet"
        '
        'LBL_TotalTimeStepsHeader
        '
        Me.LBL_TotalTimeStepsHeader.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TotalTimeStepsHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TotalTimeStepsHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TotalTimeStepsHeader.Location = New System.Drawing.Point(11, 88)
        Me.LBL_TotalTimeStepsHeader.Name = "LBL_TotalTimeStepsHeader"
        Me.LBL_TotalTimeStepsHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TotalTimeStepsHeader.Size = New System.Drawing.Size(96, 18)
        Me.LBL_TotalTimeStepsHeader.TabIndex = 7
        Me.LBL_TotalTimeStepsHeader.Text = "Total Time Steps:"
        '
        'LBL_TimeStepSize
        '
        Me.LBL_TimeStepSize.BackColor = System.Drawing.Color.Transparent
        Me.LBL_TimeStepSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TimeStepSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TimeStepSize.Location = New System.Drawing.Point(107, 69)
        Me.LBL_TimeStepSize.Name = "LBL_TimeStepSize"
        Me.LBL_TimeStepSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TimeStepSize.Size = New System.Drawing.Size(115, 18)
        Me.LBL_TimeStepSize.TabIndex = 6
        Me.LBL_TimeStepSize.Text = "Not Determined Yet"
        '
        'LBL_DisableInfo
        '
        Me.LBL_DisableInfo.AutoSize = True
        Me.LBL_DisableInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_DisableInfo.ForeColor = System.Drawing.Color.Blue
        Me.LBL_DisableInfo.Location = New System.Drawing.Point(146, 46)
        Me.LBL_DisableInfo.Name = "LBL_DisableInfo"
        Me.LBL_DisableInfo.Size = New System.Drawing.Size(114, 13)
        Me.LBL_DisableInfo.TabIndex = 341
        Me.LBL_DisableInfo.Text = "(Why is this Disabled?)"
        Me.LBL_DisableInfo.Visible = False
        '
        'SimulationDuration_UC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.FRM_SimulationTime)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SimulationDuration_UC"
        Me.Size = New System.Drawing.Size(282, 142)
        Me.FRM_SimulationTime.ResumeLayout(False)
        Me.FRM_SimulationTime.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FRM_SimulationTime As System.Windows.Forms.GroupBox
    Public WithEvents TXT_StartTime As System.Windows.Forms.TextBox
    Public WithEvents TXT_StopTime As System.Windows.Forms.TextBox
    Public WithEvents CMB_TimeUnits As AFTUnitComboBox
    Public WithEvents LBL_StartTime As System.Windows.Forms.Label
    Public WithEvents LBL_EndTime As System.Windows.Forms.Label
    Public WithEvents LBL_TimeStepSizeHeader As System.Windows.Forms.Label
    Public WithEvents LBL_TotalTimeSteps As System.Windows.Forms.Label
    Public WithEvents LBL_TotalTimeStepsHeader As System.Windows.Forms.Label
    Public WithEvents LBL_TimeStepSize As System.Windows.Forms.Label
    Friend WithEvents LBL_DisableInfo As Label
End Class

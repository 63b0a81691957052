<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntegrationQuery_Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CMB_ResultsUnits As AFTUnitComboBox
    Public WithEvents TXT_Results As System.Windows.Forms.TextBox
    Public WithEvents BTN_Integrate As System.Windows.Forms.Button
    Public WithEvents OPT_StartStopTime_AllTimes As System.Windows.Forms.RadioButton
    Public WithEvents OPT_StartStopTime_UserSpecified As System.Windows.Forms.RadioButton
    Public WithEvents CMB_TimeUnits As AFTUnitComboBox
    Public WithEvents TXT_StartTime As System.Windows.Forms.TextBox
    Public WithEvents TXT_StopTime As System.Windows.Forms.TextBox
    Public WithEvents LBL_StartTime As System.Windows.Forms.Label
    Public WithEvents LBL_StopTime As System.Windows.Forms.Label
    Public WithEvents FRM_StartStopTime As System.Windows.Forms.GroupBox
    Public WithEvents FRM_TimeFrame As System.Windows.Forms.GroupBox
    Public WithEvents LST_ParametersTransientPipeData As AFTListBox
    Public WithEvents BTN_Close As System.Windows.Forms.Button
    Public WithEvents TVW_PipeSections As System.Windows.Forms.TreeView
    Public WithEvents LBL_Results As System.Windows.Forms.Label
    Public WithEvents LBL_ParametersSelectedPipeSolutions As System.Windows.Forms.Label
    Public WithEvents LBL_PipeSectionHeader As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.TXT_Results = New System.Windows.Forms.TextBox()
        Me.BTN_Integrate = New System.Windows.Forms.Button()
        Me.FRM_TimeFrame = New System.Windows.Forms.GroupBox()
        Me.OPT_StartStopTime_AllTimes = New System.Windows.Forms.RadioButton()
        Me.OPT_StartStopTime_UserSpecified = New System.Windows.Forms.RadioButton()
        Me.FRM_StartStopTime = New System.Windows.Forms.GroupBox()
        Me.CMB_TimeUnits = New AFTUnitComboBox()
        Me.TXT_StartTime = New System.Windows.Forms.TextBox()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.LBL_StartTime = New System.Windows.Forms.Label()
        Me.LBL_StopTime = New System.Windows.Forms.Label()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.TVW_PipeSections = New System.Windows.Forms.TreeView()
        Me.LBL_Results = New System.Windows.Forms.Label()
        Me.LBL_ParametersSelectedPipeSolutions = New System.Windows.Forms.Label()
        Me.LBL_PipeSectionHeader = New System.Windows.Forms.Label()
        Me.CMB_ResultsUnits = New AFTUnitComboBox()
        Me.LST_ParametersTransientPipeData = New AFTListBox()
        Me.FRM_TimeFrame.SuspendLayout()
        Me.FRM_StartStopTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT_Results
        '
        Me.TXT_Results.AcceptsReturn = True
        Me.TXT_Results.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Results.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_Results.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_Results.Location = New System.Drawing.Point(151, 283)
        Me.TXT_Results.MaxLength = 0
        Me.TXT_Results.Name = "TXT_Results"
        Me.TXT_Results.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_Results.Size = New System.Drawing.Size(68, 20)
        Me.TXT_Results.TabIndex = 7
        '
        'BTN_Integrate
        '
        Me.BTN_Integrate.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Integrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Integrate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Integrate.Location = New System.Drawing.Point(179, 231)
        Me.BTN_Integrate.Name = "BTN_Integrate"
        Me.BTN_Integrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Integrate.Size = New System.Drawing.Size(118, 25)
        Me.BTN_Integrate.TabIndex = 5
        Me.BTN_Integrate.Text = "&Perform Integration"
        Me.BTN_Integrate.UseVisualStyleBackColor = False
        '
        'FRM_TimeFrame
        '
        Me.FRM_TimeFrame.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_TimeFrame.Controls.Add(Me.OPT_StartStopTime_AllTimes)
        Me.FRM_TimeFrame.Controls.Add(Me.OPT_StartStopTime_UserSpecified)
        Me.FRM_TimeFrame.Controls.Add(Me.FRM_StartStopTime)
        Me.FRM_TimeFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_TimeFrame.Location = New System.Drawing.Point(243, 97)
        Me.FRM_TimeFrame.Name = "FRM_TimeFrame"
        Me.FRM_TimeFrame.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_TimeFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_TimeFrame.Size = New System.Drawing.Size(245, 119)
        Me.FRM_TimeFrame.TabIndex = 4
        Me.FRM_TimeFrame.TabStop = False
        Me.FRM_TimeFrame.Text = "Time Frame for Integration"
        '
        'OPT_StartStopTime_AllTimes
        '
        Me.OPT_StartStopTime_AllTimes.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartStopTime_AllTimes.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartStopTime_AllTimes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartStopTime_AllTimes.Location = New System.Drawing.Point(15, 16)
        Me.OPT_StartStopTime_AllTimes.Name = "OPT_StartStopTime_AllTimes"
        Me.OPT_StartStopTime_AllTimes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartStopTime_AllTimes.Size = New System.Drawing.Size(80, 18)
        Me.OPT_StartStopTime_AllTimes.TabIndex = 0
        Me.OPT_StartStopTime_AllTimes.TabStop = True
        Me.OPT_StartStopTime_AllTimes.Tag = "0"
        Me.OPT_StartStopTime_AllTimes.Text = "All &Times"
        Me.OPT_StartStopTime_AllTimes.UseVisualStyleBackColor = False
        '
        'OPT_StartStopTime_UserSpecified
        '
        Me.OPT_StartStopTime_UserSpecified.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_StartStopTime_UserSpecified.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_StartStopTime_UserSpecified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_StartStopTime_UserSpecified.Location = New System.Drawing.Point(15, 33)
        Me.OPT_StartStopTime_UserSpecified.Name = "OPT_StartStopTime_UserSpecified"
        Me.OPT_StartStopTime_UserSpecified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_StartStopTime_UserSpecified.Size = New System.Drawing.Size(152, 18)
        Me.OPT_StartStopTime_UserSpecified.TabIndex = 2
        Me.OPT_StartStopTime_UserSpecified.TabStop = True
        Me.OPT_StartStopTime_UserSpecified.Tag = "1"
        Me.OPT_StartStopTime_UserSpecified.Text = "&User Specified Time Frame"
        Me.OPT_StartStopTime_UserSpecified.UseVisualStyleBackColor = False
        '
        'FRM_StartStopTime
        '
        Me.FRM_StartStopTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_StartStopTime.Controls.Add(Me.CMB_TimeUnits)
        Me.FRM_StartStopTime.Controls.Add(Me.TXT_StartTime)
        Me.FRM_StartStopTime.Controls.Add(Me.TXT_StopTime)
        Me.FRM_StartStopTime.Controls.Add(Me.LBL_StartTime)
        Me.FRM_StartStopTime.Controls.Add(Me.LBL_StopTime)
        Me.FRM_StartStopTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_StartStopTime.Location = New System.Drawing.Point(9, 35)
        Me.FRM_StartStopTime.Name = "FRM_StartStopTime"
        Me.FRM_StartStopTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_StartStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_StartStopTime.Size = New System.Drawing.Size(215, 74)
        Me.FRM_StartStopTime.TabIndex = 1
        Me.FRM_StartStopTime.TabStop = False
        '
        'CMB_TimeUnits
        '
        Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(49, 44)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(87, 21)
        Me.CMB_TimeUnits.TabIndex = 4
        '
        'TXT_StartTime
        '
        Me.TXT_StartTime.AcceptsReturn = True
        Me.TXT_StartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StartTime.Location = New System.Drawing.Point(49, 19)
        Me.TXT_StartTime.MaxLength = 0
        Me.TXT_StartTime.Name = "TXT_StartTime"
        Me.TXT_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StartTime.Size = New System.Drawing.Size(49, 20)
        Me.TXT_StartTime.TabIndex = 1
        '
        'TXT_StopTime
        '
        Me.TXT_StopTime.AcceptsReturn = True
        Me.TXT_StopTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StopTime.Location = New System.Drawing.Point(151, 19)
        Me.TXT_StopTime.MaxLength = 0
        Me.TXT_StopTime.Name = "TXT_StopTime"
        Me.TXT_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StopTime.Size = New System.Drawing.Size(49, 20)
        Me.TXT_StopTime.TabIndex = 3
        '
        'LBL_StartTime
        '
        Me.LBL_StartTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_StartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StartTime.Location = New System.Drawing.Point(15, 22)
        Me.LBL_StartTime.Name = "LBL_StartTime"
        Me.LBL_StartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StartTime.Size = New System.Drawing.Size(40, 17)
        Me.LBL_StartTime.TabIndex = 0
        Me.LBL_StartTime.Text = "Sta&rt:"
        '
        'LBL_StopTime
        '
        Me.LBL_StopTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_StopTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_StopTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_StopTime.Location = New System.Drawing.Point(116, 22)
        Me.LBL_StopTime.Name = "LBL_StopTime"
        Me.LBL_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_StopTime.Size = New System.Drawing.Size(40, 17)
        Me.LBL_StopTime.TabIndex = 2
        Me.LBL_StopTime.Text = "St&op:"
        '
        'BTN_Close
        '
        Me.BTN_Close.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Close.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Close.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Close.Image = My.Resources.Resources.renvevia16_close
        Me.BTN_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Close.Location = New System.Drawing.Point(403, 283)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Close.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Close.TabIndex = 9
        Me.BTN_Close.Text = "    &Close"
        Me.BTN_Close.UseVisualStyleBackColor = False
        '
        'TVW_PipeSections
        '
        Me.TVW_PipeSections.Location = New System.Drawing.Point(20, 29)
        Me.TVW_PipeSections.Name = "TVW_PipeSections"
        Me.TVW_PipeSections.Size = New System.Drawing.Size(209, 187)
        Me.TVW_PipeSections.TabIndex = 1
        '
        'LBL_Results
        '
        Me.LBL_Results.BackColor = System.Drawing.Color.Transparent
        Me.LBL_Results.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Results.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Results.Location = New System.Drawing.Point(120, 265)
        Me.LBL_Results.Name = "LBL_Results"
        Me.LBL_Results.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Results.Size = New System.Drawing.Size(73, 19)
        Me.LBL_Results.TabIndex = 6
        Me.LBL_Results.Text = "Results"
        '
        'LBL_ParametersSelectedPipeSolutions
        '
        Me.LBL_ParametersSelectedPipeSolutions.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ParametersSelectedPipeSolutions.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ParametersSelectedPipeSolutions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ParametersSelectedPipeSolutions.Location = New System.Drawing.Point(242, 13)
        Me.LBL_ParametersSelectedPipeSolutions.Name = "LBL_ParametersSelectedPipeSolutions"
        Me.LBL_ParametersSelectedPipeSolutions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ParametersSelectedPipeSolutions.Size = New System.Drawing.Size(161, 12)
        Me.LBL_ParametersSelectedPipeSolutions.TabIndex = 2
        Me.LBL_ParametersSelectedPipeSolutions.Text = "P&arameter to Integrate:"
        '
        'LBL_PipeSectionHeader
        '
        Me.LBL_PipeSectionHeader.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PipeSectionHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PipeSectionHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PipeSectionHeader.Location = New System.Drawing.Point(21, 15)
        Me.LBL_PipeSectionHeader.Name = "LBL_PipeSectionHeader"
        Me.LBL_PipeSectionHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PipeSectionHeader.Size = New System.Drawing.Size(195, 16)
        Me.LBL_PipeSectionHeader.TabIndex = 0
        Me.LBL_PipeSectionHeader.Text = "Pipe &Station To Integrate:"
        '
        'CMB_ResultsUnits
        '
        Me.CMB_ResultsUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ResultsUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ResultsUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ResultsUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ResultsUnits.Location = New System.Drawing.Point(225, 283)
        Me.CMB_ResultsUnits.Name = "CMB_ResultsUnits"
        Me.CMB_ResultsUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ResultsUnits.Size = New System.Drawing.Size(93, 21)
        Me.CMB_ResultsUnits.TabIndex = 8
        '
        'LST_ParametersTransientPipeData
        '
        Me.LST_ParametersTransientPipeData.BackColor = System.Drawing.SystemColors.Window
        Me.LST_ParametersTransientPipeData.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_ParametersTransientPipeData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_ParametersTransientPipeData.Location = New System.Drawing.Point(243, 29)
        Me.LST_ParametersTransientPipeData.Name = "LST_ParametersTransientPipeData"
        Me.LST_ParametersTransientPipeData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_ParametersTransientPipeData.SelectedIndexLast = 0
        Me.LST_ParametersTransientPipeData.Size = New System.Drawing.Size(245, 56)
        Me.LST_ParametersTransientPipeData.Sorted = True
        Me.LST_ParametersTransientPipeData.TabIndex = 3
        '
        'IntegrationQuery_Form
        '
        Me.AcceptButton = Me.BTN_Integrate
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(508, 317)
        Me.Controls.Add(Me.CMB_ResultsUnits)
        Me.Controls.Add(Me.TXT_Results)
        Me.Controls.Add(Me.BTN_Integrate)
        Me.Controls.Add(Me.FRM_TimeFrame)
        Me.Controls.Add(Me.LST_ParametersTransientPipeData)
        Me.Controls.Add(Me.BTN_Close)
        Me.Controls.Add(Me.TVW_PipeSections)
        Me.Controls.Add(Me.LBL_Results)
        Me.Controls.Add(Me.LBL_ParametersSelectedPipeSolutions)
        Me.Controls.Add(Me.LBL_PipeSectionHeader)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IntegrationQueryForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Integration Query"
        Me.FRM_TimeFrame.ResumeLayout(False)
        Me.FRM_StartStopTime.ResumeLayout(False)
        Me.FRM_StartStopTime.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_PFAPulsationSetupUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_PFAPulsationSetupUC))
        Me.FRM_PulseProperties = New System.Windows.Forms.GroupBox()
        Me.LBL_PulseStopTime = New System.Windows.Forms.Label()
        Me.PIC_PulseJctUndefined = New System.Windows.Forms.PictureBox()
        Me.LBL_NoJunctions = New System.Windows.Forms.Label()
        Me.LBL_PFAJunctionSSFlow = New System.Windows.Forms.Label()
        Me.TXT_PulseStartTime = New System.Windows.Forms.TextBox()
        Me.CMB_PulseLocation = New CodeBase.AFTComboBox()
        Me.CMB_PulseStartTimeUnits = New CodeBase.AFTUnitComboBox()
        Me.LBL_PulseLocation = New System.Windows.Forms.Label()
        Me.LBL_PulseStartTime = New System.Windows.Forms.Label()
        Me.FRM_PulseMagnitude = New System.Windows.Forms.GroupBox()
        Me.LBL_PeakMagValue = New System.Windows.Forms.Label()
        Me.LBL_UserSpecPulseMagValue = New System.Windows.Forms.Label()
        Me.LBL_AutoPulseMagValue = New System.Windows.Forms.Label()
        Me.LBL_NotePulseAdditive = New System.Windows.Forms.Label()
        Me.LBL_PulseMagUnits = New System.Windows.Forms.Label()
        Me.TXT_PulseMagUserValue = New System.Windows.Forms.TextBox()
        Me.OPT_PulseMagUser = New System.Windows.Forms.RadioButton()
        Me.OPT_PulseMagAuto = New System.Windows.Forms.RadioButton()
        Me.FRM_CutoffFrequency = New System.Windows.Forms.GroupBox()
        Me.LBL_CutoffFrequency = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqUnits = New System.Windows.Forms.Label()
        Me.OPT_CutoffFreqPDPump = New System.Windows.Forms.RadioButton()
        Me.TXT_CutoffFreqValue = New System.Windows.Forms.TextBox()
        Me.OPT_CutoffFreqUser = New System.Windows.Forms.RadioButton()
        Me.FRM_Filtering = New System.Windows.Forms.GroupBox()
        Me.CHK_Filtering = New System.Windows.Forms.CheckBox()
        Me.LBL_FilterRippleUnits = New System.Windows.Forms.Label()
        Me.CMB_FilterOrder = New CodeBase.AFTComboBox()
        Me.TXT_FilterRippleAllowed = New System.Windows.Forms.TextBox()
        Me.LBL_FilterRippleAllowed = New System.Windows.Forms.Label()
        Me.LBL_FilterOrder = New System.Windows.Forms.Label()
        Me.LBL_FilterType = New System.Windows.Forms.Label()
        Me.CMB_FilterType = New CodeBase.AFTComboBox()
        Me.FRM_PulsationSource = New System.Windows.Forms.GroupBox()
        Me.LBL_CutoffFreqPumpSpeedUnits = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqSpeedBufferUnits = New System.Windows.Forms.Label()
        Me.LBL_CutoffFreqSpeedBuffer = New System.Windows.Forms.Label()
        Me.TXT_CutoffFreqSpeedBuffer = New System.Windows.Forms.TextBox()
        Me.TXT_CutoffFreqPumpSpeed = New System.Windows.Forms.TextBox()
        Me.LBL_CutoffFreqPumpSpeed = New System.Windows.Forms.Label()
        Me.TXT_CutoffFreqPDPumpNumHeads = New System.Windows.Forms.TextBox()
        Me.LBL_CutoffFreqPDPumpHeads = New System.Windows.Forms.Label()
        Me.OPT_PulseSourceOther = New System.Windows.Forms.RadioButton()
        Me.OPT_PulseSourcePD = New System.Windows.Forms.RadioButton()
        Me.FRM_IncludePipes = New System.Windows.Forms.GroupBox()
        Me.BTN_SelectIncludedPipes_Special = New System.Windows.Forms.Button()
        Me.BTN_SelectIncludedPipes_All = New System.Windows.Forms.Button()
        Me.BTN_SelectIncludedPipes_None = New System.Windows.Forms.Button()
        Me.BTN_SelectIncludedPipes_Invert = New System.Windows.Forms.Button()
        Me.BTN_SelectIncludedPipes_Workspace = New System.Windows.Forms.Button()
        Me.LST_IncludePipes = New CodeBase.AFTCheckedListBox()
        Me.OPT_DisplayIncludedPipes_All = New System.Windows.Forms.RadioButton()
        Me.OPT_DisplayIncludedPipes_Selected = New System.Windows.Forms.RadioButton()
        Me.LBL_PipeCount = New System.Windows.Forms.Label()
        Me.PIC_StopTimeUndefined = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_PulseProperties.SuspendLayout()
        CType(Me.PIC_PulseJctUndefined, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_PulseMagnitude.SuspendLayout()
        Me.FRM_CutoffFrequency.SuspendLayout()
        Me.FRM_Filtering.SuspendLayout()
        Me.FRM_PulsationSource.SuspendLayout()
        Me.FRM_IncludePipes.SuspendLayout()
        CType(Me.PIC_StopTimeUndefined, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FRM_PulseProperties
        '
        Me.FRM_PulseProperties.Controls.Add(Me.PIC_StopTimeUndefined)
        Me.FRM_PulseProperties.Controls.Add(Me.LBL_PulseStopTime)
        Me.FRM_PulseProperties.Controls.Add(Me.PIC_PulseJctUndefined)
        Me.FRM_PulseProperties.Controls.Add(Me.LBL_NoJunctions)
        Me.FRM_PulseProperties.Controls.Add(Me.LBL_PFAJunctionSSFlow)
        Me.FRM_PulseProperties.Controls.Add(Me.TXT_PulseStartTime)
        Me.FRM_PulseProperties.Controls.Add(Me.CMB_PulseLocation)
        Me.FRM_PulseProperties.Controls.Add(Me.CMB_PulseStartTimeUnits)
        Me.FRM_PulseProperties.Controls.Add(Me.LBL_PulseLocation)
        Me.FRM_PulseProperties.Controls.Add(Me.LBL_PulseStartTime)
        Me.FRM_PulseProperties.Controls.Add(Me.FRM_PulseMagnitude)
        Me.FRM_PulseProperties.Location = New System.Drawing.Point(7, 6)
        Me.FRM_PulseProperties.Name = "FRM_PulseProperties"
        Me.FRM_PulseProperties.Size = New System.Drawing.Size(263, 223)
        Me.FRM_PulseProperties.TabIndex = 11
        Me.FRM_PulseProperties.TabStop = False
        Me.FRM_PulseProperties.Text = "Pulse Properties"
        '
        'LBL_PulseStopTime
        '
        Me.LBL_PulseStopTime.AutoSize = True
        Me.LBL_PulseStopTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PulseStopTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PulseStopTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PulseStopTime.Location = New System.Drawing.Point(11, 104)
        Me.LBL_PulseStopTime.Name = "LBL_PulseStopTime"
        Me.LBL_PulseStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PulseStopTime.Size = New System.Drawing.Size(58, 13)
        Me.LBL_PulseStopTime.TabIndex = 17
        Me.LBL_PulseStopTime.Text = "Stop Time:"
        '
        'PIC_PulseJctUndefined
        '
        Me.PIC_PulseJctUndefined.Location = New System.Drawing.Point(2, 49)
        Me.PIC_PulseJctUndefined.Name = "PIC_PulseJctUndefined"
        Me.PIC_PulseJctUndefined.Size = New System.Drawing.Size(16, 16)
        Me.PIC_PulseJctUndefined.TabIndex = 16
        Me.PIC_PulseJctUndefined.TabStop = False
        Me.PIC_PulseJctUndefined.Visible = False
        '
        'LBL_NoJunctions
        '
        Me.LBL_NoJunctions.ForeColor = System.Drawing.Color.Red
        Me.LBL_NoJunctions.Location = New System.Drawing.Point(23, 44)
        Me.LBL_NoJunctions.Name = "LBL_NoJunctions"
        Me.LBL_NoJunctions.Size = New System.Drawing.Size(234, 27)
        Me.LBL_NoJunctions.TabIndex = 16
        Me.LBL_NoJunctions.Text = "A Pump or Assigned Flow junction is required to apply pulse."
        Me.LBL_NoJunctions.Visible = False
        '
        'LBL_PFAJunctionSSFlow
        '
        Me.LBL_PFAJunctionSSFlow.AutoSize = True
        Me.LBL_PFAJunctionSSFlow.Location = New System.Drawing.Point(72, 49)
        Me.LBL_PFAJunctionSSFlow.Name = "LBL_PFAJunctionSSFlow"
        Me.LBL_PFAJunctionSSFlow.Size = New System.Drawing.Size(151, 13)
        Me.LBL_PFAJunctionSSFlow.TabIndex = 2
        Me.LBL_PFAJunctionSSFlow.Text = "Steady State: 999.999 gal/min"
        '
        'TXT_PulseStartTime
        '
        Me.TXT_PulseStartTime.AcceptsReturn = True
        Me.TXT_PulseStartTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_PulseStartTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_PulseStartTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_PulseStartTime.Location = New System.Drawing.Point(75, 74)
        Me.TXT_PulseStartTime.MaxLength = 0
        Me.TXT_PulseStartTime.Name = "TXT_PulseStartTime"
        Me.TXT_PulseStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_PulseStartTime.Size = New System.Drawing.Size(62, 20)
        Me.TXT_PulseStartTime.TabIndex = 4
        '
        'CMB_PulseLocation
        '
        Me.CMB_PulseLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulseLocation.FormattingEnabled = True
        Me.CMB_PulseLocation.Location = New System.Drawing.Point(75, 22)
        Me.CMB_PulseLocation.Name = "CMB_PulseLocation"
        Me.CMB_PulseLocation.Size = New System.Drawing.Size(174, 21)
        Me.CMB_PulseLocation.TabIndex = 1
        '
        'CMB_PulseStartTimeUnits
        '
        Me.CMB_PulseStartTimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_PulseStartTimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_PulseStartTimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_PulseStartTimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_PulseStartTimeUnits.Location = New System.Drawing.Point(143, 74)
        Me.CMB_PulseStartTimeUnits.Name = "CMB_PulseStartTimeUnits"
        Me.CMB_PulseStartTimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_PulseStartTimeUnits.Size = New System.Drawing.Size(106, 21)
        Me.CMB_PulseStartTimeUnits.TabIndex = 5
        '
        'LBL_PulseLocation
        '
        Me.LBL_PulseLocation.AutoSize = True
        Me.LBL_PulseLocation.Location = New System.Drawing.Point(11, 25)
        Me.LBL_PulseLocation.Name = "LBL_PulseLocation"
        Me.LBL_PulseLocation.Size = New System.Drawing.Size(58, 13)
        Me.LBL_PulseLocation.TabIndex = 0
        Me.LBL_PulseLocation.Text = "Applied At:"
        '
        'LBL_PulseStartTime
        '
        Me.LBL_PulseStartTime.AutoSize = True
        Me.LBL_PulseStartTime.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_PulseStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PulseStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_PulseStartTime.Location = New System.Drawing.Point(11, 77)
        Me.LBL_PulseStartTime.Name = "LBL_PulseStartTime"
        Me.LBL_PulseStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PulseStartTime.Size = New System.Drawing.Size(58, 13)
        Me.LBL_PulseStartTime.TabIndex = 3
        Me.LBL_PulseStartTime.Text = "Start Time:"
        '
        'FRM_PulseMagnitude
        '
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_PeakMagValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_UserSpecPulseMagValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_AutoPulseMagValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_NotePulseAdditive)
        Me.FRM_PulseMagnitude.Controls.Add(Me.LBL_PulseMagUnits)
        Me.FRM_PulseMagnitude.Controls.Add(Me.TXT_PulseMagUserValue)
        Me.FRM_PulseMagnitude.Controls.Add(Me.OPT_PulseMagUser)
        Me.FRM_PulseMagnitude.Controls.Add(Me.OPT_PulseMagAuto)
        Me.FRM_PulseMagnitude.Location = New System.Drawing.Point(14, 130)
        Me.FRM_PulseMagnitude.Name = "FRM_PulseMagnitude"
        Me.FRM_PulseMagnitude.Size = New System.Drawing.Size(235, 81)
        Me.FRM_PulseMagnitude.TabIndex = 6
        Me.FRM_PulseMagnitude.TabStop = False
        Me.FRM_PulseMagnitude.Text = "Magnitude"
        '
        'LBL_PeakMagValue
        '
        Me.LBL_PeakMagValue.AutoSize = True
        Me.LBL_PeakMagValue.Location = New System.Drawing.Point(10, 60)
        Me.LBL_PeakMagValue.Name = "LBL_PeakMagValue"
        Me.LBL_PeakMagValue.Size = New System.Drawing.Size(115, 13)
        Me.LBL_PeakMagValue.TabIndex = 6
        Me.LBL_PeakMagValue.Text = "Peak: 999.999 gal/min"
        '
        'LBL_UserSpecPulseMagValue
        '
        Me.LBL_UserSpecPulseMagValue.AutoSize = True
        Me.LBL_UserSpecPulseMagValue.Location = New System.Drawing.Point(216, 38)
        Me.LBL_UserSpecPulseMagValue.Name = "LBL_UserSpecPulseMagValue"
        Me.LBL_UserSpecPulseMagValue.Size = New System.Drawing.Size(13, 13)
        Me.LBL_UserSpecPulseMagValue.TabIndex = 5
        Me.LBL_UserSpecPulseMagValue.Text = "()"
        '
        'LBL_AutoPulseMagValue
        '
        Me.LBL_AutoPulseMagValue.AutoSize = True
        Me.LBL_AutoPulseMagValue.Location = New System.Drawing.Point(112, 17)
        Me.LBL_AutoPulseMagValue.Name = "LBL_AutoPulseMagValue"
        Me.LBL_AutoPulseMagValue.Size = New System.Drawing.Size(13, 13)
        Me.LBL_AutoPulseMagValue.TabIndex = 1
        Me.LBL_AutoPulseMagValue.Text = "()"
        '
        'LBL_NotePulseAdditive
        '
        Me.LBL_NotePulseAdditive.AutoSize = True
        Me.LBL_NotePulseAdditive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_NotePulseAdditive.Location = New System.Drawing.Point(9, 60)
        Me.LBL_NotePulseAdditive.Name = "LBL_NotePulseAdditive"
        Me.LBL_NotePulseAdditive.Size = New System.Drawing.Size(225, 13)
        Me.LBL_NotePulseAdditive.TabIndex = 93
        Me.LBL_NotePulseAdditive.Text = "NOTE: Value is Additive to Steady State Flow."
        Me.LBL_NotePulseAdditive.Visible = False
        '
        'LBL_PulseMagUnits
        '
        Me.LBL_PulseMagUnits.AutoSize = True
        Me.LBL_PulseMagUnits.Location = New System.Drawing.Point(176, 38)
        Me.LBL_PulseMagUnits.Name = "LBL_PulseMagUnits"
        Me.LBL_PulseMagUnits.Size = New System.Drawing.Size(31, 13)
        Me.LBL_PulseMagUnits.TabIndex = 4
        Me.LBL_PulseMagUnits.Text = "Units"
        '
        'TXT_PulseMagUserValue
        '
        Me.TXT_PulseMagUserValue.Location = New System.Drawing.Point(115, 35)
        Me.TXT_PulseMagUserValue.Name = "TXT_PulseMagUserValue"
        Me.TXT_PulseMagUserValue.Size = New System.Drawing.Size(55, 20)
        Me.TXT_PulseMagUserValue.TabIndex = 3
        '
        'OPT_PulseMagUser
        '
        Me.OPT_PulseMagUser.AutoSize = True
        Me.OPT_PulseMagUser.Location = New System.Drawing.Point(12, 35)
        Me.OPT_PulseMagUser.Name = "OPT_PulseMagUser"
        Me.OPT_PulseMagUser.Size = New System.Drawing.Size(97, 17)
        Me.OPT_PulseMagUser.TabIndex = 2
        Me.OPT_PulseMagUser.TabStop = True
        Me.OPT_PulseMagUser.Text = "User Specified:"
        Me.OPT_PulseMagUser.UseVisualStyleBackColor = True
        '
        'OPT_PulseMagAuto
        '
        Me.OPT_PulseMagAuto.AutoSize = True
        Me.OPT_PulseMagAuto.Location = New System.Drawing.Point(12, 17)
        Me.OPT_PulseMagAuto.Name = "OPT_PulseMagAuto"
        Me.OPT_PulseMagAuto.Size = New System.Drawing.Size(199, 17)
        Me.OPT_PulseMagAuto.TabIndex = 0
        Me.OPT_PulseMagAuto.TabStop = True
        Me.OPT_PulseMagAuto.Text = "Automatic (Twice Steady-State Flow)"
        Me.OPT_PulseMagAuto.UseVisualStyleBackColor = True
        '
        'FRM_CutoffFrequency
        '
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFrequency)
        Me.FRM_CutoffFrequency.Controls.Add(Me.LBL_CutoffFreqUnits)
        Me.FRM_CutoffFrequency.Controls.Add(Me.OPT_CutoffFreqPDPump)
        Me.FRM_CutoffFrequency.Controls.Add(Me.TXT_CutoffFreqValue)
        Me.FRM_CutoffFrequency.Controls.Add(Me.OPT_CutoffFreqUser)
        Me.FRM_CutoffFrequency.Location = New System.Drawing.Point(7, 234)
        Me.FRM_CutoffFrequency.Name = "FRM_CutoffFrequency"
        Me.FRM_CutoffFrequency.Size = New System.Drawing.Size(263, 92)
        Me.FRM_CutoffFrequency.TabIndex = 12
        Me.FRM_CutoffFrequency.TabStop = False
        Me.FRM_CutoffFrequency.Text = "Cutoff Frequency"
        '
        'LBL_CutoffFrequency
        '
        Me.LBL_CutoffFrequency.AutoSize = True
        Me.LBL_CutoffFrequency.Location = New System.Drawing.Point(11, 68)
        Me.LBL_CutoffFrequency.Name = "LBL_CutoffFrequency"
        Me.LBL_CutoffFrequency.Size = New System.Drawing.Size(91, 13)
        Me.LBL_CutoffFrequency.TabIndex = 2
        Me.LBL_CutoffFrequency.Text = "Cutoff Frequency:"
        '
        'LBL_CutoffFreqUnits
        '
        Me.LBL_CutoffFreqUnits.AutoSize = True
        Me.LBL_CutoffFreqUnits.Location = New System.Drawing.Point(183, 68)
        Me.LBL_CutoffFreqUnits.Name = "LBL_CutoffFreqUnits"
        Me.LBL_CutoffFreqUnits.Size = New System.Drawing.Size(20, 13)
        Me.LBL_CutoffFreqUnits.TabIndex = 4
        Me.LBL_CutoffFreqUnits.Text = "Hz"
        '
        'OPT_CutoffFreqPDPump
        '
        Me.OPT_CutoffFreqPDPump.AutoSize = True
        Me.OPT_CutoffFreqPDPump.Location = New System.Drawing.Point(12, 37)
        Me.OPT_CutoffFreqPDPump.Name = "OPT_CutoffFreqPDPump"
        Me.OPT_CutoffFreqPDPump.Size = New System.Drawing.Size(142, 17)
        Me.OPT_CutoffFreqPDPump.TabIndex = 1
        Me.OPT_CutoffFreqPDPump.TabStop = True
        Me.OPT_CutoffFreqPDPump.Text = "PD Pump Characteristics"
        Me.OPT_CutoffFreqPDPump.UseVisualStyleBackColor = True
        '
        'TXT_CutoffFreqValue
        '
        Me.TXT_CutoffFreqValue.Location = New System.Drawing.Point(106, 65)
        Me.TXT_CutoffFreqValue.Name = "TXT_CutoffFreqValue"
        Me.TXT_CutoffFreqValue.Size = New System.Drawing.Size(75, 20)
        Me.TXT_CutoffFreqValue.TabIndex = 3
        '
        'OPT_CutoffFreqUser
        '
        Me.OPT_CutoffFreqUser.AutoSize = True
        Me.OPT_CutoffFreqUser.Location = New System.Drawing.Point(12, 19)
        Me.OPT_CutoffFreqUser.Name = "OPT_CutoffFreqUser"
        Me.OPT_CutoffFreqUser.Size = New System.Drawing.Size(94, 17)
        Me.OPT_CutoffFreqUser.TabIndex = 0
        Me.OPT_CutoffFreqUser.TabStop = True
        Me.OPT_CutoffFreqUser.Text = "User Specified"
        Me.OPT_CutoffFreqUser.UseVisualStyleBackColor = True
        '
        'FRM_Filtering
        '
        Me.FRM_Filtering.Controls.Add(Me.CHK_Filtering)
        Me.FRM_Filtering.Controls.Add(Me.LBL_FilterRippleUnits)
        Me.FRM_Filtering.Controls.Add(Me.CMB_FilterOrder)
        Me.FRM_Filtering.Controls.Add(Me.TXT_FilterRippleAllowed)
        Me.FRM_Filtering.Controls.Add(Me.LBL_FilterRippleAllowed)
        Me.FRM_Filtering.Controls.Add(Me.LBL_FilterOrder)
        Me.FRM_Filtering.Controls.Add(Me.LBL_FilterType)
        Me.FRM_Filtering.Controls.Add(Me.CMB_FilterType)
        Me.FRM_Filtering.Location = New System.Drawing.Point(285, 6)
        Me.FRM_Filtering.Name = "FRM_Filtering"
        Me.FRM_Filtering.Size = New System.Drawing.Size(303, 112)
        Me.FRM_Filtering.TabIndex = 13
        Me.FRM_Filtering.TabStop = False
        '
        'CHK_Filtering
        '
        Me.CHK_Filtering.AutoSize = True
        Me.CHK_Filtering.Location = New System.Drawing.Point(6, 4)
        Me.CHK_Filtering.Name = "CHK_Filtering"
        Me.CHK_Filtering.Size = New System.Drawing.Size(139, 17)
        Me.CHK_Filtering.TabIndex = 14
        Me.CHK_Filtering.Text = "Low-Pass Filtering (LPF)"
        Me.CHK_Filtering.UseVisualStyleBackColor = True
        '
        'LBL_FilterRippleUnits
        '
        Me.LBL_FilterRippleUnits.AutoSize = True
        Me.LBL_FilterRippleUnits.Location = New System.Drawing.Point(155, 80)
        Me.LBL_FilterRippleUnits.Name = "LBL_FilterRippleUnits"
        Me.LBL_FilterRippleUnits.Size = New System.Drawing.Size(20, 13)
        Me.LBL_FilterRippleUnits.TabIndex = 6
        Me.LBL_FilterRippleUnits.Text = "dB"
        '
        'CMB_FilterOrder
        '
        Me.CMB_FilterOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_FilterOrder.FormattingEnabled = True
        Me.CMB_FilterOrder.Location = New System.Drawing.Point(97, 48)
        Me.CMB_FilterOrder.Name = "CMB_FilterOrder"
        Me.CMB_FilterOrder.Size = New System.Drawing.Size(53, 21)
        Me.CMB_FilterOrder.TabIndex = 3
        '
        'TXT_FilterRippleAllowed
        '
        Me.TXT_FilterRippleAllowed.Location = New System.Drawing.Point(97, 75)
        Me.TXT_FilterRippleAllowed.Name = "TXT_FilterRippleAllowed"
        Me.TXT_FilterRippleAllowed.Size = New System.Drawing.Size(52, 20)
        Me.TXT_FilterRippleAllowed.TabIndex = 5
        '
        'LBL_FilterRippleAllowed
        '
        Me.LBL_FilterRippleAllowed.AutoSize = True
        Me.LBL_FilterRippleAllowed.Location = New System.Drawing.Point(11, 80)
        Me.LBL_FilterRippleAllowed.Name = "LBL_FilterRippleAllowed"
        Me.LBL_FilterRippleAllowed.Size = New System.Drawing.Size(80, 13)
        Me.LBL_FilterRippleAllowed.TabIndex = 4
        Me.LBL_FilterRippleAllowed.Text = "Ripple Allowed:"
        '
        'LBL_FilterOrder
        '
        Me.LBL_FilterOrder.AutoSize = True
        Me.LBL_FilterOrder.Location = New System.Drawing.Point(11, 51)
        Me.LBL_FilterOrder.Name = "LBL_FilterOrder"
        Me.LBL_FilterOrder.Size = New System.Drawing.Size(36, 13)
        Me.LBL_FilterOrder.TabIndex = 2
        Me.LBL_FilterOrder.Text = "Order:"
        '
        'LBL_FilterType
        '
        Me.LBL_FilterType.AutoSize = True
        Me.LBL_FilterType.Location = New System.Drawing.Point(11, 24)
        Me.LBL_FilterType.Name = "LBL_FilterType"
        Me.LBL_FilterType.Size = New System.Drawing.Size(59, 13)
        Me.LBL_FilterType.TabIndex = 0
        Me.LBL_FilterType.Text = "Filter Type:"
        '
        'CMB_FilterType
        '
        Me.CMB_FilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_FilterType.FormattingEnabled = True
        Me.CMB_FilterType.Location = New System.Drawing.Point(97, 21)
        Me.CMB_FilterType.Name = "CMB_FilterType"
        Me.CMB_FilterType.Size = New System.Drawing.Size(138, 21)
        Me.CMB_FilterType.TabIndex = 1
        '
        'FRM_PulsationSource
        '
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CutoffFreqPumpSpeedUnits)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CutoffFreqSpeedBufferUnits)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CutoffFreqSpeedBuffer)
        Me.FRM_PulsationSource.Controls.Add(Me.TXT_CutoffFreqSpeedBuffer)
        Me.FRM_PulsationSource.Controls.Add(Me.TXT_CutoffFreqPumpSpeed)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CutoffFreqPumpSpeed)
        Me.FRM_PulsationSource.Controls.Add(Me.TXT_CutoffFreqPDPumpNumHeads)
        Me.FRM_PulsationSource.Controls.Add(Me.LBL_CutoffFreqPDPumpHeads)
        Me.FRM_PulsationSource.Controls.Add(Me.OPT_PulseSourceOther)
        Me.FRM_PulsationSource.Controls.Add(Me.OPT_PulseSourcePD)
        Me.FRM_PulsationSource.Location = New System.Drawing.Point(285, 123)
        Me.FRM_PulsationSource.Name = "FRM_PulsationSource"
        Me.FRM_PulsationSource.Size = New System.Drawing.Size(303, 136)
        Me.FRM_PulsationSource.TabIndex = 14
        Me.FRM_PulsationSource.TabStop = False
        Me.FRM_PulsationSource.Text = "Pulsation Source"
        '
        'LBL_CutoffFreqPumpSpeedUnits
        '
        Me.LBL_CutoffFreqPumpSpeedUnits.AutoSize = True
        Me.LBL_CutoffFreqPumpSpeedUnits.Location = New System.Drawing.Point(182, 64)
        Me.LBL_CutoffFreqPumpSpeedUnits.Name = "LBL_CutoffFreqPumpSpeedUnits"
        Me.LBL_CutoffFreqPumpSpeedUnits.Size = New System.Drawing.Size(31, 13)
        Me.LBL_CutoffFreqPumpSpeedUnits.TabIndex = 5
        Me.LBL_CutoffFreqPumpSpeedUnits.Text = "RPM"
        '
        'LBL_CutoffFreqSpeedBufferUnits
        '
        Me.LBL_CutoffFreqSpeedBufferUnits.AutoSize = True
        Me.LBL_CutoffFreqSpeedBufferUnits.Location = New System.Drawing.Point(182, 89)
        Me.LBL_CutoffFreqSpeedBufferUnits.Name = "LBL_CutoffFreqSpeedBufferUnits"
        Me.LBL_CutoffFreqSpeedBufferUnits.Size = New System.Drawing.Size(61, 13)
        Me.LBL_CutoffFreqSpeedBufferUnits.TabIndex = 8
        Me.LBL_CutoffFreqSpeedBufferUnits.Text = "Percent (%)"
        '
        'LBL_CutoffFreqSpeedBuffer
        '
        Me.LBL_CutoffFreqSpeedBuffer.AutoSize = True
        Me.LBL_CutoffFreqSpeedBuffer.Location = New System.Drawing.Point(34, 89)
        Me.LBL_CutoffFreqSpeedBuffer.Name = "LBL_CutoffFreqSpeedBuffer"
        Me.LBL_CutoffFreqSpeedBuffer.Size = New System.Drawing.Size(72, 13)
        Me.LBL_CutoffFreqSpeedBuffer.TabIndex = 6
        Me.LBL_CutoffFreqSpeedBuffer.Text = "Speed Buffer:"
        '
        'TXT_CutoffFreqSpeedBuffer
        '
        Me.TXT_CutoffFreqSpeedBuffer.Location = New System.Drawing.Point(133, 86)
        Me.TXT_CutoffFreqSpeedBuffer.Name = "TXT_CutoffFreqSpeedBuffer"
        Me.TXT_CutoffFreqSpeedBuffer.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqSpeedBuffer.TabIndex = 7
        '
        'TXT_CutoffFreqPumpSpeed
        '
        Me.TXT_CutoffFreqPumpSpeed.Location = New System.Drawing.Point(133, 61)
        Me.TXT_CutoffFreqPumpSpeed.Name = "TXT_CutoffFreqPumpSpeed"
        Me.TXT_CutoffFreqPumpSpeed.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqPumpSpeed.TabIndex = 4
        '
        'LBL_CutoffFreqPumpSpeed
        '
        Me.LBL_CutoffFreqPumpSpeed.AutoSize = True
        Me.LBL_CutoffFreqPumpSpeed.Location = New System.Drawing.Point(34, 64)
        Me.LBL_CutoffFreqPumpSpeed.Name = "LBL_CutoffFreqPumpSpeed"
        Me.LBL_CutoffFreqPumpSpeed.Size = New System.Drawing.Size(71, 13)
        Me.LBL_CutoffFreqPumpSpeed.TabIndex = 3
        Me.LBL_CutoffFreqPumpSpeed.Text = "Pump Speed:"
        '
        'TXT_CutoffFreqPDPumpNumHeads
        '
        Me.TXT_CutoffFreqPDPumpNumHeads.Location = New System.Drawing.Point(133, 36)
        Me.TXT_CutoffFreqPDPumpNumHeads.Name = "TXT_CutoffFreqPDPumpNumHeads"
        Me.TXT_CutoffFreqPDPumpNumHeads.Size = New System.Drawing.Size(43, 20)
        Me.TXT_CutoffFreqPDPumpNumHeads.TabIndex = 2
        '
        'LBL_CutoffFreqPDPumpHeads
        '
        Me.LBL_CutoffFreqPDPumpHeads.AutoSize = True
        Me.LBL_CutoffFreqPDPumpHeads.Location = New System.Drawing.Point(34, 39)
        Me.LBL_CutoffFreqPDPumpHeads.Name = "LBL_CutoffFreqPDPumpHeads"
        Me.LBL_CutoffFreqPDPumpHeads.Size = New System.Drawing.Size(93, 13)
        Me.LBL_CutoffFreqPDPumpHeads.TabIndex = 1
        Me.LBL_CutoffFreqPDPumpHeads.Text = "Number of Heads:"
        '
        'OPT_PulseSourceOther
        '
        Me.OPT_PulseSourceOther.AutoSize = True
        Me.OPT_PulseSourceOther.Location = New System.Drawing.Point(12, 109)
        Me.OPT_PulseSourceOther.Name = "OPT_PulseSourceOther"
        Me.OPT_PulseSourceOther.Size = New System.Drawing.Size(51, 17)
        Me.OPT_PulseSourceOther.TabIndex = 9
        Me.OPT_PulseSourceOther.TabStop = True
        Me.OPT_PulseSourceOther.Text = "Other"
        Me.OPT_PulseSourceOther.UseVisualStyleBackColor = True
        '
        'OPT_PulseSourcePD
        '
        Me.OPT_PulseSourcePD.AutoSize = True
        Me.OPT_PulseSourcePD.Location = New System.Drawing.Point(12, 17)
        Me.OPT_PulseSourcePD.Name = "OPT_PulseSourcePD"
        Me.OPT_PulseSourcePD.Size = New System.Drawing.Size(183, 17)
        Me.OPT_PulseSourcePD.TabIndex = 0
        Me.OPT_PulseSourcePD.TabStop = True
        Me.OPT_PulseSourcePD.Text = "Positive Displacement (PD) Pump"
        Me.OPT_PulseSourcePD.UseVisualStyleBackColor = True
        '
        'FRM_IncludePipes
        '
        Me.FRM_IncludePipes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.FRM_IncludePipes.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_IncludePipes.Controls.Add(Me.BTN_SelectIncludedPipes_Special)
        Me.FRM_IncludePipes.Controls.Add(Me.BTN_SelectIncludedPipes_All)
        Me.FRM_IncludePipes.Controls.Add(Me.BTN_SelectIncludedPipes_None)
        Me.FRM_IncludePipes.Controls.Add(Me.BTN_SelectIncludedPipes_Invert)
        Me.FRM_IncludePipes.Controls.Add(Me.BTN_SelectIncludedPipes_Workspace)
        Me.FRM_IncludePipes.Controls.Add(Me.LST_IncludePipes)
        Me.FRM_IncludePipes.Controls.Add(Me.OPT_DisplayIncludedPipes_All)
        Me.FRM_IncludePipes.Controls.Add(Me.OPT_DisplayIncludedPipes_Selected)
        Me.FRM_IncludePipes.Controls.Add(Me.LBL_PipeCount)
        Me.FRM_IncludePipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_IncludePipes.Location = New System.Drawing.Point(438, 297)
        Me.FRM_IncludePipes.Name = "FRM_IncludePipes"
        Me.FRM_IncludePipes.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_IncludePipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_IncludePipes.Size = New System.Drawing.Size(151, 99)
        Me.FRM_IncludePipes.TabIndex = 15
        Me.FRM_IncludePipes.TabStop = False
        Me.FRM_IncludePipes.Text = "Include In Time Step Calculations"
        Me.FRM_IncludePipes.Visible = False
        '
        'BTN_SelectIncludedPipes_Special
        '
        Me.BTN_SelectIncludedPipes_Special.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectIncludedPipes_Special.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectIncludedPipes_Special.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectIncludedPipes_Special.Location = New System.Drawing.Point(78, 208)
        Me.BTN_SelectIncludedPipes_Special.Name = "BTN_SelectIncludedPipes_Special"
        Me.BTN_SelectIncludedPipes_Special.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectIncludedPipes_Special.Size = New System.Drawing.Size(62, 21)
        Me.BTN_SelectIncludedPipes_Special.TabIndex = 76
        Me.BTN_SelectIncludedPipes_Special.Text = "Special..."
        Me.BTN_SelectIncludedPipes_Special.UseVisualStyleBackColor = False
        '
        'BTN_SelectIncludedPipes_All
        '
        Me.BTN_SelectIncludedPipes_All.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectIncludedPipes_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectIncludedPipes_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectIncludedPipes_All.Location = New System.Drawing.Point(8, 184)
        Me.BTN_SelectIncludedPipes_All.Name = "BTN_SelectIncludedPipes_All"
        Me.BTN_SelectIncludedPipes_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectIncludedPipes_All.Size = New System.Drawing.Size(42, 21)
        Me.BTN_SelectIncludedPipes_All.TabIndex = 72
        Me.BTN_SelectIncludedPipes_All.Text = "&All"
        Me.BTN_SelectIncludedPipes_All.UseVisualStyleBackColor = False
        '
        'BTN_SelectIncludedPipes_None
        '
        Me.BTN_SelectIncludedPipes_None.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectIncludedPipes_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectIncludedPipes_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectIncludedPipes_None.Location = New System.Drawing.Point(50, 184)
        Me.BTN_SelectIncludedPipes_None.Name = "BTN_SelectIncludedPipes_None"
        Me.BTN_SelectIncludedPipes_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectIncludedPipes_None.Size = New System.Drawing.Size(42, 21)
        Me.BTN_SelectIncludedPipes_None.TabIndex = 73
        Me.BTN_SelectIncludedPipes_None.Text = "&None"
        Me.BTN_SelectIncludedPipes_None.UseVisualStyleBackColor = False
        '
        'BTN_SelectIncludedPipes_Invert
        '
        Me.BTN_SelectIncludedPipes_Invert.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectIncludedPipes_Invert.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectIncludedPipes_Invert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectIncludedPipes_Invert.Location = New System.Drawing.Point(92, 184)
        Me.BTN_SelectIncludedPipes_Invert.Name = "BTN_SelectIncludedPipes_Invert"
        Me.BTN_SelectIncludedPipes_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectIncludedPipes_Invert.Size = New System.Drawing.Size(42, 21)
        Me.BTN_SelectIncludedPipes_Invert.TabIndex = 74
        Me.BTN_SelectIncludedPipes_Invert.Text = "Invert"
        Me.BTN_SelectIncludedPipes_Invert.UseVisualStyleBackColor = False
        '
        'BTN_SelectIncludedPipes_Workspace
        '
        Me.BTN_SelectIncludedPipes_Workspace.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectIncludedPipes_Workspace.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectIncludedPipes_Workspace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectIncludedPipes_Workspace.Location = New System.Drawing.Point(8, 208)
        Me.BTN_SelectIncludedPipes_Workspace.Name = "BTN_SelectIncludedPipes_Workspace"
        Me.BTN_SelectIncludedPipes_Workspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectIncludedPipes_Workspace.Size = New System.Drawing.Size(70, 21)
        Me.BTN_SelectIncludedPipes_Workspace.TabIndex = 75
        Me.BTN_SelectIncludedPipes_Workspace.Text = "Workspace"
        Me.BTN_SelectIncludedPipes_Workspace.UseVisualStyleBackColor = False
        '
        'LST_IncludePipes
        '
        Me.LST_IncludePipes.BackColor = System.Drawing.SystemColors.Window
        Me.LST_IncludePipes.CheckOnClick = True
        Me.LST_IncludePipes.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_IncludePipes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_IncludePipes.Location = New System.Drawing.Point(8, 23)
        Me.LST_IncludePipes.Name = "LST_IncludePipes"
        Me.LST_IncludePipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_IncludePipes.SelectedIndexLast = 0
        Me.LST_IncludePipes.Size = New System.Drawing.Size(278, 94)
        Me.LST_IncludePipes.TabIndex = 0
        '
        'OPT_DisplayIncludedPipes_All
        '
        Me.OPT_DisplayIncludedPipes_All.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.OPT_DisplayIncludedPipes_All.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_DisplayIncludedPipes_All.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DisplayIncludedPipes_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DisplayIncludedPipes_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DisplayIncludedPipes_All.Image = CType(resources.GetObject("OPT_DisplayIncludedPipes_All.Image"), System.Drawing.Image)
        Me.OPT_DisplayIncludedPipes_All.Location = New System.Drawing.Point(98, 105)
        Me.OPT_DisplayIncludedPipes_All.Name = "OPT_DisplayIncludedPipes_All"
        Me.OPT_DisplayIncludedPipes_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DisplayIncludedPipes_All.Size = New System.Drawing.Size(22, 22)
        Me.OPT_DisplayIncludedPipes_All.TabIndex = 77
        Me.OPT_DisplayIncludedPipes_All.Tag = "0"
        Me.OPT_DisplayIncludedPipes_All.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OPT_DisplayIncludedPipes_All.UseVisualStyleBackColor = False
        '
        'OPT_DisplayIncludedPipes_Selected
        '
        Me.OPT_DisplayIncludedPipes_Selected.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.OPT_DisplayIncludedPipes_Selected.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_DisplayIncludedPipes_Selected.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DisplayIncludedPipes_Selected.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DisplayIncludedPipes_Selected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DisplayIncludedPipes_Selected.Image = CType(resources.GetObject("OPT_DisplayIncludedPipes_Selected.Image"), System.Drawing.Image)
        Me.OPT_DisplayIncludedPipes_Selected.Location = New System.Drawing.Point(119, 105)
        Me.OPT_DisplayIncludedPipes_Selected.Name = "OPT_DisplayIncludedPipes_Selected"
        Me.OPT_DisplayIncludedPipes_Selected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DisplayIncludedPipes_Selected.Size = New System.Drawing.Size(22, 22)
        Me.OPT_DisplayIncludedPipes_Selected.TabIndex = 78
        Me.OPT_DisplayIncludedPipes_Selected.Tag = "1"
        Me.OPT_DisplayIncludedPipes_Selected.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OPT_DisplayIncludedPipes_Selected.UseVisualStyleBackColor = False
        '
        'LBL_PipeCount
        '
        Me.LBL_PipeCount.BackColor = System.Drawing.Color.Transparent
        Me.LBL_PipeCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_PipeCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_PipeCount.Location = New System.Drawing.Point(8, 235)
        Me.LBL_PipeCount.Name = "LBL_PipeCount"
        Me.LBL_PipeCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_PipeCount.Size = New System.Drawing.Size(200, 16)
        Me.LBL_PipeCount.TabIndex = 79
        Me.LBL_PipeCount.Text = "Selected:"
        '
        'PIC_StopTimeUndefined
        '
        Me.PIC_StopTimeUndefined.Location = New System.Drawing.Point(232, 104)
        Me.PIC_StopTimeUndefined.Name = "PIC_StopTimeUndefined"
        Me.PIC_StopTimeUndefined.Size = New System.Drawing.Size(16, 16)
        Me.PIC_StopTimeUndefined.TabIndex = 18
        Me.PIC_StopTimeUndefined.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PIC_StopTimeUndefined, "Pipe Sectioning must be defined to calculate Stop Time")
        Me.PIC_StopTimeUndefined.Visible = False
        '
        'AS_PFAPulsationSetupUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_IncludePipes)
        Me.Controls.Add(Me.FRM_PulsationSource)
        Me.Controls.Add(Me.FRM_Filtering)
        Me.Controls.Add(Me.FRM_CutoffFrequency)
        Me.Controls.Add(Me.FRM_PulseProperties)
        Me.Name = "AS_PFAPulsationSetupUC"
        Me.Size = New System.Drawing.Size(597, 454)
        Me.FRM_PulseProperties.ResumeLayout(False)
        Me.FRM_PulseProperties.PerformLayout()
        CType(Me.PIC_PulseJctUndefined, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_PulseMagnitude.ResumeLayout(False)
        Me.FRM_PulseMagnitude.PerformLayout()
        Me.FRM_CutoffFrequency.ResumeLayout(False)
        Me.FRM_CutoffFrequency.PerformLayout()
        Me.FRM_Filtering.ResumeLayout(False)
        Me.FRM_Filtering.PerformLayout()
        Me.FRM_PulsationSource.ResumeLayout(False)
        Me.FRM_PulsationSource.PerformLayout()
        Me.FRM_IncludePipes.ResumeLayout(False)
        CType(Me.PIC_StopTimeUndefined, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FRM_PulseProperties As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_PFAJunctionSSFlow As System.Windows.Forms.Label
    Public WithEvents TXT_PulseStartTime As System.Windows.Forms.TextBox
    Friend WithEvents CMB_PulseLocation As CodeBase.AFTComboBox
    Public WithEvents CMB_PulseStartTimeUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents LBL_PulseLocation As System.Windows.Forms.Label
    Public WithEvents LBL_PulseStartTime As System.Windows.Forms.Label
    Friend WithEvents FRM_PulseMagnitude As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_PeakMagValue As System.Windows.Forms.Label
    Friend WithEvents LBL_UserSpecPulseMagValue As System.Windows.Forms.Label
    Friend WithEvents LBL_AutoPulseMagValue As System.Windows.Forms.Label
    Friend WithEvents LBL_NotePulseAdditive As System.Windows.Forms.Label
    Friend WithEvents LBL_PulseMagUnits As System.Windows.Forms.Label
    Friend WithEvents TXT_PulseMagUserValue As System.Windows.Forms.TextBox
    Friend WithEvents OPT_PulseMagUser As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_PulseMagAuto As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_CutoffFrequency As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_CutoffFrequency As System.Windows.Forms.Label
    Friend WithEvents LBL_CutoffFreqUnits As System.Windows.Forms.Label
    Friend WithEvents OPT_CutoffFreqPDPump As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_CutoffFreqValue As System.Windows.Forms.TextBox
    Friend WithEvents OPT_CutoffFreqUser As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_Filtering As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_FilterRippleUnits As System.Windows.Forms.Label
    Friend WithEvents CMB_FilterOrder As CodeBase.AFTComboBox
    Friend WithEvents TXT_FilterRippleAllowed As System.Windows.Forms.TextBox
    Friend WithEvents LBL_FilterRippleAllowed As System.Windows.Forms.Label
    Friend WithEvents LBL_FilterOrder As System.Windows.Forms.Label
    Friend WithEvents LBL_FilterType As System.Windows.Forms.Label
    Friend WithEvents CMB_FilterType As CodeBase.AFTComboBox
    Friend WithEvents CHK_Filtering As System.Windows.Forms.CheckBox
    Friend WithEvents FRM_PulsationSource As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_CutoffFreqPumpSpeedUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_CutoffFreqSpeedBufferUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_CutoffFreqSpeedBuffer As System.Windows.Forms.Label
    Friend WithEvents TXT_CutoffFreqSpeedBuffer As System.Windows.Forms.TextBox
    Friend WithEvents TXT_CutoffFreqPumpSpeed As System.Windows.Forms.TextBox
    Friend WithEvents LBL_CutoffFreqPumpSpeed As System.Windows.Forms.Label
    Friend WithEvents TXT_CutoffFreqPDPumpNumHeads As System.Windows.Forms.TextBox
    Friend WithEvents LBL_CutoffFreqPDPumpHeads As System.Windows.Forms.Label
    Friend WithEvents OPT_PulseSourceOther As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_PulseSourcePD As System.Windows.Forms.RadioButton
    Public WithEvents FRM_IncludePipes As System.Windows.Forms.GroupBox
    Public WithEvents BTN_SelectIncludedPipes_Special As System.Windows.Forms.Button
    Public WithEvents BTN_SelectIncludedPipes_All As System.Windows.Forms.Button
    Public WithEvents BTN_SelectIncludedPipes_None As System.Windows.Forms.Button
    Public WithEvents BTN_SelectIncludedPipes_Invert As System.Windows.Forms.Button
    Public WithEvents BTN_SelectIncludedPipes_Workspace As System.Windows.Forms.Button
    Public WithEvents LST_IncludePipes As CodeBase.AFTCheckedListBox
    Public WithEvents OPT_DisplayIncludedPipes_All As System.Windows.Forms.RadioButton
    Public WithEvents OPT_DisplayIncludedPipes_Selected As System.Windows.Forms.RadioButton
    Public WithEvents LBL_PipeCount As System.Windows.Forms.Label
    Friend WithEvents LBL_NoJunctions As System.Windows.Forms.Label
    Friend WithEvents PIC_PulseJctUndefined As System.Windows.Forms.PictureBox
    Public WithEvents LBL_PulseStopTime As System.Windows.Forms.Label
    Friend WithEvents PIC_StopTimeUndefined As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class

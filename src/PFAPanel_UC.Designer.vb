<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PFAPanel_UC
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
        Me.components = New ComponentModel.Container()
        Dim ButtonImageOptions2 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Dim ButtonImageOptions1 As DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions = New DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PFAPanel_UC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CM_ExciteGridMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.M_RemoveFreq = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpPFA = New DevExpress.XtraEditors.GroupControl()
        Me.pnlPFA = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FRM_CreatePumpSpeedScenariosBTN = New System.Windows.Forms.Panel()
        Me.LBL_FreqRes = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LBL_MaxPumpSpeed = New System.Windows.Forms.Label()
        Me.LBL_MinPumpSpeed = New System.Windows.Forms.Label()
        Me.BTN_CreatePumpSpeedScenarios = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BTN_PFAInstructions = New System.Windows.Forms.Button()
        Me.LBL_ExcitationFreqs = New System.Windows.Forms.Label()
        Me.lbl_UserSpecifiedSpeedRPM = New System.Windows.Forms.Label()
        Me.lbl_UserSpecifiedSpeed = New System.Windows.Forms.Label()
        Me.txt_UserSpecifiedSpeed = New System.Windows.Forms.TextBox()
        Me.RenveviaPanel1 = New CodeBase.AFTPanel()
        Me.GRD_ExcitePumpFreq = New CodeBase.AFTGrid()
        Me.CM_ExciteGridMenu.SuspendLayout()
        CType(Me.grpPFA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPFA.SuspendLayout()
        Me.pnlPFA.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FRM_CreatePumpSpeedScenariosBTN.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RenveviaPanel1.SuspendLayout()
        CType(Me.GRD_ExcitePumpFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CM_ExciteGridMenu
        '
        Me.CM_ExciteGridMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_RemoveFreq})
        Me.CM_ExciteGridMenu.Name = "CM_ExciteGridMenu"
        Me.CM_ExciteGridMenu.Size = New System.Drawing.Size(265, 26)
        '
        'M_RemoveFreq
        '
        Me.M_RemoveFreq.Name = "M_RemoveFreq"
        Me.M_RemoveFreq.Size = New System.Drawing.Size(264, 22)
        Me.M_RemoveFreq.Text = "Remove Frequency From Evaluation"
        '
        'grpPFA
        '
        Me.grpPFA.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.grpPFA.AppearanceCaption.ForeColor = System.Drawing.Color.DimGray
        Me.grpPFA.AppearanceCaption.Options.UseFont = True
        Me.grpPFA.AppearanceCaption.Options.UseForeColor = True
        Me.grpPFA.CaptionImageOptions.Image = My.Resources.Resources.renvevia16_wave
        Me.grpPFA.Controls.Add(Me.pnlPFA)
        ButtonImageOptions2.Image = My.Resources.Resources.renvevia16_Help
        Me.grpPFA.CustomHeaderButtons.AddRange(New DevExpress.XtraEditors.ButtonPanel.IBaseButton() {New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("?", False, ButtonImageOptions2, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "", -1, True, Nothing, True, True, True, "Help", -1), New DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("<>", True, ButtonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "", -1, True, Nothing, True, False, True, "Pop", -1)})
        Me.grpPFA.CustomHeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.grpPFA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPFA.Location = New System.Drawing.Point(0, 0)
        Me.grpPFA.Name = "grpPFA"
        Me.grpPFA.Size = New System.Drawing.Size(413, 247)
        Me.grpPFA.TabIndex = 0
        Me.grpPFA.Text = "Excitation Frequencies and Pump Speeds (RPM)"
        '
        'pnlPFA
        '
        Me.pnlPFA.Controls.Add(Me.Panel1)
        Me.pnlPFA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPFA.Location = New System.Drawing.Point(2, 29)
        Me.pnlPFA.Name = "pnlPFA"
        Me.pnlPFA.Size = New System.Drawing.Size(409, 216)
        Me.pnlPFA.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.RenveviaPanel1)
        Me.Panel1.Controls.Add(Me.FRM_CreatePumpSpeedScenariosBTN)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.BTN_PFAInstructions)
        Me.Panel1.Controls.Add(Me.LBL_ExcitationFreqs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(8)
        Me.Panel1.Size = New System.Drawing.Size(409, 216)
        Me.Panel1.TabIndex = 0
        '
        'FRM_CreatePumpSpeedScenariosBTN
        '
        Me.FRM_CreatePumpSpeedScenariosBTN.Controls.Add(Me.Panel2)
        Me.FRM_CreatePumpSpeedScenariosBTN.Controls.Add(Me.BTN_CreatePumpSpeedScenarios)
        Me.FRM_CreatePumpSpeedScenariosBTN.Controls.Add(Me.LBL_MaxPumpSpeed)
        Me.FRM_CreatePumpSpeedScenariosBTN.Controls.Add(Me.LBL_MinPumpSpeed)
        Me.FRM_CreatePumpSpeedScenariosBTN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FRM_CreatePumpSpeedScenariosBTN.Location = New System.Drawing.Point(8, 107)
        Me.FRM_CreatePumpSpeedScenariosBTN.Name = "FRM_CreatePumpSpeedScenariosBTN"
        Me.FRM_CreatePumpSpeedScenariosBTN.Padding = New System.Windows.Forms.Padding(10)
        Me.FRM_CreatePumpSpeedScenariosBTN.Size = New System.Drawing.Size(393, 101)
        Me.FRM_CreatePumpSpeedScenariosBTN.TabIndex = 0
        '
        'LBL_FreqRes
        '
        Me.LBL_FreqRes.AutoSize = True
        Me.LBL_FreqRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_FreqRes.Location = New System.Drawing.Point(-1, 0)
        Me.LBL_FreqRes.Name = "LBL_FreqRes"
        Me.LBL_FreqRes.Size = New System.Drawing.Size(209, 13)
        Me.LBL_FreqRes.TabIndex = 0
        Me.LBL_FreqRes.Text = "Frequency Resolution: Not Determined Yet"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LBL_FreqRes)
        Me.Panel2.Controls.Add(Me.txt_UserSpecifiedSpeed)
        Me.Panel2.Controls.Add(Me.lbl_UserSpecifiedSpeedRPM)
        Me.Panel2.Controls.Add(Me.lbl_UserSpecifiedSpeed)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(10, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(373, 38)
        Me.Panel2.TabIndex = 57
        '
        'LBL_MaxPumpSpeed
        '
        Me.LBL_MaxPumpSpeed.AutoSize = True
        Me.LBL_MaxPumpSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MaxPumpSpeed.Location = New System.Drawing.Point(98, 51)
        Me.LBL_MaxPumpSpeed.Name = "LBL_MaxPumpSpeed"
        Me.LBL_MaxPumpSpeed.Size = New System.Drawing.Size(27, 13)
        Me.LBL_MaxPumpSpeed.TabIndex = 1
        Me.LBL_MaxPumpSpeed.Text = "Max"
        '
        'LBL_MinPumpSpeed
        '
        Me.LBL_MinPumpSpeed.AutoSize = True
        Me.LBL_MinPumpSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_MinPumpSpeed.Location = New System.Drawing.Point(9, 51)
        Me.LBL_MinPumpSpeed.Name = "LBL_MinPumpSpeed"
        Me.LBL_MinPumpSpeed.Size = New System.Drawing.Size(91, 13)
        Me.LBL_MinPumpSpeed.TabIndex = 0
        Me.LBL_MinPumpSpeed.Text = "Pump Speed: Min"
        '
        'BTN_CreatePumpSpeedScenarios
        '
        Me.BTN_CreatePumpSpeedScenarios.Location = New System.Drawing.Point(10, 70)
        Me.BTN_CreatePumpSpeedScenarios.Name = "BTN_CreatePumpSpeedScenarios"
        Me.BTN_CreatePumpSpeedScenarios.Size = New System.Drawing.Size(292, 23)
        Me.BTN_CreatePumpSpeedScenarios.TabIndex = 1
        Me.BTN_CreatePumpSpeedScenarios.Text = "Create Scenarios Based On Selected Pump Speeds..."
        Me.BTN_CreatePumpSpeedScenarios.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.renvevia16_wave
        Me.PictureBox1.Location = New System.Drawing.Point(12, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 139
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'BTN_PFAInstructions
        '
        Me.BTN_PFAInstructions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_PFAInstructions.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_PFAInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_PFAInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_PFAInstructions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_PFAInstructions.Location = New System.Drawing.Point(380, 3)
        Me.BTN_PFAInstructions.Name = "BTN_PFAInstructions"
        Me.BTN_PFAInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_PFAInstructions.Size = New System.Drawing.Size(21, 21)
        Me.BTN_PFAInstructions.TabIndex = 2
        Me.BTN_PFAInstructions.Text = "?"
        Me.BTN_PFAInstructions.UseVisualStyleBackColor = False
        Me.BTN_PFAInstructions.Visible = False
        '
        'LBL_ExcitationFreqs
        '
        Me.LBL_ExcitationFreqs.AutoSize = True
        Me.LBL_ExcitationFreqs.Location = New System.Drawing.Point(8, 8)
        Me.LBL_ExcitationFreqs.Name = "LBL_ExcitationFreqs"
        Me.LBL_ExcitationFreqs.Padding = New System.Windows.Forms.Padding(0, 0, 6, 6)
        Me.LBL_ExcitationFreqs.Size = New System.Drawing.Size(317, 19)
        Me.LBL_ExcitationFreqs.TabIndex = 51
        Me.LBL_ExcitationFreqs.Text = "Excitation Frequencies and Corresponding Pump Speeds (RPM):"
        Me.LBL_ExcitationFreqs.Visible = False
        '
        'lbl_UserSpecifiedSpeedRPM
        '
        Me.lbl_UserSpecifiedSpeedRPM.AutoSize = True
        Me.lbl_UserSpecifiedSpeedRPM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_UserSpecifiedSpeedRPM.Location = New System.Drawing.Point(251, 21)
        Me.lbl_UserSpecifiedSpeedRPM.Name = "lbl_UserSpecifiedSpeedRPM"
        Me.lbl_UserSpecifiedSpeedRPM.Size = New System.Drawing.Size(31, 13)
        Me.lbl_UserSpecifiedSpeedRPM.TabIndex = 3
        Me.lbl_UserSpecifiedSpeedRPM.Text = "RPM"
        '
        'lbl_UserSpecifiedSpeed
        '
        Me.lbl_UserSpecifiedSpeed.AutoSize = True
        Me.lbl_UserSpecifiedSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_UserSpecifiedSpeed.Location = New System.Drawing.Point(-1, 20)
        Me.lbl_UserSpecifiedSpeed.Name = "lbl_UserSpecifiedSpeed"
        Me.lbl_UserSpecifiedSpeed.Size = New System.Drawing.Size(159, 13)
        Me.lbl_UserSpecifiedSpeed.TabIndex = 2
        Me.lbl_UserSpecifiedSpeed.Text = "User Specified Speed (optional):"
        '
        'txt_UserSpecifiedSpeed
        '
        Me.txt_UserSpecifiedSpeed.Location = New System.Drawing.Point(163, 17)
        Me.txt_UserSpecifiedSpeed.Name = "txt_UserSpecifiedSpeed"
        Me.txt_UserSpecifiedSpeed.Size = New System.Drawing.Size(82, 20)
        Me.txt_UserSpecifiedSpeed.TabIndex = 4
        '
        'RenveviaPanel1
        '
        Me.RenveviaPanel1.BorderColorDark = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RenveviaPanel1.BorderColorLight = System.Drawing.SystemColors.Window
        Me.RenveviaPanel1.Caption = ""
        Me.RenveviaPanel1.Controls.Add(Me.GRD_ExcitePumpFreq)
        Me.RenveviaPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RenveviaPanel1.FrameStyle = CodeBase.AFTPanel.FrameStyleEnum.PictureFrame
        Me.RenveviaPanel1.GradientAngle = 90.0!
        Me.RenveviaPanel1.GradientButtonHoverDark = System.Drawing.Color.White
        Me.RenveviaPanel1.GradientButtonHoverLight = System.Drawing.Color.White
        Me.RenveviaPanel1.GradientButtonNormalDark = System.Drawing.Color.White
        Me.RenveviaPanel1.GradientButtonNormalLight = System.Drawing.Color.White
        Me.RenveviaPanel1.Location = New System.Drawing.Point(8, 8)
        Me.RenveviaPanel1.Name = "RenveviaPanel1"
        Me.RenveviaPanel1.Padding = New System.Windows.Forms.Padding(2)
        Me.RenveviaPanel1.Size = New System.Drawing.Size(393, 99)
        Me.RenveviaPanel1.TabIndex = 1
        Me.RenveviaPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRD_ExcitePumpFreq
        '
        Me.GRD_ExcitePumpFreq.AllowBigSelection = False
        Me.GRD_ExcitePumpFreq.AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.GRD_ExcitePumpFreq.AllowSelection = False
        Me.GRD_ExcitePumpFreq.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeNone
        Me.GRD_ExcitePumpFreq.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.GRD_ExcitePumpFreq.Cols = 7
        Me.GRD_ExcitePumpFreq.ColumnInfo = resources.GetString("GRD_ExcitePumpFreq.ColumnInfo")
        Me.GRD_ExcitePumpFreq.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_ExcitePumpFreq.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.GRD_ExcitePumpFreq.FixedRows = 2
        Me.GRD_ExcitePumpFreq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GRD_ExcitePumpFreq.GridCollapsed = True
        Me.GRD_ExcitePumpFreq.GridColorFixed = System.Drawing.Color.Black
        Me.GRD_ExcitePumpFreq.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_ExcitePumpFreq.Location = New System.Drawing.Point(2, 2)
        Me.GRD_ExcitePumpFreq.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
        Me.GRD_ExcitePumpFreq.MouseDownCol = 0
        Me.GRD_ExcitePumpFreq.MouseDownRow = 0
        Me.GRD_ExcitePumpFreq.Name = "GRD_ExcitePumpFreq"
        Me.GRD_ExcitePumpFreq.NodeClosedPicture = Nothing
        Me.GRD_ExcitePumpFreq.NodeOpenPicture = Nothing
        Me.GRD_ExcitePumpFreq.OutlineCol = -1
        Me.GRD_ExcitePumpFreq.Padding = New System.Windows.Forms.Padding(6)
        Me.GRD_ExcitePumpFreq.Size = New System.Drawing.Size(389, 95)
        Me.GRD_ExcitePumpFreq.StyleInfo = resources.GetString("GRD_ExcitePumpFreq.StyleInfo")
        Me.GRD_ExcitePumpFreq.TabIndex = 0
        Me.GRD_ExcitePumpFreq.TreeColor = System.Drawing.Color.DarkGray
        '
        'PFAPanel_UC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grpPFA)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Name = "PFAPanel_UC"
        Me.Size = New System.Drawing.Size(413, 247)
        Me.CM_ExciteGridMenu.ResumeLayout(False)
        CType(Me.grpPFA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPFA.ResumeLayout(False)
        Me.pnlPFA.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FRM_CreatePumpSpeedScenariosBTN.ResumeLayout(False)
        Me.FRM_CreatePumpSpeedScenariosBTN.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RenveviaPanel1.ResumeLayout(False)
        CType(Me.GRD_ExcitePumpFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRD_ExcitePumpFreq As CodeBase.AFTGrid
    Friend WithEvents LBL_ExcitationFreqs As System.Windows.Forms.Label
    Friend WithEvents BTN_CreatePumpSpeedScenarios As System.Windows.Forms.Button
    Friend WithEvents FRM_CreatePumpSpeedScenariosBTN As System.Windows.Forms.Panel
    Public WithEvents BTN_PFAInstructions As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RenveviaPanel1 As CodeBase.AFTPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LBL_MinPumpSpeed As System.Windows.Forms.Label
    Friend WithEvents LBL_MaxPumpSpeed As System.Windows.Forms.Label
    Friend WithEvents LBL_FreqRes As System.Windows.Forms.Label
    Friend WithEvents CM_ExciteGridMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents M_RemoveFreq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpPFA As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnlPFA As Panel
    Friend WithEvents txt_UserSpecifiedSpeed As TextBox
    Friend WithEvents lbl_UserSpecifiedSpeedRPM As Label
    Friend WithEvents lbl_UserSpecifiedSpeed As Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckpointForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LBL_BlueNote = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LBL_CheckpointFileName = New DevExpress.XtraEditors.LabelControl()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_ContinueRun = New System.Windows.Forms.Button()
        Me.LBL_OutputFileName = New DevExpress.XtraEditors.LabelControl()
        Me.TXT_StopTime = New System.Windows.Forms.TextBox()
        Me.LBL_StopAt = New DevExpress.XtraEditors.LabelControl()
        Me.LST_Checkpoints = New System.Windows.Forms.ListBox()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LBL_ExistingStopTime = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LBL_SimContinueFromTime = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LBL_ReferenceInfo = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.CMB_TimeUnits = New CodeBase.AFTUnitComboBox()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBL_BlueNote
        '
        Me.LBL_BlueNote.AllowHtmlString = True
        Me.LBL_BlueNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_BlueNote.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.LBL_BlueNote.Appearance.Options.UseForeColor = True
        Me.LBL_BlueNote.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBL_BlueNote.Location = New System.Drawing.Point(12, 235)
        Me.LBL_BlueNote.Margin = New System.Windows.Forms.Padding(6)
        Me.LBL_BlueNote.Name = "LBL_BlueNote"
        Me.LBL_BlueNote.Size = New System.Drawing.Size(600, 13)
        Me.LBL_BlueNote.StyleController = Me.LayoutControl1
        Me.LBL_BlueNote.TabIndex = 6
        Me.LBL_BlueNote.Text = "Note: the new stop time (xxx) differs from the stop time entered in Analysis Setu" &
    "p (yyy)."
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.LBL_ReferenceInfo)
        Me.LayoutControl1.Controls.Add(Me.LBL_SimContinueFromTime)
        Me.LayoutControl1.Controls.Add(Me.LBL_ExistingStopTime)
        Me.LayoutControl1.Controls.Add(Me.LBL_CheckpointFileName)
        Me.LayoutControl1.Controls.Add(Me.BTN_Cancel)
        Me.LayoutControl1.Controls.Add(Me.BTN_ContinueRun)
        Me.LayoutControl1.Controls.Add(Me.LBL_BlueNote)
        Me.LayoutControl1.Controls.Add(Me.LBL_OutputFileName)
        Me.LayoutControl1.Controls.Add(Me.CMB_TimeUnits)
        Me.LayoutControl1.Controls.Add(Me.TXT_StopTime)
        Me.LayoutControl1.Controls.Add(Me.LBL_StopAt)
        Me.LayoutControl1.Controls.Add(Me.LST_Checkpoints)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1321, 167, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(624, 287)
        Me.LayoutControl1.TabIndex = 17
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LBL_CheckpointFileName
        '
        Me.LBL_CheckpointFileName.AllowHtmlString = True
        Me.LBL_CheckpointFileName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBL_CheckpointFileName.Location = New System.Drawing.Point(42, 218)
        Me.LBL_CheckpointFileName.Margin = New System.Windows.Forms.Padding(6)
        Me.LBL_CheckpointFileName.Name = "LBL_CheckpointFileName"
        Me.LBL_CheckpointFileName.Size = New System.Drawing.Size(570, 13)
        Me.LBL_CheckpointFileName.StyleController = Me.LayoutControl1
        Me.LBL_CheckpointFileName.TabIndex = 15
        Me.LBL_CheckpointFileName.Text = "Checkpoint file name pattern: ""CHECKPOINTFILEPATTERN"". "
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(516, 252)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(96, 23)
        Me.BTN_Cancel.TabIndex = 9
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_ContinueRun
        '
        Me.BTN_ContinueRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_ContinueRun.Image = My.Resources.Resources.renvevia16_Play
        Me.BTN_ContinueRun.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_ContinueRun.Location = New System.Drawing.Point(396, 252)
        Me.BTN_ContinueRun.Name = "BTN_ContinueRun"
        Me.BTN_ContinueRun.Size = New System.Drawing.Size(116, 23)
        Me.BTN_ContinueRun.TabIndex = 8
        Me.BTN_ContinueRun.Text = "Continue Run"
        Me.BTN_ContinueRun.UseVisualStyleBackColor = False
        '
        'LBL_OutputFileName
        '
        Me.LBL_OutputFileName.AllowHtmlString = True
        Me.LBL_OutputFileName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBL_OutputFileName.Location = New System.Drawing.Point(42, 201)
        Me.LBL_OutputFileName.Margin = New System.Windows.Forms.Padding(6)
        Me.LBL_OutputFileName.Name = "LBL_OutputFileName"
        Me.LBL_OutputFileName.Size = New System.Drawing.Size(570, 13)
        Me.LBL_OutputFileName.StyleController = Me.LayoutControl1
        Me.LBL_OutputFileName.TabIndex = 13
        Me.LBL_OutputFileName.Text = "Output file name: ""OUTPUTFILE"". "
        '
        'TXT_StopTime
        '
        Me.TXT_StopTime.AcceptsReturn = True
        Me.TXT_StopTime.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_StopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_StopTime.Location = New System.Drawing.Point(173, 125)
        Me.TXT_StopTime.MaxLength = 0
        Me.TXT_StopTime.Name = "TXT_StopTime"
        Me.TXT_StopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_StopTime.Size = New System.Drawing.Size(96, 20)
        Me.TXT_StopTime.TabIndex = 4
        '
        'LBL_StopAt
        '
        Me.LBL_StopAt.Location = New System.Drawing.Point(12, 129)
        Me.LBL_StopAt.Margin = New System.Windows.Forms.Padding(6)
        Me.LBL_StopAt.Name = "LBL_StopAt"
        Me.LBL_StopAt.Size = New System.Drawing.Size(157, 13)
        Me.LBL_StopAt.StyleController = Me.LayoutControl1
        Me.LBL_StopAt.TabIndex = 12
        Me.LBL_StopAt.Text = "Stop the continued simulation at: "
        '
        'LST_Checkpoints
        '
        Me.LST_Checkpoints.FormattingEnabled = True
        Me.LST_Checkpoints.Location = New System.Drawing.Point(12, 12)
        Me.LST_Checkpoints.Name = "LST_Checkpoints"
        Me.LST_Checkpoints.Size = New System.Drawing.Size(600, 108)
        Me.LST_Checkpoints.TabIndex = 10
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.EmptySpaceItem1, Me.EmptySpaceItem2, Me.LayoutControlItem10, Me.LayoutControlItem7, Me.LayoutControlItem12, Me.EmptySpaceItem3, Me.LayoutControlItem11})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(624, 287)
        Me.Root.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.LST_Checkpoints
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(604, 113)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.ContentVertAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LayoutControlItem2.Control = Me.LBL_StopAt
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 113)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(161, 25)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.TXT_StopTime
        Me.LayoutControlItem3.Location = New System.Drawing.Point(161, 113)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(100, 24)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 24)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.LBL_OutputFileName
        Me.LayoutControlItem5.Location = New System.Drawing.Point(30, 189)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(574, 17)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.LBL_BlueNote
        Me.LayoutControlItem6.Location = New System.Drawing.Point(0, 223)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(604, 17)
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.BTN_ContinueRun
        Me.LayoutControlItem8.Location = New System.Drawing.Point(384, 240)
        Me.LayoutControlItem8.MaxSize = New System.Drawing.Size(120, 27)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(120, 27)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(120, 27)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextVisible = False
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.BTN_Cancel
        Me.LayoutControlItem9.Location = New System.Drawing.Point(504, 240)
        Me.LayoutControlItem9.MaxSize = New System.Drawing.Size(100, 27)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(100, 27)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(100, 27)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 240)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(384, 27)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(361, 113)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(243, 25)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.LBL_CheckpointFileName
        Me.LayoutControlItem10.Location = New System.Drawing.Point(30, 206)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(574, 17)
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextVisible = False
        '
        'LBL_ExistingStopTime
        '
        Me.LBL_ExistingStopTime.AllowHtmlString = True
        Me.LBL_ExistingStopTime.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBL_ExistingStopTime.Location = New System.Drawing.Point(42, 184)
        Me.LBL_ExistingStopTime.Name = "LBL_ExistingStopTime"
        Me.LBL_ExistingStopTime.Size = New System.Drawing.Size(570, 13)
        Me.LBL_ExistingStopTime.StyleController = Me.LayoutControl1
        Me.LBL_ExistingStopTime.TabIndex = 16
        Me.LBL_ExistingStopTime.Text = "Analysis Setup stop time: xxxx seconds."
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.LBL_ExistingStopTime
        Me.LayoutControlItem7.Location = New System.Drawing.Point(30, 172)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(574, 17)
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        '
        'LBL_SimContinueFromTime
        '
        Me.LBL_SimContinueFromTime.AllowHtmlString = True
        Me.LBL_SimContinueFromTime.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBL_SimContinueFromTime.Location = New System.Drawing.Point(42, 167)
        Me.LBL_SimContinueFromTime.Name = "LBL_SimContinueFromTime"
        Me.LBL_SimContinueFromTime.Size = New System.Drawing.Size(570, 13)
        Me.LBL_SimContinueFromTime.StyleController = Me.LayoutControl1
        Me.LBL_SimContinueFromTime.TabIndex = 17
        Me.LBL_SimContinueFromTime.Text = "Simulation will continue from: yyyy seconds."
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.LBL_SimContinueFromTime
        Me.LayoutControlItem11.Location = New System.Drawing.Point(30, 155)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(574, 17)
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        '
        'LBL_ReferenceInfo
        '
        Me.LBL_ReferenceInfo.Location = New System.Drawing.Point(12, 150)
        Me.LBL_ReferenceInfo.Name = "LBL_ReferenceInfo"
        Me.LBL_ReferenceInfo.Size = New System.Drawing.Size(108, 13)
        Me.LBL_ReferenceInfo.StyleController = Me.LayoutControl1
        Me.LBL_ReferenceInfo.TabIndex = 18
        Me.LBL_ReferenceInfo.Text = "Reference Information:"
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.LBL_ReferenceInfo
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 138)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(604, 17)
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 155)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(30, 68)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'CMB_TimeUnits
        '
        Me.CMB_TimeUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_TimeUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_TimeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_TimeUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_TimeUnits.Location = New System.Drawing.Point(273, 125)
        Me.CMB_TimeUnits.Name = "CMB_TimeUnits"
        Me.CMB_TimeUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_TimeUnits.Size = New System.Drawing.Size(96, 21)
        Me.CMB_TimeUnits.TabIndex = 5
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.CMB_TimeUnits
        Me.LayoutControlItem4.Location = New System.Drawing.Point(261, 113)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(150, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(100, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'CheckpointForm
        '
        Me.AcceptButton = Me.BTN_ContinueRun
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(624, 287)
        Me.Controls.Add(Me.LayoutControl1)
        Me.MinimumSize = New System.Drawing.Size(640, 250)
        Me.Name = "CheckpointForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Continue Run From Checkpoint"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LBL_BlueNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTN_ContinueRun As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LBL_CheckpointFileName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LBL_OutputFileName As DevExpress.XtraEditors.LabelControl
    Public WithEvents CMB_TimeUnits As AFTUnitComboBox
    Public WithEvents TXT_StopTime As TextBox
    Friend WithEvents LBL_StopAt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LST_Checkpoints As ListBox
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LBL_ExistingStopTime As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LBL_SimContinueFromTime As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LBL_ReferenceInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
End Class

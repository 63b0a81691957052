<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SSLMParamCurveFit_Form
#Region "Windows Form Designer generated code "
   <System.Diagnostics.DebuggerNonUserCode()>
   Public Sub New()
      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()
   End Sub
   'Form overrides dispose to clean up the component list.

   <System.Diagnostics.DebuggerNonUserCode()>
   Protected Overloads Overrides Sub Dispose(Disposing As Boolean)
      Static fTerminateCalled As Boolean
      If Disposing Then
         If Not fTerminateCalled Then
            fTerminateCalled = True
         End If
         If Not components Is Nothing Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(Disposing)
   End Sub
   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer
   Public ToolTip1 As System.Windows.Forms.ToolTip
   Public WithEvents BTN_SelectGrid_All As System.Windows.Forms.Button
   Public WithEvents BTN_SelectGrid_None As System.Windows.Forms.Button
   Public WithEvents BTN_SelectGrid_Invert As System.Windows.Forms.Button
   Public WithEvents BTN_PrintGraph As System.Windows.Forms.Button
   Public WithEvents BTN_CustomGraph As System.Windows.Forms.Button
   Public WithEvents BTN_Help As System.Windows.Forms.Button
   Public WithEvents BTN_Cancel As System.Windows.Forms.Button
   Public WithEvents BTN_OK As System.Windows.Forms.Button
   Public WithEvents GRD_Data As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()>
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SSLMParamCurveFit_Form))
      Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
      Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
      Me.BTN_SelectGrid_All = New System.Windows.Forms.Button()
      Me.BTN_SelectGrid_None = New System.Windows.Forms.Button()
      Me.BTN_SelectGrid_Invert = New System.Windows.Forms.Button()
      Me.BTN_PrintGraph = New System.Windows.Forms.Button()
      Me.BTN_CustomGraph = New System.Windows.Forms.Button()
      Me.BTN_Help = New System.Windows.Forms.Button()
      Me.BTN_Cancel = New System.Windows.Forms.Button()
      Me.BTN_OK = New System.Windows.Forms.Button()
      Me.GRD_Data = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
      Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
      Me.mPaste = New System.Windows.Forms.ToolStripMenuItem()
      Me.mClear = New System.Windows.Forms.ToolStripMenuItem()
      Me.mImport = New System.Windows.Forms.ToolStripMenuItem()
      Me.mCopy = New System.Windows.Forms.ToolStripMenuItem()
      Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
      Me.mChangeMaxDataPoints = New System.Windows.Forms.ToolStripMenuItem()
      Me.BTN_PerformCurveFit = New System.Windows.Forms.Button()
      Me.BTN_EditGrid = New CodeBase.AFTButtonSplit()
      Me.AftPanel1 = New CodeBase.AFTPanel()
      Me.GRA_Curve = New CodeBase.AFTGraph()
      CType(Me.GRD_Data, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.mEditGrid.SuspendLayout()
      CType(Me.GRA_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'BTN_SelectGrid_All
      '
      Me.BTN_SelectGrid_All.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_SelectGrid_All.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_SelectGrid_All.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_SelectGrid_All.Location = New System.Drawing.Point(10, 438)
      Me.BTN_SelectGrid_All.Name = "BTN_SelectGrid_All"
      Me.BTN_SelectGrid_All.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_SelectGrid_All.Size = New System.Drawing.Size(40, 21)
      Me.BTN_SelectGrid_All.TabIndex = 1
      Me.BTN_SelectGrid_All.Text = "&All"
      Me.BTN_SelectGrid_All.UseVisualStyleBackColor = False
      '
      'BTN_SelectGrid_None
      '
      Me.BTN_SelectGrid_None.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_SelectGrid_None.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_SelectGrid_None.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_SelectGrid_None.Location = New System.Drawing.Point(50, 438)
      Me.BTN_SelectGrid_None.Name = "BTN_SelectGrid_None"
      Me.BTN_SelectGrid_None.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_SelectGrid_None.Size = New System.Drawing.Size(46, 21)
      Me.BTN_SelectGrid_None.TabIndex = 2
      Me.BTN_SelectGrid_None.Text = "&None"
      Me.BTN_SelectGrid_None.UseVisualStyleBackColor = False
      '
      'BTN_SelectGrid_Invert
      '
      Me.BTN_SelectGrid_Invert.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_SelectGrid_Invert.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_SelectGrid_Invert.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_SelectGrid_Invert.Location = New System.Drawing.Point(98, 438)
      Me.BTN_SelectGrid_Invert.Name = "BTN_SelectGrid_Invert"
      Me.BTN_SelectGrid_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_SelectGrid_Invert.Size = New System.Drawing.Size(46, 21)
      Me.BTN_SelectGrid_Invert.TabIndex = 3
      Me.BTN_SelectGrid_Invert.Text = "&Invert"
      Me.BTN_SelectGrid_Invert.UseVisualStyleBackColor = False
      '
      'BTN_PrintGraph
      '
      Me.BTN_PrintGraph.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_PrintGraph.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_PrintGraph.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_PrintGraph.Location = New System.Drawing.Point(562, 439)
      Me.BTN_PrintGraph.Name = "BTN_PrintGraph"
      Me.BTN_PrintGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_PrintGraph.Size = New System.Drawing.Size(100, 21)
      Me.BTN_PrintGraph.TabIndex = 6
      Me.BTN_PrintGraph.Text = "&Print Graph"
      Me.BTN_PrintGraph.UseVisualStyleBackColor = False
      Me.BTN_PrintGraph.Visible = False
      '
      'BTN_CustomGraph
      '
      Me.BTN_CustomGraph.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_CustomGraph.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_CustomGraph.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_CustomGraph.Location = New System.Drawing.Point(674, 439)
      Me.BTN_CustomGraph.Name = "BTN_CustomGraph"
      Me.BTN_CustomGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_CustomGraph.Size = New System.Drawing.Size(110, 21)
      Me.BTN_CustomGraph.TabIndex = 7
      Me.BTN_CustomGraph.Text = "&Customize Graph..."
      Me.BTN_CustomGraph.UseVisualStyleBackColor = False
      Me.BTN_CustomGraph.Visible = False
      '
      'BTN_Help
      '
      Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_Help.Image = My.Resources.Resources.aft16_Help
      Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.BTN_Help.Location = New System.Drawing.Point(693, 478)
      Me.BTN_Help.Name = "BTN_Help"
      Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_Help.Size = New System.Drawing.Size(90, 27)
      Me.BTN_Help.TabIndex = 11
      Me.BTN_Help.Text = " &Help"
      Me.BTN_Help.UseVisualStyleBackColor = False
      '
      'BTN_Cancel
      '
      Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_Cancel.Image = My.Resources.Resources.aft16_db_cancel_2
      Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.BTN_Cancel.Location = New System.Drawing.Point(590, 478)
      Me.BTN_Cancel.Name = "BTN_Cancel"
      Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_Cancel.Size = New System.Drawing.Size(90, 27)
      Me.BTN_Cancel.TabIndex = 10
      Me.BTN_Cancel.Text = "   Cancel"
      Me.BTN_Cancel.UseVisualStyleBackColor = False
      '
      'BTN_OK
      '
      Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_OK.Image = My.Resources.Resources.aft16_check
      Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.BTN_OK.Location = New System.Drawing.Point(494, 478)
      Me.BTN_OK.Name = "BTN_OK"
      Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_OK.Size = New System.Drawing.Size(90, 27)
      Me.BTN_OK.TabIndex = 9
      Me.BTN_OK.Text = "&OK"
      Me.BTN_OK.UseVisualStyleBackColor = False
      '
      'GRD_Data
      '
      Me.GRD_Data.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeNone
      Me.GRD_Data.ColumnInfo = "10,1,0,0,0,110,Columns:"
      Me.GRD_Data.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
      Me.GRD_Data.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
      Me.GRD_Data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.GRD_Data.GridColorFixed = System.Drawing.SystemColors.ControlDark
      Me.GRD_Data.Location = New System.Drawing.Point(10, 9)
      Me.GRD_Data.Name = "GRD_Data"
      Me.GRD_Data.NodeClosedPicture = Nothing
      Me.GRD_Data.NodeOpenPicture = Nothing
      Me.GRD_Data.OutlineCol = -1
      Me.GRD_Data.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
      Me.GRD_Data.Size = New System.Drawing.Size(249, 425)
      Me.GRD_Data.TabBehavior = C1.Win.C1FlexGrid.Classic.TabBehaviorSettings.flexTabCells
      Me.GRD_Data.TabIndex = 12
      Me.GRD_Data.TreeColor = System.Drawing.Color.DarkGray
      '
      'mEditGrid
      '
      Me.mEditGrid.ImageScalingSize = New System.Drawing.Size(20, 20)
      Me.mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy, Me.ToolStripSeparator1, Me.mChangeMaxDataPoints})
      Me.mEditGrid.Name = "ContextMenuStrip1"
      Me.mEditGrid.Size = New System.Drawing.Size(296, 140)
      '
      'mPaste
      '
      Me.mPaste.Image = My.Resources.Resources.aft16_Paste
      Me.mPaste.Name = "mPaste"
      Me.mPaste.Size = New System.Drawing.Size(295, 26)
      Me.mPaste.Text = "&Paste"
      '
      'mClear
      '
      Me.mClear.Image = My.Resources.Resources.aft16_Eraser_2
      Me.mClear.Name = "mClear"
      Me.mClear.Size = New System.Drawing.Size(295, 26)
      Me.mClear.Text = "Clear All Data"
      '
      'mImport
      '
      Me.mImport.Name = "mImport"
      Me.mImport.Size = New System.Drawing.Size(295, 26)
      Me.mImport.Text = "Import From File..."
      '
      'mCopy
      '
      Me.mCopy.Image = My.Resources.Resources.aft16_Copy
      Me.mCopy.Name = "mCopy"
      Me.mCopy.Size = New System.Drawing.Size(295, 26)
      Me.mCopy.Text = "C&opy to Clipboard"
      '
      'ToolStripSeparator1
      '
      Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
      Me.ToolStripSeparator1.Size = New System.Drawing.Size(292, 6)
      '
      'mChangeMaxDataPoints
      '
      Me.mChangeMaxDataPoints.Name = "mChangeMaxDataPoints"
      Me.mChangeMaxDataPoints.Size = New System.Drawing.Size(295, 26)
      Me.mChangeMaxDataPoints.Text = "Change Maximum Allowed Data Points..."
      '
      'BTN_PerformCurveFit
      '
      Me.BTN_PerformCurveFit.BackColor = System.Drawing.SystemColors.Control
      Me.BTN_PerformCurveFit.Cursor = System.Windows.Forms.Cursors.Default
      Me.BTN_PerformCurveFit.ForeColor = System.Drawing.SystemColors.ControlText
      Me.BTN_PerformCurveFit.Image = CType(resources.GetObject("BTN_PerformCurveFit.Image"), System.Drawing.Image)
      Me.BTN_PerformCurveFit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.BTN_PerformCurveFit.Location = New System.Drawing.Point(209, 451)
      Me.BTN_PerformCurveFit.Name = "BTN_PerformCurveFit"
      Me.BTN_PerformCurveFit.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.BTN_PerformCurveFit.Size = New System.Drawing.Size(161, 44)
      Me.BTN_PerformCurveFit.TabIndex = 199
      Me.BTN_PerformCurveFit.Text = "          Generate Curve &Fit Now"
      Me.BTN_PerformCurveFit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.BTN_PerformCurveFit.UseVisualStyleBackColor = False
      '
      'BTN_EditGrid
      '
      Me.BTN_EditGrid.ContextMenuStrip = Me.mEditGrid
      Me.BTN_EditGrid.Image = My.Resources.Resources.aft16_Table_Draw
      Me.BTN_EditGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.BTN_EditGrid.Location = New System.Drawing.Point(10, 472)
      Me.BTN_EditGrid.Name = "BTN_EditGrid"
      Me.BTN_EditGrid.Size = New System.Drawing.Size(95, 23)
      Me.BTN_EditGrid.SplitMenu = Nothing
      Me.BTN_EditGrid.SplitMenuStrip = Me.mEditGrid
      Me.BTN_EditGrid.TabIndex = 198
      Me.BTN_EditGrid.Text = "          Edit Table"
      Me.BTN_EditGrid.UseVisualStyleBackColor = True
      '
      'AftPanel1
      '
      Me.AftPanel1.BorderColorDark = System.Drawing.Color.Empty
      Me.AftPanel1.BorderColorLight = System.Drawing.Color.Empty
      Me.AftPanel1.BorderShowLeft = False
      Me.AftPanel1.BorderShowRight = False
      Me.AftPanel1.BorderShowTop = False
      Me.AftPanel1.Caption = ""
      Me.AftPanel1.GradientAngle = 90.0!
      Me.AftPanel1.GradientButtonHoverDark = System.Drawing.SystemColors.Control
      Me.AftPanel1.GradientButtonHoverLight = System.Drawing.SystemColors.Control
      Me.AftPanel1.GradientButtonNormalDark = System.Drawing.SystemColors.Control
      Me.AftPanel1.GradientButtonNormalLight = System.Drawing.SystemColors.Control
      Me.AftPanel1.Location = New System.Drawing.Point(494, 468)
      Me.AftPanel1.Name = "AftPanel1"
      Me.AftPanel1.Size = New System.Drawing.Size(290, 2)
      Me.AftPanel1.TabIndex = 8
      Me.AftPanel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.AftPanel1.Visible = False
      '
      'GRA_Curve
      '
      Me.GRA_Curve.AutoLayout = False
      Me.GRA_Curve.BackColor = System.Drawing.SystemColors.Window
      Me.GRA_Curve.BorderStyle = System.Windows.Forms.BorderStyle.None
      Me.GRA_Curve.Legend.Name = "Default Legend"
      Me.GRA_Curve.Location = New System.Drawing.Point(292, 9)
      Me.GRA_Curve.Name = "GRA_Curve"
      Me.GRA_Curve.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
      Me.GRA_Curve.Size = New System.Drawing.Size(490, 425)
      Me.GRA_Curve.TabIndex = 0
      ChartTitle1.Text = ""
      Me.GRA_Curve.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
      '
      'SSLMParamCurveFit_Form
      '
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      Me.BackColor = System.Drawing.SystemColors.Control
      Me.CancelButton = Me.BTN_Cancel
      Me.ClientSize = New System.Drawing.Size(794, 510)
      Me.Controls.Add(Me.BTN_PerformCurveFit)
      Me.Controls.Add(Me.BTN_EditGrid)
      Me.Controls.Add(Me.AftPanel1)
      Me.Controls.Add(Me.GRA_Curve)
      Me.Controls.Add(Me.BTN_SelectGrid_All)
      Me.Controls.Add(Me.BTN_SelectGrid_None)
      Me.Controls.Add(Me.BTN_SelectGrid_Invert)
      Me.Controls.Add(Me.BTN_PrintGraph)
      Me.Controls.Add(Me.BTN_CustomGraph)
      Me.Controls.Add(Me.BTN_Help)
      Me.Controls.Add(Me.BTN_Cancel)
      Me.Controls.Add(Me.BTN_OK)
      Me.Controls.Add(Me.GRD_Data)
      Me.Cursor = System.Windows.Forms.Cursors.Default
      Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Location = New System.Drawing.Point(3, 22)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "SlurryMRawDataForm"
      Me.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "M Parameter Curve Fit"
      CType(Me.GRD_Data, System.ComponentModel.ISupportInitialize).EndInit()
      Me.mEditGrid.ResumeLayout(False)
      CType(Me.GRA_Curve, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents mEditGrid As ContextMenuStrip
   Friend WithEvents mPaste As ToolStripMenuItem
   Friend WithEvents mClear As ToolStripMenuItem
   Friend WithEvents mImport As ToolStripMenuItem
   Friend WithEvents mCopy As ToolStripMenuItem
   Friend WithEvents GRA_Curve As AFTGraph
   Friend WithEvents AftPanel1 As AFTPanel
   Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
   Friend WithEvents mChangeMaxDataPoints As ToolStripMenuItem
   Friend WithEvents BTN_EditGrid As AFTButtonSplit
   Public WithEvents BTN_PerformCurveFit As Button
#End Region
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBManage_Fluid_Form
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
	Public WithEvents CHK_Include As System.Windows.Forms.CheckBox
	Public WithEvents LST_Properties As AFTListBox
	Public WithEvents CMB_GraphPropertyTypes As AFTComboBox
	Public WithEvents BTN_Graph As System.Windows.Forms.Button
	Public WithEvents FRA_Graph As System.Windows.Forms.GroupBox
	Public WithEvents BTN_Close As System.Windows.Forms.Button
	Public WithEvents BTN_Help As System.Windows.Forms.Button
	Public WithEvents BTN_ChangeFluidName As System.Windows.Forms.Button
	Public WithEvents BTN_AddFluid As System.Windows.Forms.Button
	Public WithEvents BTN_DeleteFluid As System.Windows.Forms.Button
	Public WithEvents BTN_ChangeFluidConstants As System.Windows.Forms.Button
	Public WithEvents LST_Fluid As CodeBase.AFTListBox
	Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
	Public WithEvents LBL_Properties As System.Windows.Forms.Label
	Public WithEvents LBL_Fluid As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.CHK_Include = New System.Windows.Forms.CheckBox
		Me.FRA_Graph = New System.Windows.Forms.GroupBox
		Me.BTN_Graph = New System.Windows.Forms.Button
		Me.BTN_Close = New System.Windows.Forms.Button
		Me.BTN_Help = New System.Windows.Forms.Button
		Me.BTN_ChangeFluidName = New System.Windows.Forms.Button
		Me.BTN_AddFluid = New System.Windows.Forms.Button
		Me.BTN_DeleteFluid = New System.Windows.Forms.Button
		Me.BTN_ChangeFluidConstants = New System.Windows.Forms.Button
		Me.LBL_ReadOnly = New System.Windows.Forms.Label
		Me.LBL_Properties = New System.Windows.Forms.Label
		Me.LBL_Fluid = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.CMB_GraphPropertyTypes = New CodeBase.AFTComboBox
		Me.LST_Properties = New CodeBase.AFTListBox
		Me.LST_Fluid = New CodeBase.AFTListBox
		Me.FRA_Graph.SuspendLayout()
		Me.SuspendLayout()
		Me.CHK_Include.BackColor = System.Drawing.SystemColors.Control
		Me.CHK_Include.Cursor = System.Windows.Forms.Cursors.Default
		Me.CHK_Include.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CHK_Include.Location = New System.Drawing.Point(85, 50)
		Me.CHK_Include.Name = "CHK_Include"
		Me.CHK_Include.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CHK_Include.Size = New System.Drawing.Size(245, 17)
		Me.CHK_Include.TabIndex = 1
		Me.CHK_Include.Text = "&Show Fluids Provided by FlowSuite"
		Me.CHK_Include.UseVisualStyleBackColor = False
		Me.FRA_Graph.BackColor = System.Drawing.SystemColors.Control
		Me.FRA_Graph.Controls.Add(Me.BTN_Graph)
		Me.FRA_Graph.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FRA_Graph.Location = New System.Drawing.Point(1030, 42)
		Me.FRA_Graph.Name = "FRA_Graph"
		Me.FRA_Graph.Padding = New System.Windows.Forms.Padding(0)
		Me.FRA_Graph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FRA_Graph.Size = New System.Drawing.Size(154, 85)
		Me.FRA_Graph.TabIndex = 12
		Me.FRA_Graph.TabStop = False
		Me.FRA_Graph.Text = "Re&view Graph"
		Me.FRA_Graph.Visible = False
		Me.BTN_Graph.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Graph.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Graph.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Graph.Image = My.Resources.Resources.aft16_chart_curve
		Me.BTN_Graph.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Graph.Location = New System.Drawing.Point(17, 49)
		Me.BTN_Graph.Name = "BTN_Graph"
		Me.BTN_Graph.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Graph.Size = New System.Drawing.Size(121, 27)
		Me.BTN_Graph.TabIndex = 1
		Me.BTN_Graph.Text = "     Show &Graph..."
		Me.BTN_Graph.UseVisualStyleBackColor = False
		Me.BTN_Close.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Close.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.BTN_Close.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Close.Image = My.Resources.Resources.aft16_close
		Me.BTN_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Close.Location = New System.Drawing.Point(1033, 9)
		Me.BTN_Close.Name = "BTN_Close"
		Me.BTN_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Close.Size = New System.Drawing.Size(67, 27)
		Me.BTN_Close.TabIndex = 6
		Me.BTN_Close.Text = "     C&lose"
		Me.BTN_Close.UseVisualStyleBackColor = False
		Me.BTN_Close.Visible = False
		Me.BTN_Help.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_Help.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_Help.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_Help.Image = My.Resources.Resources.aft16_Help
		Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_Help.Location = New System.Drawing.Point(1107, 9)
		Me.BTN_Help.Name = "BTN_Help"
		Me.BTN_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_Help.Size = New System.Drawing.Size(67, 27)
		Me.BTN_Help.TabIndex = 7
		Me.BTN_Help.Text = "     &Help"
		Me.BTN_Help.UseVisualStyleBackColor = False
		Me.BTN_Help.Visible = False
		Me.BTN_ChangeFluidName.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ChangeFluidName.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ChangeFluidName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ChangeFluidName.Image = My.Resources.Resources.Replace
		Me.BTN_ChangeFluidName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_ChangeFluidName.Location = New System.Drawing.Point(305, 11)
		Me.BTN_ChangeFluidName.Name = "BTN_ChangeFluidName"
		Me.BTN_ChangeFluidName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ChangeFluidName.Size = New System.Drawing.Size(141, 27)
		Me.BTN_ChangeFluidName.TabIndex = 10
		Me.BTN_ChangeFluidName.Text = "       &Change Fluid Name..."
		Me.BTN_ChangeFluidName.UseVisualStyleBackColor = False
		Me.BTN_AddFluid.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_AddFluid.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_AddFluid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_AddFluid.Image = My.Resources.Resources.aft16_Database_New1
		Me.BTN_AddFluid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_AddFluid.Location = New System.Drawing.Point(11, 11)
		Me.BTN_AddFluid.Name = "BTN_AddFluid"
		Me.BTN_AddFluid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_AddFluid.Size = New System.Drawing.Size(141, 27)
		Me.BTN_AddFluid.TabIndex = 8
		Me.BTN_AddFluid.Text = "&Add New Fluid..."
		Me.BTN_AddFluid.UseVisualStyleBackColor = False
		Me.BTN_DeleteFluid.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_DeleteFluid.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_DeleteFluid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_DeleteFluid.Image = My.Resources.Resources.aft16_Delete
		Me.BTN_DeleteFluid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_DeleteFluid.Location = New System.Drawing.Point(452, 11)
		Me.BTN_DeleteFluid.Name = "BTN_DeleteFluid"
		Me.BTN_DeleteFluid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_DeleteFluid.Size = New System.Drawing.Size(141, 27)
		Me.BTN_DeleteFluid.TabIndex = 11
		Me.BTN_DeleteFluid.Text = "      &Delete Selected Fluid"
		Me.BTN_DeleteFluid.UseVisualStyleBackColor = False
		Me.BTN_ChangeFluidConstants.BackColor = System.Drawing.SystemColors.Control
		Me.BTN_ChangeFluidConstants.Cursor = System.Windows.Forms.Cursors.Default
		Me.BTN_ChangeFluidConstants.ForeColor = System.Drawing.SystemColors.ControlText
		Me.BTN_ChangeFluidConstants.Image = My.Resources.Resources.aft16_database_edit2
		Me.BTN_ChangeFluidConstants.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.BTN_ChangeFluidConstants.Location = New System.Drawing.Point(158, 11)
		Me.BTN_ChangeFluidConstants.Name = "BTN_ChangeFluidConstants"
		Me.BTN_ChangeFluidConstants.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.BTN_ChangeFluidConstants.Size = New System.Drawing.Size(141, 27)
		Me.BTN_ChangeFluidConstants.TabIndex = 9
		Me.BTN_ChangeFluidConstants.Text = "&Edit Fluid Data..."
		Me.BTN_ChangeFluidConstants.UseVisualStyleBackColor = False
		Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
		Me.LBL_ReadOnly.Location = New System.Drawing.Point(110, 267)
		Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
		Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_ReadOnly.Size = New System.Drawing.Size(121, 13)
		Me.LBL_ReadOnly.TabIndex = 4
		Me.LBL_ReadOnly.Text = "Read Only"
		Me.LBL_ReadOnly.Visible = False
		Me.LBL_Properties.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_Properties.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Properties.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Properties.Location = New System.Drawing.Point(9, 267)
		Me.LBL_Properties.Name = "LBL_Properties"
		Me.LBL_Properties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Properties.Size = New System.Drawing.Size(83, 13)
		Me.LBL_Properties.TabIndex = 3
		Me.LBL_Properties.Text = "Proper&ties:"
		Me.LBL_Fluid.BackColor = System.Drawing.SystemColors.Control
		Me.LBL_Fluid.Cursor = System.Windows.Forms.Cursors.Default
		Me.LBL_Fluid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LBL_Fluid.Location = New System.Drawing.Point(11, 54)
		Me.LBL_Fluid.Name = "LBL_Fluid"
		Me.LBL_Fluid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LBL_Fluid.Size = New System.Drawing.Size(68, 13)
		Me.LBL_Fluid.TabIndex = 0
		Me.LBL_Fluid.Text = "&Fluid:"
		Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.Panel1.Location = New System.Drawing.Point(337, 97)
		Me.Panel1.MinimumSize = New System.Drawing.Size(500, 380)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(500, 380)
		Me.Panel1.TabIndex = 13
		Me.CMB_GraphPropertyTypes.BackColor = System.Drawing.SystemColors.Window
		Me.CMB_GraphPropertyTypes.Cursor = System.Windows.Forms.Cursors.Default
		Me.CMB_GraphPropertyTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CMB_GraphPropertyTypes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CMB_GraphPropertyTypes.Location = New System.Drawing.Point(337, 70)
		Me.CMB_GraphPropertyTypes.Name = "CMB_GraphPropertyTypes"
		Me.CMB_GraphPropertyTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CMB_GraphPropertyTypes.Size = New System.Drawing.Size(137, 21)
		Me.CMB_GraphPropertyTypes.Sorted = True
		Me.CMB_GraphPropertyTypes.TabIndex = 0
		Me.LST_Properties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.LST_Properties.BackColor = System.Drawing.SystemColors.Window
		Me.LST_Properties.Cursor = System.Windows.Forms.Cursors.Default
		Me.LST_Properties.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_Properties.Location = New System.Drawing.Point(11, 283)
		Me.LST_Properties.Name = "LST_Properties"
		Me.LST_Properties.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_Properties.SelectedIndexLast = 0
		Me.LST_Properties.Size = New System.Drawing.Size(308, 186)
		Me.LST_Properties.TabIndex = 5
		Me.LST_Fluid.BackColor = System.Drawing.SystemColors.Window
		Me.LST_Fluid.Cursor = System.Windows.Forms.Cursors.Default
		Me.LST_Fluid.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LST_Fluid.Location = New System.Drawing.Point(11, 70)
		Me.LST_Fluid.Name = "LST_Fluid"
		Me.LST_Fluid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LST_Fluid.SelectedIndexLast = 0
		Me.LST_Fluid.Size = New System.Drawing.Size(308, 186)
		Me.LST_Fluid.Sorted = True
		Me.LST_Fluid.TabIndex = 2
		Me.AcceptButton = Me.BTN_Close
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.BTN_Close
		Me.ClientSize = New System.Drawing.Size(852, 534)
		Me.ControlBox = False
		Me.Controls.Add(Me.CMB_GraphPropertyTypes)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.CHK_Include)
		Me.Controls.Add(Me.LST_Properties)
		Me.Controls.Add(Me.FRA_Graph)
		Me.Controls.Add(Me.BTN_Close)
		Me.Controls.Add(Me.BTN_Help)
		Me.Controls.Add(Me.BTN_ChangeFluidName)
		Me.Controls.Add(Me.BTN_AddFluid)
		Me.Controls.Add(Me.BTN_DeleteFluid)
		Me.Controls.Add(Me.BTN_ChangeFluidConstants)
		Me.Controls.Add(Me.LST_Fluid)
		Me.Controls.Add(Me.LBL_ReadOnly)
		Me.Controls.Add(Me.LBL_Properties)
		Me.Controls.Add(Me.LBL_Fluid)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(52, 148)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(858, 540)
		Me.Name = "DBManage_Fluid_Form"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Fluid Library"
		Me.FRA_Graph.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
#End Region 
End Class

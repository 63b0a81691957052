<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_AdvancedControls_ImpulseUC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_AdvancedControls_ImpulseUC))
        Me.LBL_AdvParams = New System.Windows.Forms.Label()
        Me.BTN_UserDefault = New System.Windows.Forms.Button()
        Me.LBL_NumericalInfo = New System.Windows.Forms.Label()
        Me.BTN_SetAsDefault = New System.Windows.Forms.Button()
        Me.LBL_Description = New System.Windows.Forms.Label()
        Me.BTN_Defaults = New System.Windows.Forms.Button()
        Me.GRD_AdvancedParams = New CodeBase.AFTGrid()
        CType(Me.GRD_AdvancedParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBL_AdvParams
        '
        Me.LBL_AdvParams.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_AdvParams.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AdvParams.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AdvParams.Location = New System.Drawing.Point(8, 7)
        Me.LBL_AdvParams.Name = "LBL_AdvParams"
        Me.LBL_AdvParams.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AdvParams.Size = New System.Drawing.Size(223, 19)
        Me.LBL_AdvParams.TabIndex = 7
        Me.LBL_AdvParams.Text = "Advanced Parameter Settings:"
        '
        'BTN_UserDefault
        '
        Me.BTN_UserDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_UserDefault.AutoSize = True
        Me.BTN_UserDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_UserDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_UserDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_UserDefault.Location = New System.Drawing.Point(120, 329)
        Me.BTN_UserDefault.Name = "BTN_UserDefault"
        Me.BTN_UserDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_UserDefault.Size = New System.Drawing.Size(100, 26)
        Me.BTN_UserDefault.TabIndex = 10
        Me.BTN_UserDefault.Text = "&User Default"
        Me.BTN_UserDefault.UseVisualStyleBackColor = False
        '
        'LBL_NumericalInfo
        '
        Me.LBL_NumericalInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_NumericalInfo.BackColor = System.Drawing.Color.Transparent
        Me.LBL_NumericalInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_NumericalInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_NumericalInfo.ForeColor = System.Drawing.Color.Red
        Me.LBL_NumericalInfo.Location = New System.Drawing.Point(9, 362)
        Me.LBL_NumericalInfo.Name = "LBL_NumericalInfo"
        Me.LBL_NumericalInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_NumericalInfo.Size = New System.Drawing.Size(594, 31)
        Me.LBL_NumericalInfo.TabIndex = 12
        Me.LBL_NumericalInfo.Text = resources.GetString("LBL_NumericalInfo.Text")
        '
        'BTN_SetAsDefault
        '
        Me.BTN_SetAsDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_SetAsDefault.AutoSize = True
        Me.BTN_SetAsDefault.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetAsDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetAsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetAsDefault.Location = New System.Drawing.Point(229, 329)
        Me.BTN_SetAsDefault.Name = "BTN_SetAsDefault"
        Me.BTN_SetAsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetAsDefault.Size = New System.Drawing.Size(101, 26)
        Me.BTN_SetAsDefault.TabIndex = 11
        Me.BTN_SetAsDefault.Text = "&Set as Default"
        Me.BTN_SetAsDefault.UseVisualStyleBackColor = False
        '
        'LBL_Description
        '
        Me.LBL_Description.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL_Description.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Description.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Description.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_Description.Location = New System.Drawing.Point(10, 298)
        Me.LBL_Description.Name = "LBL_Description"
        Me.LBL_Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Description.Size = New System.Drawing.Size(568, 31)
        Me.LBL_Description.TabIndex = 8
        Me.LBL_Description.Text = "Description:"
        '
        'BTN_Defaults
        '
        Me.BTN_Defaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_Defaults.AutoSize = True
        Me.BTN_Defaults.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Defaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Defaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Defaults.Location = New System.Drawing.Point(10, 329)
        Me.BTN_Defaults.Name = "BTN_Defaults"
        Me.BTN_Defaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Defaults.Size = New System.Drawing.Size(101, 26)
        Me.BTN_Defaults.TabIndex = 9
        Me.BTN_Defaults.Text = "Load &Defaults"
        Me.BTN_Defaults.UseVisualStyleBackColor = False
        '
        'GRD_AdvancedParams
        '
        Me.GRD_AdvancedParams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GRD_AdvancedParams.Cols = 3
        Me.GRD_AdvancedParams.ColumnInfo = "3,0,0,0,0,95,Columns:"
        Me.GRD_AdvancedParams.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.GRD_AdvancedParams.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_AdvancedParams.FixedCols = 0
        Me.GRD_AdvancedParams.FixedRows = 0
        Me.GRD_AdvancedParams.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GRD_AdvancedParams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRD_AdvancedParams.GridCollapsed = True
        Me.GRD_AdvancedParams.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_AdvancedParams.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.GRD_AdvancedParams.Location = New System.Drawing.Point(11, 26)
        Me.GRD_AdvancedParams.MouseDownCol = 0
        Me.GRD_AdvancedParams.MouseDownRow = 0
        Me.GRD_AdvancedParams.Name = "GRD_AdvancedParams"
        Me.GRD_AdvancedParams.NodeClosedPicture = Nothing
        Me.GRD_AdvancedParams.NodeOpenPicture = Nothing
        Me.GRD_AdvancedParams.OutlineCol = -1
        Me.GRD_AdvancedParams.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.GRD_AdvancedParams.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_AdvancedParams.Size = New System.Drawing.Size(391, 267)
        Me.GRD_AdvancedParams.TabIndex = 13
        Me.GRD_AdvancedParams.TreeColor = System.Drawing.Color.DarkGray
        '
        'AS_AdvancedControls_ImpulseUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LBL_AdvParams)
        Me.Controls.Add(Me.GRD_AdvancedParams)
        Me.Controls.Add(Me.BTN_UserDefault)
        Me.Controls.Add(Me.LBL_NumericalInfo)
        Me.Controls.Add(Me.BTN_SetAsDefault)
        Me.Controls.Add(Me.LBL_Description)
        Me.Controls.Add(Me.BTN_Defaults)
        Me.MinimumSize = New System.Drawing.Size(615, 400)
        Me.Name = "AS_AdvancedControls_ImpulseUC"
        Me.Size = New System.Drawing.Size(615, 404)
        CType(Me.GRD_AdvancedParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents LBL_AdvParams As Label
    Public WithEvents GRD_AdvancedParams As AFTGrid
    Public WithEvents BTN_UserDefault As Button
    Public WithEvents LBL_NumericalInfo As Label
    Public WithEvents BTN_SetAsDefault As Button
    Public WithEvents LBL_Description As Label
    Public WithEvents BTN_Defaults As Button
End Class

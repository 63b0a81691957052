#Region " INITIALIZE COMPONENTS "

Partial Class AS_ForcesUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS_ForcesUC))
        Me.BTN_Import = New System.Windows.Forms.Button()
        Me.BTN_SetToEndLength = New System.Windows.Forms.Button()
        Me.BTN_MoveForceSet_Up = New System.Windows.Forms.Button()
        Me.BTN_MoveForceSet_Down = New System.Windows.Forms.Button()
        Me.FRM_PointForceAmbientPressure = New System.Windows.Forms.GroupBox()
        Me.OPT_AmbientPressure_User = New System.Windows.Forms.RadioButton()
        Me.OPT_AmbientPressure_Atmospheric = New System.Windows.Forms.RadioButton()
        Me.LBL_AmbientPressureUnits = New System.Windows.Forms.Label()
        Me.BTN_SwapNodes = New System.Windows.Forms.Button()
        Me.BTN_DuplicateForcePair = New System.Windows.Forms.Button()
        Me.BTN_DeleteAllForcePairs = New System.Windows.Forms.Button()
        Me.BTN_NewForcePair = New System.Windows.Forms.Button()
        Me.BTN_DeleteForcePair = New System.Windows.Forms.Button()
        Me.OPT_DisplayPairs_Selected = New System.Windows.Forms.RadioButton()
        Me.OPT_DisplayPairs_All = New System.Windows.Forms.RadioButton()
        Me.BTN_SelectGridPair_Invert = New System.Windows.Forms.Button()
        Me.BTN_SelectGridPair_None = New System.Windows.Forms.Button()
        Me.BTN_SelectGridPair_All = New System.Windows.Forms.Button()
        Me.LBL_ForceSetCount = New System.Windows.Forms.Label()
        Me.LBL_Reorder = New System.Windows.Forms.Label()
        Me.LBL_LengthUnits = New System.Windows.Forms.Label()
        Me.LBL_ExitAreaUnits = New System.Windows.Forms.Label()
        Me.mForces_GenerateNames = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mUpdateSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mUpdateAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mUpdateDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.BTN_Forces_GenerateName = New CodeBase.AFTButtonSplit()
        Me.CMB_ExitAreaUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_LengthUnits = New CodeBase.AFTUnitComboBox()
        Me.CMB_AmbientPressureUnits = New CodeBase.AFTUnitComboBox()
        Me.GRD_ForcePairs = New CodeBase.AFTGrid()
        Me.FRM_PointForceAmbientPressure.SuspendLayout
        Me.mForces_GenerateNames.SuspendLayout
        CType(Me.GRD_ForcePairs,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'BTN_Import
        '
        Me.BTN_Import.Image = My.Resources.Resources.aft16_Import_Excel
        Me.BTN_Import.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_Import.Location = New System.Drawing.Point(514, 8)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(100, 44)
        Me.BTN_Import.TabIndex = 33
        Me.BTN_Import.Text = "Import from CSV..."
        Me.BTN_Import.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_Import.UseVisualStyleBackColor = false
        '
        'BTN_SetToEndLength
        '
        Me.BTN_SetToEndLength.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SetToEndLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SetToEndLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SetToEndLength.Image = CType(resources.GetObject("BTN_SetToEndLength.Image"),System.Drawing.Image)
        Me.BTN_SetToEndLength.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_SetToEndLength.Location = New System.Drawing.Point(408, 8)
        Me.BTN_SetToEndLength.Name = "BTN_SetToEndLength"
        Me.BTN_SetToEndLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SetToEndLength.Size = New System.Drawing.Size(106, 44)
        Me.BTN_SetToEndLength.TabIndex = 32
        Me.BTN_SetToEndLength.Text = "Set To End Length"
        Me.BTN_SetToEndLength.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_SetToEndLength.UseVisualStyleBackColor = false
        '
        'BTN_MoveForceSet_Up
        '
        Me.BTN_MoveForceSet_Up.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_MoveForceSet_Up.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_MoveForceSet_Up.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_MoveForceSet_Up.Image = CType(resources.GetObject("BTN_MoveForceSet_Up.Image"),System.Drawing.Image)
        Me.BTN_MoveForceSet_Up.Location = New System.Drawing.Point(852, 28)
        Me.BTN_MoveForceSet_Up.Name = "BTN_MoveForceSet_Up"
        Me.BTN_MoveForceSet_Up.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_MoveForceSet_Up.Size = New System.Drawing.Size(24, 22)
        Me.BTN_MoveForceSet_Up.TabIndex = 35
        Me.BTN_MoveForceSet_Up.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_MoveForceSet_Up.UseVisualStyleBackColor = false
        '
        'BTN_MoveForceSet_Down
        '
        Me.BTN_MoveForceSet_Down.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_MoveForceSet_Down.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_MoveForceSet_Down.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_MoveForceSet_Down.Image = CType(resources.GetObject("BTN_MoveForceSet_Down.Image"),System.Drawing.Image)
        Me.BTN_MoveForceSet_Down.Location = New System.Drawing.Point(876, 28)
        Me.BTN_MoveForceSet_Down.Name = "BTN_MoveForceSet_Down"
        Me.BTN_MoveForceSet_Down.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_MoveForceSet_Down.Size = New System.Drawing.Size(24, 22)
        Me.BTN_MoveForceSet_Down.TabIndex = 36
        Me.BTN_MoveForceSet_Down.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_MoveForceSet_Down.UseVisualStyleBackColor = false
        '
        'FRM_PointForceAmbientPressure
        '
        Me.FRM_PointForceAmbientPressure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.FRM_PointForceAmbientPressure.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PointForceAmbientPressure.Controls.Add(Me.CMB_AmbientPressureUnits)
        Me.FRM_PointForceAmbientPressure.Controls.Add(Me.OPT_AmbientPressure_User)
        Me.FRM_PointForceAmbientPressure.Controls.Add(Me.OPT_AmbientPressure_Atmospheric)
        Me.FRM_PointForceAmbientPressure.Controls.Add(Me.LBL_AmbientPressureUnits)
        Me.FRM_PointForceAmbientPressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PointForceAmbientPressure.Location = New System.Drawing.Point(629, 322)
        Me.FRM_PointForceAmbientPressure.Name = "FRM_PointForceAmbientPressure"
        Me.FRM_PointForceAmbientPressure.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PointForceAmbientPressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PointForceAmbientPressure.Size = New System.Drawing.Size(272, 79)
        Me.FRM_PointForceAmbientPressure.TabIndex = 47
        Me.FRM_PointForceAmbientPressure.TabStop = false
        Me.FRM_PointForceAmbientPressure.Text = "Point Force Ambient Pressure"
        '
        'OPT_AmbientPressure_User
        '
        Me.OPT_AmbientPressure_User.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_AmbientPressure_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_AmbientPressure_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_AmbientPressure_User.Location = New System.Drawing.Point(6, 30)
        Me.OPT_AmbientPressure_User.Name = "OPT_AmbientPressure_User"
        Me.OPT_AmbientPressure_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_AmbientPressure_User.Size = New System.Drawing.Size(115, 21)
        Me.OPT_AmbientPressure_User.TabIndex = 1
        Me.OPT_AmbientPressure_User.Tag = "1"
        Me.OPT_AmbientPressure_User.Text = "User Spe&cified"
        Me.OPT_AmbientPressure_User.UseVisualStyleBackColor = false
        '
        'OPT_AmbientPressure_Atmospheric
        '
        Me.OPT_AmbientPressure_Atmospheric.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_AmbientPressure_Atmospheric.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_AmbientPressure_Atmospheric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_AmbientPressure_Atmospheric.Location = New System.Drawing.Point(6, 15)
        Me.OPT_AmbientPressure_Atmospheric.Name = "OPT_AmbientPressure_Atmospheric"
        Me.OPT_AmbientPressure_Atmospheric.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_AmbientPressure_Atmospheric.Size = New System.Drawing.Size(262, 18)
        Me.OPT_AmbientPressure_Atmospheric.TabIndex = 0
        Me.OPT_AmbientPressure_Atmospheric.Tag = "0"
        Me.OPT_AmbientPressure_Atmospheric.Text = "Us&e Atmospheric Pressure From Environmental Properties"
        Me.OPT_AmbientPressure_Atmospheric.UseVisualStyleBackColor = false
        '
        'LBL_AmbientPressureUnits
        '
        Me.LBL_AmbientPressureUnits.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_AmbientPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_AmbientPressureUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_AmbientPressureUnits.Location = New System.Drawing.Point(3, 54)
        Me.LBL_AmbientPressureUnits.Name = "LBL_AmbientPressureUnits"
        Me.LBL_AmbientPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_AmbientPressureUnits.Size = New System.Drawing.Size(119, 19)
        Me.LBL_AmbientPressureUnits.TabIndex = 2
        Me.LBL_AmbientPressureUnits.Text = "Am&bient Pressure Units:"
        '
        'BTN_SwapNodes
        '
        Me.BTN_SwapNodes.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SwapNodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SwapNodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SwapNodes.Image = CType(resources.GetObject("BTN_SwapNodes.Image"),System.Drawing.Image)
        Me.BTN_SwapNodes.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_SwapNodes.Location = New System.Drawing.Point(328, 8)
        Me.BTN_SwapNodes.Name = "BTN_SwapNodes"
        Me.BTN_SwapNodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SwapNodes.Size = New System.Drawing.Size(80, 44)
        Me.BTN_SwapNodes.TabIndex = 31
        Me.BTN_SwapNodes.Text = "&Swap Nodes"
        Me.BTN_SwapNodes.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_SwapNodes.UseVisualStyleBackColor = false
        '
        'BTN_DuplicateForcePair
        '
        Me.BTN_DuplicateForcePair.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_DuplicateForcePair.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DuplicateForcePair.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DuplicateForcePair.Image = CType(resources.GetObject("BTN_DuplicateForcePair.Image"),System.Drawing.Image)
        Me.BTN_DuplicateForcePair.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_DuplicateForcePair.Location = New System.Drawing.Point(88, 8)
        Me.BTN_DuplicateForcePair.Name = "BTN_DuplicateForcePair"
        Me.BTN_DuplicateForcePair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DuplicateForcePair.Size = New System.Drawing.Size(80, 44)
        Me.BTN_DuplicateForcePair.TabIndex = 28
        Me.BTN_DuplicateForcePair.Text = "D&uplicate"
        Me.BTN_DuplicateForcePair.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_DuplicateForcePair.UseVisualStyleBackColor = false
        '
        'BTN_DeleteAllForcePairs
        '
        Me.BTN_DeleteAllForcePairs.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_DeleteAllForcePairs.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DeleteAllForcePairs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DeleteAllForcePairs.Image = CType(resources.GetObject("BTN_DeleteAllForcePairs.Image"),System.Drawing.Image)
        Me.BTN_DeleteAllForcePairs.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_DeleteAllForcePairs.Location = New System.Drawing.Point(248, 8)
        Me.BTN_DeleteAllForcePairs.Name = "BTN_DeleteAllForcePairs"
        Me.BTN_DeleteAllForcePairs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DeleteAllForcePairs.Size = New System.Drawing.Size(80, 44)
        Me.BTN_DeleteAllForcePairs.TabIndex = 30
        Me.BTN_DeleteAllForcePairs.Text = "&Delete All"
        Me.BTN_DeleteAllForcePairs.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_DeleteAllForcePairs.UseVisualStyleBackColor = false
        '
        'BTN_NewForcePair
        '
        Me.BTN_NewForcePair.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_NewForcePair.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_NewForcePair.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_NewForcePair.Image = CType(resources.GetObject("BTN_NewForcePair.Image"),System.Drawing.Image)
        Me.BTN_NewForcePair.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_NewForcePair.Location = New System.Drawing.Point(8, 8)
        Me.BTN_NewForcePair.Name = "BTN_NewForcePair"
        Me.BTN_NewForcePair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_NewForcePair.Size = New System.Drawing.Size(80, 44)
        Me.BTN_NewForcePair.TabIndex = 26
        Me.BTN_NewForcePair.Text = "Ne&w"
        Me.BTN_NewForcePair.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_NewForcePair.UseVisualStyleBackColor = false
        '
        'BTN_DeleteForcePair
        '
        Me.BTN_DeleteForcePair.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_DeleteForcePair.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DeleteForcePair.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DeleteForcePair.Image = CType(resources.GetObject("BTN_DeleteForcePair.Image"),System.Drawing.Image)
        Me.BTN_DeleteForcePair.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_DeleteForcePair.Location = New System.Drawing.Point(168, 8)
        Me.BTN_DeleteForcePair.Name = "BTN_DeleteForcePair"
        Me.BTN_DeleteForcePair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DeleteForcePair.Size = New System.Drawing.Size(80, 44)
        Me.BTN_DeleteForcePair.TabIndex = 29
        Me.BTN_DeleteForcePair.Text = "De&lete"
        Me.BTN_DeleteForcePair.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_DeleteForcePair.UseVisualStyleBackColor = false
        '
        'OPT_DisplayPairs_Selected
        '
        Me.OPT_DisplayPairs_Selected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.OPT_DisplayPairs_Selected.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_DisplayPairs_Selected.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DisplayPairs_Selected.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DisplayPairs_Selected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DisplayPairs_Selected.Image = CType(resources.GetObject("OPT_DisplayPairs_Selected.Image"),System.Drawing.Image)
        Me.OPT_DisplayPairs_Selected.Location = New System.Drawing.Point(168, 319)
        Me.OPT_DisplayPairs_Selected.Name = "OPT_DisplayPairs_Selected"
        Me.OPT_DisplayPairs_Selected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DisplayPairs_Selected.Size = New System.Drawing.Size(24, 22)
        Me.OPT_DisplayPairs_Selected.TabIndex = 41
        Me.OPT_DisplayPairs_Selected.TabStop = true
        Me.OPT_DisplayPairs_Selected.Tag = "1"
        Me.OPT_DisplayPairs_Selected.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OPT_DisplayPairs_Selected.UseVisualStyleBackColor = false
        Me.OPT_DisplayPairs_Selected.Visible = false
        '
        'OPT_DisplayPairs_All
        '
        Me.OPT_DisplayPairs_All.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.OPT_DisplayPairs_All.Appearance = System.Windows.Forms.Appearance.Button
        Me.OPT_DisplayPairs_All.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_DisplayPairs_All.Checked = true
        Me.OPT_DisplayPairs_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_DisplayPairs_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_DisplayPairs_All.Image = CType(resources.GetObject("OPT_DisplayPairs_All.Image"),System.Drawing.Image)
        Me.OPT_DisplayPairs_All.Location = New System.Drawing.Point(144, 319)
        Me.OPT_DisplayPairs_All.Name = "OPT_DisplayPairs_All"
        Me.OPT_DisplayPairs_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_DisplayPairs_All.Size = New System.Drawing.Size(24, 22)
        Me.OPT_DisplayPairs_All.TabIndex = 40
        Me.OPT_DisplayPairs_All.TabStop = true
        Me.OPT_DisplayPairs_All.Tag = "0"
        Me.OPT_DisplayPairs_All.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.OPT_DisplayPairs_All.UseVisualStyleBackColor = false
        Me.OPT_DisplayPairs_All.Visible = false
        '
        'BTN_SelectGridPair_Invert
        '
        Me.BTN_SelectGridPair_Invert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.BTN_SelectGridPair_Invert.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectGridPair_Invert.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectGridPair_Invert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectGridPair_Invert.Location = New System.Drawing.Point(88, 319)
        Me.BTN_SelectGridPair_Invert.Name = "BTN_SelectGridPair_Invert"
        Me.BTN_SelectGridPair_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectGridPair_Invert.Size = New System.Drawing.Size(48, 22)
        Me.BTN_SelectGridPair_Invert.TabIndex = 39
        Me.BTN_SelectGridPair_Invert.Text = "&Invert"
        Me.BTN_SelectGridPair_Invert.UseVisualStyleBackColor = false
        Me.BTN_SelectGridPair_Invert.Visible = false
        '
        'BTN_SelectGridPair_None
        '
        Me.BTN_SelectGridPair_None.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.BTN_SelectGridPair_None.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectGridPair_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectGridPair_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectGridPair_None.Location = New System.Drawing.Point(48, 319)
        Me.BTN_SelectGridPair_None.Name = "BTN_SelectGridPair_None"
        Me.BTN_SelectGridPair_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectGridPair_None.Size = New System.Drawing.Size(41, 22)
        Me.BTN_SelectGridPair_None.TabIndex = 38
        Me.BTN_SelectGridPair_None.Text = "&None"
        Me.BTN_SelectGridPair_None.UseVisualStyleBackColor = false
        Me.BTN_SelectGridPair_None.Visible = false
        '
        'BTN_SelectGridPair_All
        '
        Me.BTN_SelectGridPair_All.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.BTN_SelectGridPair_All.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_SelectGridPair_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_SelectGridPair_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_SelectGridPair_All.Location = New System.Drawing.Point(8, 319)
        Me.BTN_SelectGridPair_All.Name = "BTN_SelectGridPair_All"
        Me.BTN_SelectGridPair_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectGridPair_All.Size = New System.Drawing.Size(41, 22)
        Me.BTN_SelectGridPair_All.TabIndex = 37
        Me.BTN_SelectGridPair_All.Text = "&All"
        Me.BTN_SelectGridPair_All.UseVisualStyleBackColor = false
        Me.BTN_SelectGridPair_All.Visible = false
        '
        'LBL_ForceSetCount
        '
        Me.LBL_ForceSetCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.LBL_ForceSetCount.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ForceSetCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ForceSetCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.LBL_ForceSetCount.Location = New System.Drawing.Point(8, 343)
        Me.LBL_ForceSetCount.Name = "LBL_ForceSetCount"
        Me.LBL_ForceSetCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ForceSetCount.Size = New System.Drawing.Size(308, 15)
        Me.LBL_ForceSetCount.TabIndex = 42
        Me.LBL_ForceSetCount.Text = "Selected:"
        Me.LBL_ForceSetCount.Visible = false
        '
        'LBL_Reorder
        '
        Me.LBL_Reorder.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Reorder.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Reorder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Reorder.Location = New System.Drawing.Point(728, 32)
        Me.LBL_Reorder.Name = "LBL_Reorder"
        Me.LBL_Reorder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Reorder.Size = New System.Drawing.Size(117, 14)
        Me.LBL_Reorder.TabIndex = 34
        Me.LBL_Reorder.Text = "Reorder Force Sets:"
        Me.LBL_Reorder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LBL_LengthUnits
        '
        Me.LBL_LengthUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LBL_LengthUnits.BackColor = System.Drawing.Color.Transparent
        Me.LBL_LengthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_LengthUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_LengthUnits.Location = New System.Drawing.Point(393, 359)
        Me.LBL_LengthUnits.Name = "LBL_LengthUnits"
        Me.LBL_LengthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_LengthUnits.Size = New System.Drawing.Size(96, 18)
        Me.LBL_LengthUnits.TabIndex = 45
        Me.LBL_LengthUnits.Text = "&Pipe Length Units:"
        '
        'LBL_ExitAreaUnits
        '
        Me.LBL_ExitAreaUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.LBL_ExitAreaUnits.BackColor = System.Drawing.Color.Transparent
        Me.LBL_ExitAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ExitAreaUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_ExitAreaUnits.Location = New System.Drawing.Point(407, 331)
        Me.LBL_ExitAreaUnits.Name = "LBL_ExitAreaUnits"
        Me.LBL_ExitAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ExitAreaUnits.Size = New System.Drawing.Size(79, 18)
        Me.LBL_ExitAreaUnits.TabIndex = 43
        Me.LBL_ExitAreaUnits.Text = "Exit Area Units:"
        '
        'mForces_GenerateNames
        '
        Me.mForces_GenerateNames.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.mForces_GenerateNames.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mUpdateSelected, Me.mUpdateAll, Me.mUpdateDefault})
        Me.mForces_GenerateNames.Name = "mForces_GenerateNames"
        Me.mForces_GenerateNames.Size = New System.Drawing.Size(392, 70)
        '
        'mUpdateSelected
        '
        Me.mUpdateSelected.Name = "mUpdateSelected"
        Me.mUpdateSelected.Size = New System.Drawing.Size(391, 22)
        Me.mUpdateSelected.Text = "Rename Row 1 Using Start/End Junction Names"
        '
        'mUpdateAll
        '
        Me.mUpdateAll.Name = "mUpdateAll"
        Me.mUpdateAll.Size = New System.Drawing.Size(391, 22)
        Me.mUpdateAll.Text = "Rename All Rows Using Start/End Junction Names"
        '
        'mUpdateDefault
        '
        Me.mUpdateDefault.Name = "mUpdateDefault"
        Me.mUpdateDefault.Size = New System.Drawing.Size(391, 22)
        Me.mUpdateDefault.Text = "Rename All Default Names to Use Start/End Junction Names"
        '
        'BTN_Forces_GenerateName
        '
        Me.BTN_Forces_GenerateName.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Forces_GenerateName.Image = My.Resources.Resources.Replace
        Me.BTN_Forces_GenerateName.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.BTN_Forces_GenerateName.Location = New System.Drawing.Point(619, 8)
        Me.BTN_Forces_GenerateName.Name = "BTN_Forces_GenerateName"
        Me.BTN_Forces_GenerateName.Size = New System.Drawing.Size(117, 44)
        Me.BTN_Forces_GenerateName.SplitMenu = Nothing
        Me.BTN_Forces_GenerateName.SplitMenuStrip = Nothing
        Me.BTN_Forces_GenerateName.TabIndex = 48
        Me.BTN_Forces_GenerateName.Text = "Generate " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Force Names"
        Me.BTN_Forces_GenerateName.UseVisualStyleBackColor = false
        '
        'CMB_ExitAreaUnits
        '
        Me.CMB_ExitAreaUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.CMB_ExitAreaUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_ExitAreaUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_ExitAreaUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ExitAreaUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_ExitAreaUnits.Location = New System.Drawing.Point(488, 328)
        Me.CMB_ExitAreaUnits.Name = "CMB_ExitAreaUnits"
        Me.CMB_ExitAreaUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_ExitAreaUnits.Size = New System.Drawing.Size(116, 21)
        Me.CMB_ExitAreaUnits.TabIndex = 44
        '
        'CMB_LengthUnits
        '
        Me.CMB_LengthUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.CMB_LengthUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_LengthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_LengthUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_LengthUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_LengthUnits.Location = New System.Drawing.Point(488, 356)
        Me.CMB_LengthUnits.Name = "CMB_LengthUnits"
        Me.CMB_LengthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_LengthUnits.Size = New System.Drawing.Size(116, 21)
        Me.CMB_LengthUnits.TabIndex = 46
        '
        'CMB_AmbientPressureUnits
        '
        Me.CMB_AmbientPressureUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_AmbientPressureUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_AmbientPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_AmbientPressureUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_AmbientPressureUnits.Location = New System.Drawing.Point(128, 50)
        Me.CMB_AmbientPressureUnits.Name = "CMB_AmbientPressureUnits"
        Me.CMB_AmbientPressureUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_AmbientPressureUnits.Size = New System.Drawing.Size(117, 21)
        Me.CMB_AmbientPressureUnits.TabIndex = 3
        '
        'GRD_ForcePairs
        '
        Me.GRD_ForcePairs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GRD_ForcePairs.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_ForcePairs.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.GRD_ForcePairs.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_ForcePairs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GRD_ForcePairs.GridCollapsed = true
        Me.GRD_ForcePairs.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_ForcePairs.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_ForcePairs.Location = New System.Drawing.Point(12, 55)
        Me.GRD_ForcePairs.MouseDownCol = 0
        Me.GRD_ForcePairs.MouseDownRow = 0
        Me.GRD_ForcePairs.Name = "GRD_ForcePairs"
        Me.GRD_ForcePairs.NodeClosedPicture = Nothing
        Me.GRD_ForcePairs.NodeOpenPicture = Nothing
        Me.GRD_ForcePairs.OutlineCol = -1
        Me.GRD_ForcePairs.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.GRD_ForcePairs.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_ForcePairs.Size = New System.Drawing.Size(890, 259)
        Me.GRD_ForcePairs.TabIndex = 27
        Me.GRD_ForcePairs.TreeColor = System.Drawing.Color.DarkGray
        '
        'AS_ForcesUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BTN_Forces_GenerateName)
        Me.Controls.Add(Me.BTN_Import)
        Me.Controls.Add(Me.CMB_ExitAreaUnits)
        Me.Controls.Add(Me.BTN_SetToEndLength)
        Me.Controls.Add(Me.BTN_MoveForceSet_Up)
        Me.Controls.Add(Me.BTN_MoveForceSet_Down)
        Me.Controls.Add(Me.CMB_LengthUnits)
        Me.Controls.Add(Me.FRM_PointForceAmbientPressure)
        Me.Controls.Add(Me.BTN_SwapNodes)
        Me.Controls.Add(Me.BTN_DuplicateForcePair)
        Me.Controls.Add(Me.BTN_DeleteAllForcePairs)
        Me.Controls.Add(Me.BTN_NewForcePair)
        Me.Controls.Add(Me.BTN_DeleteForcePair)
        Me.Controls.Add(Me.OPT_DisplayPairs_Selected)
        Me.Controls.Add(Me.OPT_DisplayPairs_All)
        Me.Controls.Add(Me.BTN_SelectGridPair_Invert)
        Me.Controls.Add(Me.BTN_SelectGridPair_None)
        Me.Controls.Add(Me.BTN_SelectGridPair_All)
        Me.Controls.Add(Me.GRD_ForcePairs)
        Me.Controls.Add(Me.LBL_ForceSetCount)
        Me.Controls.Add(Me.LBL_Reorder)
        Me.Controls.Add(Me.LBL_LengthUnits)
        Me.Controls.Add(Me.LBL_ExitAreaUnits)
        Me.MinimumSize = New System.Drawing.Size(915, 410)
        Me.Name = "AS_ForcesUC"
        Me.Size = New System.Drawing.Size(915, 410)
        Me.FRM_PointForceAmbientPressure.ResumeLayout(false)
        Me.mForces_GenerateNames.ResumeLayout(false)
        CType(Me.GRD_ForcePairs,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

End Class
#End Region

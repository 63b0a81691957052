Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Me.LBL_SizeMeshType.Text = "Type:"
        Me.CMB_SizeMeshType.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_SizeMeshType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_SizeMeshType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_SizeMeshType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_SizeMeshType.Location = New System.Drawing.Point(62, 18)
        Me.CMB_SizeMeshType.Name = "CMB_SizeMeshType"
        Me.CMB_SizeMeshType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_SizeMeshType.Size = New System.Drawing.Size(220, 21)
        Me.CMB_SizeMeshType.TabIndex = 4
        Me.TXT_CheckPct.AcceptsReturn = True
        Me.TXT_CheckPct.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CheckPct.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_CheckPct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_CheckPct.Location = New System.Drawing.Point(206, 7)
        Me.TXT_CheckPct.MaxLength = 0
        Me.TXT_CheckPct.Name = "TXT_CheckPct"
        Me.TXT_CheckPct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_CheckPct.Size = New System.Drawing.Size(49, 20)
        Me.TXT_CheckPct.TabIndex = 0
        Me.TXT_CheckPct.Visible = False
        '
        'GRD_MeshData
        '
        Me.GRD_MeshData.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.GRD_MeshData.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_MeshData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRD_MeshData.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_MeshData.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.GRD_MeshData.Location = New System.Drawing.Point(13, 45)
        Me.GRD_MeshData.Name = "GRD_MeshData"
        Me.GRD_MeshData.NodeClosedPicture = Nothing
        Me.GRD_MeshData.NodeOpenPicture = Nothing
        Me.GRD_MeshData.OutlineCol = -1
        Me.GRD_MeshData.Size = New System.Drawing.Size(279, 146)
        Me.GRD_MeshData.TabIndex = 1
        Me.GRD_MeshData.TreeColor = System.Drawing.Color.DarkGray
        '
        'FRM_WaspSettings
        '
        Me.FRM_WaspSettings.Controls.Add(Me.CMB_WaspGradientMethod)
        Me.FRM_WaspSettings.Controls.Add(Me.BTN_WaspApparentSlurry_Help)
        Me.FRM_WaspSettings.Controls.Add(Me.CMB_WaspSedimentationModel)
        Me.FRM_WaspSettings.Controls.Add(Me.FRM_WaspApparentSlurry)
        Me.FRM_WaspSettings.Controls.Add(Me.Label6)
        Me.FRM_WaspSettings.Controls.Add(Me.Label3)
        Me.FRM_WaspSettings.Location = New System.Drawing.Point(1184, 21)
        Me.FRM_WaspSettings.Name = "FRM_WaspSettings"
        Me.FRM_WaspSettings.Size = New System.Drawing.Size(393, 122)
        Me.FRM_WaspSettings.TabIndex = 160
        Me.FRM_WaspSettings.TabStop = False
        Me.FRM_WaspSettings.Text = "Wasp-Durand Options"
        Me.FRM_WaspSettings.Visible = False
        '
        'CMB_WaspGradientMethod
        '
        Me.CMB_WaspGradientMethod.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WaspGradientMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WaspGradientMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WaspGradientMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WaspGradientMethod.Location = New System.Drawing.Point(250, 54)
        Me.CMB_WaspGradientMethod.Name = "CMB_WaspGradientMethod"
        Me.CMB_WaspGradientMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WaspGradientMethod.Size = New System.Drawing.Size(119, 21)
        Me.CMB_WaspGradientMethod.TabIndex = 8
        '
        'BTN_WaspApparentSlurry_Help
        '
        Me.BTN_WaspApparentSlurry_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_WaspApparentSlurry_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_WaspApparentSlurry_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WaspApparentSlurry_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_WaspApparentSlurry_Help.Location = New System.Drawing.Point(351, 87)
        Me.BTN_WaspApparentSlurry_Help.Name = "BTN_WaspApparentSlurry_Help"
        Me.BTN_WaspApparentSlurry_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_WaspApparentSlurry_Help.Size = New System.Drawing.Size(20, 20)
        Me.BTN_WaspApparentSlurry_Help.TabIndex = 331
        Me.BTN_WaspApparentSlurry_Help.Text = "?"
        Me.BTN_WaspApparentSlurry_Help.UseVisualStyleBackColor = False
        '
        'CMB_WaspSedimentationModel
        '
        Me.CMB_WaspSedimentationModel.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WaspSedimentationModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WaspSedimentationModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WaspSedimentationModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WaspSedimentationModel.Location = New System.Drawing.Point(250, 27)
        Me.CMB_WaspSedimentationModel.Name = "CMB_WaspSedimentationModel"
        Me.CMB_WaspSedimentationModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WaspSedimentationModel.Size = New System.Drawing.Size(119, 21)
        Me.CMB_WaspSedimentationModel.TabIndex = 7
        '
        'FRM_WaspApparentSlurry
        '
        Me.FRM_WaspApparentSlurry.AFTCollapses = True
        Me.FRM_WaspApparentSlurry.AFTExpandedHeight = 150
        Me.FRM_WaspApparentSlurry.AFTLineColor = System.Drawing.Color.LightGray
        Me.FRM_WaspApparentSlurry.AFTText = "Apply Apparent Slurry Properties"
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.BTN_WaspHanks_Help)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.CHK_Wasp_UseHanks)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.PNL_Wasp_HanksModel)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.CMB_WaspApparentSlurry_ConstantViscUnits)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.TXT_WaspApparentSlurry_ConstantVisc)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.CMB_WaspApparentSlurry_Model)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.OPT_WaspApparentSlurry_ApplyViscModel)
        Me.FRM_WaspApparentSlurry.Controls.Add(Me.OPT_WaspApparentSlurry_UserSpecifiedVisc)
        Me.FRM_WaspApparentSlurry.Location = New System.Drawing.Point(17, 86)
        Me.FRM_WaspApparentSlurry.Name = "FRM_WaspApparentSlurry"
        Me.FRM_WaspApparentSlurry.Size = New System.Drawing.Size(360, 22)
        Me.FRM_WaspApparentSlurry.TabIndex = 3
        '
        'BTN_WaspHanks_Help
        '
        Me.BTN_WaspHanks_Help.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_WaspHanks_Help.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_WaspHanks_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WaspHanks_Help.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_WaspHanks_Help.Location = New System.Drawing.Point(245, 86)
        Me.BTN_WaspHanks_Help.Name = "BTN_WaspHanks_Help"
        Me.BTN_WaspHanks_Help.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_WaspHanks_Help.Size = New System.Drawing.Size(20, 20)
        Me.BTN_WaspHanks_Help.TabIndex = 331
        Me.BTN_WaspHanks_Help.Text = "?"
        Me.BTN_WaspHanks_Help.UseVisualStyleBackColor = False
        '
        'CHK_Wasp_UseHanks
        '
        Me.CHK_Wasp_UseHanks.AutoSize = True
        Me.CHK_Wasp_UseHanks.Location = New System.Drawing.Point(16, 89)
        Me.CHK_Wasp_UseHanks.Name = "CHK_Wasp_UseHanks"
        Me.CHK_Wasp_UseHanks.Size = New System.Drawing.Size(228, 17)
        Me.CHK_Wasp_UseHanks.TabIndex = 5
        Me.CHK_Wasp_UseHanks.Text = "Use Hanks' Bingham Plastic Friction Model"
        Me.CHK_Wasp_UseHanks.UseVisualStyleBackColor = True
        '
        'PNL_Wasp_HanksModel
        '
        Me.PNL_Wasp_HanksModel.Controls.Add(Me.BTN_WaspHanks_CalculateYieldStress)
        Me.PNL_Wasp_HanksModel.Controls.Add(Me.CMB_WaspHanks_YieldStress_Units)
        Me.PNL_Wasp_HanksModel.Controls.Add(Me.TXT_WaspHanks_YieldStress)
        Me.PNL_Wasp_HanksModel.Controls.Add(Me.Label7)
        Me.PNL_Wasp_HanksModel.Location = New System.Drawing.Point(9, 95)
        Me.PNL_Wasp_HanksModel.Name = "PNL_Wasp_HanksModel"
        Me.PNL_Wasp_HanksModel.Size = New System.Drawing.Size(343, 48)
        Me.PNL_Wasp_HanksModel.TabIndex = 14
        '
        'BTN_WaspHanks_CalculateYieldStress
        '
        Me.BTN_WaspHanks_CalculateYieldStress.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_WaspHanks_CalculateYieldStress.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_WaspHanks_CalculateYieldStress.Enabled = False
        Me.BTN_WaspHanks_CalculateYieldStress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_WaspHanks_CalculateYieldStress.Location = New System.Drawing.Point(263, 15)
        Me.BTN_WaspHanks_CalculateYieldStress.Name = "BTN_WaspHanks_CalculateYieldStress"
        Me.BTN_WaspHanks_CalculateYieldStress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_WaspHanks_CalculateYieldStress.Size = New System.Drawing.Size(79, 25)
        Me.BTN_WaspHanks_CalculateYieldStress.TabIndex = 16
        Me.BTN_WaspHanks_CalculateYieldStress.Text = "Calculate"
        Me.BTN_WaspHanks_CalculateYieldStress.UseVisualStyleBackColor = False
        '
        'CMB_WaspHanks_YieldStress_Units
        '
        Me.CMB_WaspHanks_YieldStress_Units.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WaspHanks_YieldStress_Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WaspHanks_YieldStress_Units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WaspHanks_YieldStress_Units.Enabled = False
        Me.CMB_WaspHanks_YieldStress_Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WaspHanks_YieldStress_Units.Location = New System.Drawing.Point(153, 17)
        Me.CMB_WaspHanks_YieldStress_Units.Name = "CMB_WaspHanks_YieldStress_Units"
        Me.CMB_WaspHanks_YieldStress_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WaspHanks_YieldStress_Units.Size = New System.Drawing.Size(104, 21)
        Me.CMB_WaspHanks_YieldStress_Units.TabIndex = 13
        '
        'TXT_WaspHanks_YieldStress
        '
        Me.TXT_WaspHanks_YieldStress.AcceptsReturn = True
        Me.TXT_WaspHanks_YieldStress.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WaspHanks_YieldStress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_WaspHanks_YieldStress.Enabled = False
        Me.TXT_WaspHanks_YieldStress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_WaspHanks_YieldStress.Location = New System.Drawing.Point(70, 17)
        Me.TXT_WaspHanks_YieldStress.MaxLength = 0
        Me.TXT_WaspHanks_YieldStress.Name = "TXT_WaspHanks_YieldStress"
        Me.TXT_WaspHanks_YieldStress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_WaspHanks_YieldStress.Size = New System.Drawing.Size(77, 20)
        Me.TXT_WaspHanks_YieldStress.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(-1, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Yield Stress:"
        '
        'CMB_WaspApparentSlurry_ConstantViscUnits
        '
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.Location = New System.Drawing.Point(251, 33)
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.Name = "CMB_WaspApparentSlurry_ConstantViscUnits"
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.Size = New System.Drawing.Size(84, 21)
        Me.CMB_WaspApparentSlurry_ConstantViscUnits.TabIndex = 12
        '
        'TXT_WaspApparentSlurry_ConstantVisc
        '
        Me.TXT_WaspApparentSlurry_ConstantVisc.AcceptsReturn = True
        Me.TXT_WaspApparentSlurry_ConstantVisc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WaspApparentSlurry_ConstantVisc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_WaspApparentSlurry_ConstantVisc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_WaspApparentSlurry_ConstantVisc.Location = New System.Drawing.Point(168, 33)
        Me.TXT_WaspApparentSlurry_ConstantVisc.MaxLength = 0
        Me.TXT_WaspApparentSlurry_ConstantVisc.Name = "TXT_WaspApparentSlurry_ConstantVisc"
        Me.TXT_WaspApparentSlurry_ConstantVisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_WaspApparentSlurry_ConstantVisc.Size = New System.Drawing.Size(77, 20)
        Me.TXT_WaspApparentSlurry_ConstantVisc.TabIndex = 10
        '
        'CMB_WaspApparentSlurry_Model
        '
        Me.CMB_WaspApparentSlurry_Model.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_WaspApparentSlurry_Model.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_WaspApparentSlurry_Model.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_WaspApparentSlurry_Model.Enabled = False
        Me.CMB_WaspApparentSlurry_Model.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_WaspApparentSlurry_Model.Location = New System.Drawing.Point(168, 59)
        Me.CMB_WaspApparentSlurry_Model.Name = "CMB_WaspApparentSlurry_Model"
        Me.CMB_WaspApparentSlurry_Model.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_WaspApparentSlurry_Model.Size = New System.Drawing.Size(167, 21)
        Me.CMB_WaspApparentSlurry_Model.TabIndex = 9
        '
        'OPT_WaspApparentSlurry_ApplyViscModel
        '
        Me.OPT_WaspApparentSlurry_ApplyViscModel.AutoSize = True
        Me.OPT_WaspApparentSlurry_ApplyViscModel.Location = New System.Drawing.Point(16, 61)
        Me.OPT_WaspApparentSlurry_ApplyViscModel.Name = "OPT_WaspApparentSlurry_ApplyViscModel"
        Me.OPT_WaspApparentSlurry_ApplyViscModel.Size = New System.Drawing.Size(127, 17)
        Me.OPT_WaspApparentSlurry_ApplyViscModel.TabIndex = 4
        Me.OPT_WaspApparentSlurry_ApplyViscModel.Text = "Apply Viscosity Model"
        Me.OPT_WaspApparentSlurry_ApplyViscModel.UseVisualStyleBackColor = True
        '
        'OPT_WaspApparentSlurry_UserSpecifiedVisc
        '
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.AutoSize = True
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked = True
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.Location = New System.Drawing.Point(16, 33)
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.Name = "OPT_WaspApparentSlurry_UserSpecifiedVisc"
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.Size = New System.Drawing.Size(138, 17)
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.TabIndex = 3
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.TabStop = True
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.Text = "User Specified Viscosity"
        Me.OPT_WaspApparentSlurry_UserSpecifiedVisc.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(220, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Heterogeneous Gradient Calculation Method:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Sedimentation Velocity Model:"
        '
        'AS_SSLSolidsSlurryDefUC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.FRM_WaspSettings)
        Me.Controls.Add(Me.CHK_UseMeshData)
        Me.Controls.Add(Me.LBL_BlueTextFiller)
        Me.Controls.Add(Me.FRM_MeshData)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.Controls.Add(Me.PNL_SlurryModes)
        Me.Controls.Add(Me.PNL_HiddenControls)
        Me.Controls.Add(Me.FRM_BayerLiquor)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(157, 148)
        Me.MinimumSize = New System.Drawing.Size(830, 520)
        Me.Name = "AS_SSLSolidsSlurryDefUC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(1825, 520)
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab.ResumeLayout(False)
        Me.SSTab_FluidData.ResumeLayout(False)
        Me.SSTab_SlurryData.ResumeLayout(False)
        Me._FRM_TabFolder_1.ResumeLayout(False)
        Me.PNL_Fluid.ResumeLayout(False)
        Me.PNL_Fluid.PerformLayout()
        Me.FRM_Constant.ResumeLayout(False)
        Me.FRM_Constant.PerformLayout()
        Me.FRM_ChempakPhase.ResumeLayout(False)
        Me.PNL_CurrentFluids.ResumeLayout(False)
        Me.FRM_PropertyAccuracy.ResumeLayout(False)
        Me.FRM_MixFractionBasis.ResumeLayout(False)
        Me.SSTab_ViscosityModel.ResumeLayout(False)
        Me._FRM_TabFolder_2.ResumeLayout(False)
        Me._FRM_TabFolder_2.PerformLayout()
        Me.FRM_Nonnewtonian.ResumeLayout(False)
        Me.FRM_Nonnewtonian.PerformLayout()
        Me.FRM_NSLConstantCalculation.ResumeLayout(False)
        Me.FRM_NSLConstantCalculation.PerformLayout()
        CType(Me.IMG_PowerLaw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IMG_Bingham, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_PulpStock.ResumeLayout(False)
        Me.FRM_PulpStock.PerformLayout()
        Me.FRM_Correction.ResumeLayout(False)
        Me.FRM_Correction.PerformLayout()
        Me.SSTab_SystemData.ResumeLayout(False)
        Me._FRM_TabFolder_3.ResumeLayout(False)
        Me.FRM_Environment.ResumeLayout(False)
        Me.FRM_Environment.PerformLayout()
        Me.FRM_Transition.ResumeLayout(False)
        Me.FRM_Transition.PerformLayout()
        Me.FRM_NSLFittings.ResumeLayout(False)
        Me.FRM_NSLFittings.PerformLayout()
        Me.FRM_NonNewtonianJctsApply.ResumeLayout(False)
        Me.FRM_KNonNewtonian.ResumeLayout(False)
        Me.FRM_VsmCalc.ResumeLayout(False)
        Me.FRM_VsmCalc.PerformLayout()
        Me.FRM_CalcMethod.ResumeLayout(False)
        Me.FRM_SlurryProps.ResumeLayout(False)
        Me.FRM_SlurryProps.PerformLayout()
        Me.FRM_SolidProps.ResumeLayout(False)
        Me.FRM_SolidProps.PerformLayout()
        Me.FRM_TermVelParam.ResumeLayout(False)
        Me.FRM_TermVelParam.PerformLayout()
        Me.FRM_MExponent.ResumeLayout(False)
        Me.FRM_MExponent.PerformLayout()
        Me.FRM_FluidProps.ResumeLayout(False)
        Me.FRM_FluidProps.PerformLayout()
        Me.FRM_BayerLiquor.ResumeLayout(False)
        Me.FRM_BayerLiquor.PerformLayout()
        Me.cmData.ResumeLayout(False)
        Me.PNL_HiddenControls.ResumeLayout(False)
        Me.PNL_SlurryModes.ResumeLayout(False)
        Me.PNL_Buttons.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FRM_MeshData.ResumeLayout(False)
        Me.FRM_MeshData.PerformLayout()
        Me.mEditGrid.ResumeLayout(False)
        CType(Me.GRD_MeshData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_WaspSettings.ResumeLayout(False)
        Me.FRM_WaspSettings.PerformLayout()
        Me.FRM_WaspApparentSlurry.ResumeLayout(False)
        Me.FRM_WaspApparentSlurry.PerformLayout()
        Me.PNL_Wasp_HanksModel.ResumeLayout(False)
        Me.PNL_Wasp_HanksModel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

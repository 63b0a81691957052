Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.LBL_BayerTC.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerTC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerTC.Location = New System.Drawing.Point(14, 49)
        Me.LBL_BayerTC.Name = "LBL_BayerTC"
        Me.LBL_BayerTC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerTC.Size = New System.Drawing.Size(24, 13)
        Me.LBL_BayerTC.TabIndex = 3
        Me.LBL_BayerTC.Text = "TC:"
        '
        'LBL_BayerTA
        '
        Me.LBL_BayerTA.AutoSize = True
        Me.LBL_BayerTA.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerTA.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerTA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerTA.Location = New System.Drawing.Point(14, 25)
        Me.LBL_BayerTA.Name = "LBL_BayerTA"
        Me.LBL_BayerTA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerTA.Size = New System.Drawing.Size(24, 13)
        Me.LBL_BayerTA.TabIndex = 0
        Me.LBL_BayerTA.Text = "TA:"
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(984, 377)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(86, 27)
        Me.LBL_ReadOnly.TabIndex = 9
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.Visible = False
        '
        'cmData
        '
        Me.cmData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mFluidData, Me.mViscosityModelData, Me.mSystemData, Me.mSlurryData, Me.ToolStripSeparator1, Me.mAllData})
        Me.cmData.Name = "cmData"
        Me.cmData.Size = New System.Drawing.Size(185, 120)
        '
        'mFluidData
        '
        Me.mFluidData.Name = "mFluidData"
        Me.mFluidData.Size = New System.Drawing.Size(184, 22)
        Me.mFluidData.Text = "Fluid Data"
        '
        'mViscosityModelData
        '
        Me.mViscosityModelData.Name = "mViscosityModelData"
        Me.mViscosityModelData.Size = New System.Drawing.Size(184, 22)
        Me.mViscosityModelData.Text = "Viscosity Model Data"
        '
        'mSystemData
        '
        Me.mSystemData.Name = "mSystemData"
        Me.mSystemData.Size = New System.Drawing.Size(184, 22)
        Me.mSystemData.Text = "System Data"
        '
        'mSlurryData
        '
        Me.mSlurryData.Name = "mSlurryData"
        Me.mSlurryData.Size = New System.Drawing.Size(184, 22)
        Me.mSlurryData.Text = "Slurry Data"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'mAllData
        '
        Me.mAllData.Name = "mAllData"
        Me.mAllData.Size = New System.Drawing.Size(184, 22)
        Me.mAllData.Text = "All Data"
        '
        'BTN_SameAsParent
        '
        Me.BTN_SameAsParent.ContextMenuStrip = Me.cmData
        Me.BTN_SameAsParent.Image = My.Resources.Resources.renvevia16_Table_Draw
        Me.BTN_SameAsParent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_SameAsParent.Location = New System.Drawing.Point(130, 1)
        Me.BTN_SameAsParent.Name = "BTN_SameAsParent"
        Me.BTN_SameAsParent.Size = New System.Drawing.Size(125, 27)
        Me.BTN_SameAsParent.SplitMenu = Nothing
        Me.BTN_SameAsParent.SplitMenuStrip = Me.cmData
        Me.BTN_SameAsParent.TabIndex = 151
        Me.BTN_SameAsParent.Text = "          Same As Parent"
        Me.BTN_SameAsParent.UseVisualStyleBackColor = True
        Me.BTN_SameAsParent.Visible = False
        '
        'PNL_Fluid
        '
        Me.PNL_Fluid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PNL_Fluid.Controls.Add(Me.FRM_Constant)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_UserLib)
        Me.PNL_Fluid.Controls.Add(Me.FRM_ChempakPhase)
        Me.PNL_Fluid.Controls.Add(Me.PNL_CurrentFluids)
        Me.PNL_Fluid.Controls.Add(Me.LBL_PropNote)
        Me.PNL_Fluid.Controls.Add(Me.TXT_Alias)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_RefProp)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_Unspecified)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_ASMESteam)
        Me.PNL_Fluid.Controls.Add(Me.BTN_Search)
        Me.PNL_Fluid.Controls.Add(Me.LBL_Alias)
        Me.PNL_Fluid.Controls.Add(Me.LBL_AvailableFluids)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_RENVEVIAStandard)
        Me.PNL_Fluid.Controls.Add(Me.LBL_Looking)
        Me.PNL_Fluid.Controls.Add(Me.BTN_Add)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_BayerLiquor)
        Me.PNL_Fluid.Controls.Add(Me.OPT_Database_Chempak)
        Me.PNL_Fluid.Controls.Add(Me.BTN_CreateMixture)
        Me.PNL_Fluid.Controls.Add(Me.LVW_AvailableFluids)
        Me.PNL_Fluid.Controls.Add(Me.FRM_PropertyAccuracy)
        Me.PNL_Fluid.Controls.Add(Me.BTN_ResetAlias)
        Me.PNL_Fluid.Controls.Add(Me.FRM_MixFractionBasis)
        Me.PNL_Fluid.Location = New System.Drawing.Point(6, 4)
        Me.PNL_Fluid.Name = "PNL_Fluid"
        Me.PNL_Fluid.Size = New System.Drawing.Size(1220, 470)
        Me.PNL_Fluid.TabIndex = 152
        '
        'OPT_Database_UserLib
        '
        Me.OPT_Database_UserLib.AutoSize = True
        Me.OPT_Database_UserLib.Location = New System.Drawing.Point(238, 3)
        Me.OPT_Database_UserLib.Name = "OPT_Database_UserLib"
        Me.OPT_Database_UserLib.Size = New System.Drawing.Size(106, 17)
        Me.OPT_Database_UserLib.TabIndex = 40
        Me.OPT_Database_UserLib.TabStop = True
        Me.OPT_Database_UserLib.Text = "User Library Fluid"
        Me.OPT_Database_UserLib.UseVisualStyleBackColor = True
        '
        'PNL_CurrentFluids
        '
        Me.PNL_CurrentFluids.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PNL_CurrentFluids.Controls.Add(Me.TVW_ProjectFluids)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_EditMixture)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_AddToDatabase)
        Me.PNL_CurrentFluids.Controls.Add(Me.BTN_Remove)
        Me.PNL_CurrentFluids.Controls.Add(Me.LBL_ProjectFluids)
        Me.PNL_CurrentFluids.Location = New System.Drawing.Point(0, 251)
        Me.PNL_CurrentFluids.Name = "PNL_CurrentFluids"
        Me.PNL_CurrentFluids.Size = New System.Drawing.Size(501, 94)
        Me.PNL_CurrentFluids.TabIndex = 39
        '
        'LBL_SSLNoUserSpecifiedReason
        '
        Me.LBL_SSLNoUserSpecifiedReason.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_SSLNoUserSpecifiedReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_SSLNoUserSpecifiedReason.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBL_SSLNoUserSpecifiedReason.Location = New System.Drawing.Point(157, 52)
        Me.LBL_SSLNoUserSpecifiedReason.Name = "LBL_SSLNoUserSpecifiedReason"
        Me.LBL_SSLNoUserSpecifiedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_SSLNoUserSpecifiedReason.Size = New System.Drawing.Size(317, 30)
        Me.LBL_SSLNoUserSpecifiedReason.TabIndex = 40
        Me.LBL_SSLNoUserSpecifiedReason.Text = "Note: User Specified fluids cannot be simulated with solids included at this time" & _
    "."
        Me.LBL_SSLNoUserSpecifiedReason.Visible = False
        '
        'PNL_HiddenControls
        '
        Me.PNL_HiddenControls.Controls.Add(Me.SSTab)
        Me.PNL_HiddenControls.Location = New System.Drawing.Point(775, 3)
        Me.PNL_HiddenControls.Name = "PNL_HiddenControls"
        Me.PNL_HiddenControls.Size = New System.Drawing.Size(361, 127)
        Me.PNL_HiddenControls.TabIndex = 153
        Me.PNL_HiddenControls.Visible = False
        '
        'PNL_SlurryModes
        '
        Me.PNL_SlurryModes.Controls.Add(Me.Label3)
        Me.PNL_SlurryModes.Controls.Add(Me.Label6)
        Me.PNL_SlurryModes.Controls.Add(Me.OPT_SlurryType_Basic)
        Me.PNL_SlurryModes.Controls.Add(Me.OPT_SlurryType_Advanced)
        Me.PNL_SlurryModes.Location = New System.Drawing.Point(772, 359)
        Me.PNL_SlurryModes.Name = "PNL_SlurryModes"
        Me.PNL_SlurryModes.Size = New System.Drawing.Size(141, 78)
        Me.PNL_SlurryModes.TabIndex = 154
        Me.PNL_SlurryModes.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(81, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Advanced"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-1, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Basic (Water)"
        '
        'PNL_Buttons
        '
        Me.PNL_Buttons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Help)
        Me.PNL_Buttons.Controls.Add(Me.BTN_SameAsParent)
        Me.PNL_Buttons.Controls.Add(Me.BTN_EditFluids)
        Me.PNL_Buttons.Controls.Add(Me.BTN_EditSolidDB)
        Me.PNL_Buttons.Location = New System.Drawing.Point(6, 454)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.PNL_Buttons.Size = New System.Drawing.Size(406, 65)
        Me.PNL_Buttons.TabIndex = 39
        '
        'AS_Fluid_LiquidUC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.LBL_SSLNoUserSpecifiedReason)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.Controls.Add(Me.PNL_Fluid)
        Me.Controls.Add(Me.PNL_SlurryModes)
        Me.Controls.Add(Me.FRM_BayerLiquor)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.PNL_HiddenControls)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(157, 148)
        Me.MinimumSize = New System.Drawing.Size(830, 520)
        Me.Name = "AS_Fluid_LiquidUC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(1229, 520)
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab.ResumeLayout(False)
        Me.SSTab_FluidData.ResumeLayout(False)
        Me.SSTab_SlurryData.ResumeLayout(False)
        Me._FRM_TabFolder_1.ResumeLayout(False)
        Me.FRM_VsmCalc.ResumeLayout(False)
        Me.FRM_VsmCalc.PerformLayout()
        Me.FRM_CalcMethod.ResumeLayout(False)
        Me.FRM_SlurryProps.ResumeLayout(False)
        Me.FRM_SlurryProps.PerformLayout()
        Me.FRM_SolidProps.ResumeLayout(False)
        Me.FRM_SolidProps.PerformLayout()
        Me.FRM_MeshData.ResumeLayout(False)
        Me.FRM_MeshData.PerformLayout()
        CType(Me.GRD_MeshData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_TermVelParam.ResumeLayout(False)
        Me.FRM_TermVelParam.PerformLayout()
        Me.FRM_MExponent.ResumeLayout(False)
        Me.FRM_MExponent.PerformLayout()
        Me.FRM_FluidProps.ResumeLayout(False)
        Me.FRM_FluidProps.PerformLayout()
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
        Me.FRM_ChempakPhase.ResumeLayout(False)
        Me.FRM_Constant.ResumeLayout(False)
        Me.FRM_Constant.PerformLayout()
        Me.FRM_PropertyAccuracy.ResumeLayout(False)
        Me.FRM_MixFractionBasis.ResumeLayout(False)
        Me.FRM_BayerLiquor.ResumeLayout(False)
        Me.FRM_BayerLiquor.PerformLayout()
        Me.cmData.ResumeLayout(False)
        Me.PNL_Fluid.ResumeLayout(False)
        Me.PNL_Fluid.PerformLayout()
        Me.PNL_CurrentFluids.ResumeLayout(False)
        Me.PNL_HiddenControls.ResumeLayout(False)
        Me.PNL_SlurryModes.ResumeLayout(False)
        Me.PNL_SlurryModes.PerformLayout()
        Me.PNL_Buttons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

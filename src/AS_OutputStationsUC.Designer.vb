<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class AS_OutputStationsUC
#Region "Windows Form Designer generated code "
        <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
            Try
                If Disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(Disposing)
            End Try
        End Sub
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
        ' NOTE: The following procedure is required by the Windows Form Designer
        ' It can be modified using the Windows Form Designer.
        ' Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.BTN_SelectPipes_Special = New System.Windows.Forms.Button
            Me.BTN_SelectPipes_All = New System.Windows.Forms.Button
            Me.BTN_SelectPipes_None = New System.Windows.Forms.Button
            Me.BTN_SelectPipes_Invert = New System.Windows.Forms.Button
            Me.BTN_SelectPipes_Workspace = New System.Windows.Forms.Button
            Me.BTN_Apply = New System.Windows.Forms.Button
            Me.GRD_PipeSections = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
            Me.LBL_PipeStationsToInclude = New System.Windows.Forms.Label
            Me.CMB_PipeSectionTypes = New AFTComboBox
            Me.FRM_RunTime = New System.Windows.Forms.GroupBox
            Me.LBL_RunTime = New System.Windows.Forms.Label
            Me.LBL_RunTimeHeader = New System.Windows.Forms.Label
            Me.FRM_FileSize = New System.Windows.Forms.GroupBox
            Me.LBL_OutputFileSizeHeader = New System.Windows.Forms.Label
            Me.LBL_OutputFileSize = New System.Windows.Forms.Label
            CType(Me.GRD_PipeSections, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.FRM_RunTime.SuspendLayout()
            Me.FRM_FileSize.SuspendLayout()
            Me.SuspendLayout()
            '
            'BTN_SelectPipes_Special
            '
            Me.BTN_SelectPipes_Special.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_SelectPipes_Special.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_SelectPipes_Special.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_SelectPipes_Special.Location = New System.Drawing.Point(206, 350)
            Me.BTN_SelectPipes_Special.Name = "BTN_SelectPipes_Special"
            Me.BTN_SelectPipes_Special.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_SelectPipes_Special.Size = New System.Drawing.Size(62, 22)
            Me.BTN_SelectPipes_Special.TabIndex = 14
            Me.BTN_SelectPipes_Special.Text = "Special..."
            Me.BTN_SelectPipes_Special.UseVisualStyleBackColor = False
            '
            'BTN_SelectPipes_All
            '
            Me.BTN_SelectPipes_All.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_SelectPipes_All.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_SelectPipes_All.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_SelectPipes_All.Location = New System.Drawing.Point(10, 350)
            Me.BTN_SelectPipes_All.Name = "BTN_SelectPipes_All"
            Me.BTN_SelectPipes_All.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_SelectPipes_All.Size = New System.Drawing.Size(42, 22)
            Me.BTN_SelectPipes_All.TabIndex = 10
            Me.BTN_SelectPipes_All.Text = "&All"
            Me.BTN_SelectPipes_All.UseVisualStyleBackColor = False
            '
            'BTN_SelectPipes_None
            '
            Me.BTN_SelectPipes_None.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_SelectPipes_None.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_SelectPipes_None.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_SelectPipes_None.Location = New System.Drawing.Point(52, 350)
            Me.BTN_SelectPipes_None.Name = "BTN_SelectPipes_None"
            Me.BTN_SelectPipes_None.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_SelectPipes_None.Size = New System.Drawing.Size(42, 22)
            Me.BTN_SelectPipes_None.TabIndex = 11
            Me.BTN_SelectPipes_None.Text = "&None"
            Me.BTN_SelectPipes_None.UseVisualStyleBackColor = False
            '
            'BTN_SelectPipes_Invert
            '
            Me.BTN_SelectPipes_Invert.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_SelectPipes_Invert.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_SelectPipes_Invert.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_SelectPipes_Invert.Location = New System.Drawing.Point(94, 350)
            Me.BTN_SelectPipes_Invert.Name = "BTN_SelectPipes_Invert"
            Me.BTN_SelectPipes_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_SelectPipes_Invert.Size = New System.Drawing.Size(42, 22)
            Me.BTN_SelectPipes_Invert.TabIndex = 12
            Me.BTN_SelectPipes_Invert.Text = "Invert"
            Me.BTN_SelectPipes_Invert.UseVisualStyleBackColor = False
            '
            'BTN_SelectPipes_Workspace
            '
            Me.BTN_SelectPipes_Workspace.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_SelectPipes_Workspace.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_SelectPipes_Workspace.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_SelectPipes_Workspace.Location = New System.Drawing.Point(136, 350)
            Me.BTN_SelectPipes_Workspace.Name = "BTN_SelectPipes_Workspace"
            Me.BTN_SelectPipes_Workspace.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_SelectPipes_Workspace.Size = New System.Drawing.Size(70, 22)
            Me.BTN_SelectPipes_Workspace.TabIndex = 13
            Me.BTN_SelectPipes_Workspace.Text = "Workspace"
            Me.BTN_SelectPipes_Workspace.UseVisualStyleBackColor = False
            '
            'BTN_Apply
            '
            Me.BTN_Apply.BackColor = System.Drawing.SystemColors.Control
            Me.BTN_Apply.Cursor = System.Windows.Forms.Cursors.Default
            Me.BTN_Apply.ForeColor = System.Drawing.SystemColors.ControlText
            Me.BTN_Apply.Location = New System.Drawing.Point(9, 375)
            Me.BTN_Apply.Name = "BTN_Apply"
            Me.BTN_Apply.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.BTN_Apply.Size = New System.Drawing.Size(150, 22)
            Me.BTN_Apply.TabIndex = 15
            Me.BTN_Apply.Text = "Chan&ge Selected Pipes To:"
            Me.BTN_Apply.UseVisualStyleBackColor = False
            '
            'GRD_PipeSections
            '
            Me.GRD_PipeSections.ColumnInfo = "10,1,0,0,0,95,Columns:"
            Me.GRD_PipeSections.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
            Me.GRD_PipeSections.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.GRD_PipeSections.GridColorFixed = System.Drawing.SystemColors.ControlDark
            Me.GRD_PipeSections.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            Me.GRD_PipeSections.Location = New System.Drawing.Point(9, 29)
            Me.GRD_PipeSections.Name = "GRD_PipeSections"
            Me.GRD_PipeSections.NodeClosedPicture = Nothing
            Me.GRD_PipeSections.NodeOpenPicture = Nothing
            Me.GRD_PipeSections.OutlineCol = -1
            Me.GRD_PipeSections.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
            Me.GRD_PipeSections.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
            Me.GRD_PipeSections.Size = New System.Drawing.Size(834, 315)
            Me.GRD_PipeSections.TabIndex = 17
            Me.GRD_PipeSections.TreeColor = System.Drawing.Color.DarkGray
            '
            'LBL_PipeStationsToInclude
            '
            Me.LBL_PipeStationsToInclude.BackColor = System.Drawing.Color.Transparent
            Me.LBL_PipeStationsToInclude.Cursor = System.Windows.Forms.Cursors.Default
            Me.LBL_PipeStationsToInclude.ForeColor = System.Drawing.SystemColors.ControlText
            Me.LBL_PipeStationsToInclude.Location = New System.Drawing.Point(9, 10)
            Me.LBL_PipeStationsToInclude.Name = "LBL_PipeStationsToInclude"
            Me.LBL_PipeStationsToInclude.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.LBL_PipeStationsToInclude.Size = New System.Drawing.Size(395, 17)
            Me.LBL_PipeStationsToInclude.TabIndex = 9
            Me.LBL_PipeStationsToInclude.Text = "Pipe &Stations To Include In Transient Output File:"
            '
            'CMB_PipeSectionTypes
            '
            Me.CMB_PipeSectionTypes.BackColor = System.Drawing.SystemColors.Window
            Me.CMB_PipeSectionTypes.Cursor = System.Windows.Forms.Cursors.Default
            Me.CMB_PipeSectionTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.CMB_PipeSectionTypes.ForeColor = System.Drawing.SystemColors.WindowText
            Me.CMB_PipeSectionTypes.Location = New System.Drawing.Point(165, 376)
            Me.CMB_PipeSectionTypes.Name = "CMB_PipeSectionTypes"
            Me.CMB_PipeSectionTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.CMB_PipeSectionTypes.Size = New System.Drawing.Size(159, 21)
            Me.CMB_PipeSectionTypes.TabIndex = 16
            '
            'FRM_RunTime
            '
            Me.FRM_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.FRM_RunTime.BackColor = System.Drawing.SystemColors.Control
            Me.FRM_RunTime.Controls.Add(Me.LBL_RunTime)
            Me.FRM_RunTime.Controls.Add(Me.LBL_RunTimeHeader)
            Me.FRM_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
            Me.FRM_RunTime.Location = New System.Drawing.Point(9, 457)
            Me.FRM_RunTime.Name = "FRM_RunTime"
            Me.FRM_RunTime.Padding = New System.Windows.Forms.Padding(0)
            Me.FRM_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.FRM_RunTime.Size = New System.Drawing.Size(226, 48)
            Me.FRM_RunTime.TabIndex = 19
            Me.FRM_RunTime.TabStop = False
            Me.FRM_RunTime.Text = "Estimated Run Time "
            '
            'LBL_RunTime
            '
            Me.LBL_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.LBL_RunTime.BackColor = System.Drawing.Color.Transparent
            Me.LBL_RunTime.Cursor = System.Windows.Forms.Cursors.Default
            Me.LBL_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
            Me.LBL_RunTime.Location = New System.Drawing.Point(88, 21)
            Me.LBL_RunTime.Name = "LBL_RunTime"
            Me.LBL_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.LBL_RunTime.Size = New System.Drawing.Size(121, 14)
            Me.LBL_RunTime.TabIndex = 1
            Me.LBL_RunTime.Text = "Not Determined Yet"
            '
            'LBL_RunTimeHeader
            '
            Me.LBL_RunTimeHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.LBL_RunTimeHeader.BackColor = System.Drawing.Color.Transparent
            Me.LBL_RunTimeHeader.Cursor = System.Windows.Forms.Cursors.Default
            Me.LBL_RunTimeHeader.ForeColor = System.Drawing.SystemColors.ControlText
            Me.LBL_RunTimeHeader.Location = New System.Drawing.Point(14, 21)
            Me.LBL_RunTimeHeader.Name = "LBL_RunTimeHeader"
            Me.LBL_RunTimeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.LBL_RunTimeHeader.Size = New System.Drawing.Size(89, 14)
            Me.LBL_RunTimeHeader.TabIndex = 0
            Me.LBL_RunTimeHeader.Text = "Run Time:"
            '
            'FRM_FileSize
            '
            Me.FRM_FileSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.FRM_FileSize.BackColor = System.Drawing.SystemColors.Control
            Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSizeHeader)
            Me.FRM_FileSize.Controls.Add(Me.LBL_OutputFileSize)
            Me.FRM_FileSize.ForeColor = System.Drawing.SystemColors.ControlText
            Me.FRM_FileSize.Location = New System.Drawing.Point(9, 403)
            Me.FRM_FileSize.Name = "FRM_FileSize"
            Me.FRM_FileSize.Padding = New System.Windows.Forms.Padding(0)
            Me.FRM_FileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.FRM_FileSize.Size = New System.Drawing.Size(226, 48)
            Me.FRM_FileSize.TabIndex = 18
            Me.FRM_FileSize.TabStop = False
            Me.FRM_FileSize.Text = "Estimated Output File Size"
            '
            'LBL_OutputFileSizeHeader
            '
            Me.LBL_OutputFileSizeHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.LBL_OutputFileSizeHeader.BackColor = System.Drawing.Color.Transparent
            Me.LBL_OutputFileSizeHeader.Cursor = System.Windows.Forms.Cursors.Default
            Me.LBL_OutputFileSizeHeader.ForeColor = System.Drawing.SystemColors.ControlText
            Me.LBL_OutputFileSizeHeader.Location = New System.Drawing.Point(15, 21)
            Me.LBL_OutputFileSizeHeader.Name = "LBL_OutputFileSizeHeader"
            Me.LBL_OutputFileSizeHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.LBL_OutputFileSizeHeader.Size = New System.Drawing.Size(58, 14)
            Me.LBL_OutputFileSizeHeader.TabIndex = 0
            Me.LBL_OutputFileSizeHeader.Text = "File Size:"
            '
            'LBL_OutputFileSize
            '
            Me.LBL_OutputFileSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.LBL_OutputFileSize.BackColor = System.Drawing.Color.Transparent
            Me.LBL_OutputFileSize.Cursor = System.Windows.Forms.Cursors.Default
            Me.LBL_OutputFileSize.ForeColor = System.Drawing.SystemColors.ControlText
            Me.LBL_OutputFileSize.Location = New System.Drawing.Point(88, 21)
            Me.LBL_OutputFileSize.Name = "LBL_OutputFileSize"
            Me.LBL_OutputFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.LBL_OutputFileSize.Size = New System.Drawing.Size(121, 14)
            Me.LBL_OutputFileSize.TabIndex = 1
            Me.LBL_OutputFileSize.Text = "Not Determined Yet"
            '
            'AS_OutputStationsUC
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.FRM_RunTime)
            Me.Controls.Add(Me.FRM_FileSize)
            Me.Controls.Add(Me.BTN_SelectPipes_Special)
            Me.Controls.Add(Me.BTN_SelectPipes_All)
            Me.Controls.Add(Me.BTN_SelectPipes_None)
            Me.Controls.Add(Me.BTN_SelectPipes_Invert)
            Me.Controls.Add(Me.BTN_SelectPipes_Workspace)
            Me.Controls.Add(Me.CMB_PipeSectionTypes)
            Me.Controls.Add(Me.BTN_Apply)
            Me.Controls.Add(Me.GRD_PipeSections)
            Me.Controls.Add(Me.LBL_PipeStationsToInclude)
            Me.MinimumSize = New System.Drawing.Size(850, 510)
            Me.Name = "AS_OutputStationsUC"
            Me.Size = New System.Drawing.Size(851, 512)
            CType(Me.GRD_PipeSections, System.ComponentModel.ISupportInitialize).EndInit()
            Me.FRM_RunTime.ResumeLayout(False)
            Me.FRM_FileSize.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Public WithEvents BTN_SelectPipes_Special As System.Windows.Forms.Button
        Public WithEvents BTN_SelectPipes_All As System.Windows.Forms.Button
        Public WithEvents BTN_SelectPipes_None As System.Windows.Forms.Button
        Public WithEvents BTN_SelectPipes_Invert As System.Windows.Forms.Button
        Public WithEvents BTN_SelectPipes_Workspace As System.Windows.Forms.Button
        Public WithEvents CMB_PipeSectionTypes As AFTComboBox
        Public WithEvents BTN_Apply As System.Windows.Forms.Button
        Public WithEvents GRD_PipeSections As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Public WithEvents LBL_PipeStationsToInclude As System.Windows.Forms.Label
        Public WithEvents FRM_RunTime As System.Windows.Forms.GroupBox
        Public WithEvents LBL_RunTime As System.Windows.Forms.Label
        Public WithEvents LBL_RunTimeHeader As System.Windows.Forms.Label
        Public WithEvents FRM_FileSize As System.Windows.Forms.GroupBox
        Public WithEvents LBL_OutputFileSizeHeader As System.Windows.Forms.Label
        Public WithEvents LBL_OutputFileSize As System.Windows.Forms.Label
#End Region
    End Class

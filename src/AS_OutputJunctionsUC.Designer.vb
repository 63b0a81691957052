<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AS_OutputJunctionsUC
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CHK_AlwaysSaveTransientJctData = New System.Windows.Forms.CheckBox()
        Me.BTN_Select_Invert = New System.Windows.Forms.Button()
        Me.LST_JunctionOutput = New Global.CodeBase.AFTCheckedListBox()
        Me.BTN_Select_None = New System.Windows.Forms.Button()
        Me.BTN_Select_All = New System.Windows.Forms.Button()
        Me.LBL_JunctionOutput = New System.Windows.Forms.Label()
        Me.FRM_RunTime = New System.Windows.Forms.GroupBox()
        Me.LBL_RunTime = New System.Windows.Forms.Label()
        Me.LBL_RunTimeHeader = New System.Windows.Forms.Label()
        Me.FRM_FileSize = New System.Windows.Forms.GroupBox()
        Me.LBL_OutputFileSizeHeader = New System.Windows.Forms.Label()
        Me.LBL_OutputFileSize = New System.Windows.Forms.Label()
        Me.FRM_RunTime.SuspendLayout()
        Me.FRM_FileSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_AlwaysSaveTransientJctData
        '
        Me.CHK_AlwaysSaveTransientJctData.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_AlwaysSaveTransientJctData.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_AlwaysSaveTransientJctData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_AlwaysSaveTransientJctData.Location = New System.Drawing.Point(7, 348)
        Me.CHK_AlwaysSaveTransientJctData.Name = "CHK_AlwaysSaveTransientJctData"
        Me.CHK_AlwaysSaveTransientJctData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_AlwaysSaveTransientJctData.Size = New System.Drawing.Size(367, 20)
        Me.CHK_AlwaysSaveTransientJctData.TabIndex = 11
        Me.CHK_AlwaysSaveTransientJctData.Text = "&By Default Save All Transient Junction Data Except Branch Flowrates"
        Me.CHK_AlwaysSaveTransientJctData.UseVisualStyleBackColor = False
        '
        'BTN_Select_Invert
        '
        Me.BTN_Select_Invert.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Select_Invert.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Select_Invert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Select_Invert.Location = New System.Drawing.Point(87, 320)
        Me.BTN_Select_Invert.Name = "BTN_Select_Invert"
        Me.BTN_Select_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Select_Invert.Size = New System.Drawing.Size(48, 22)
        Me.BTN_Select_Invert.TabIndex = 9
        Me.BTN_Select_Invert.Text = "&Invert"
        Me.BTN_Select_Invert.UseVisualStyleBackColor = False
        '
        'LST_JunctionOutput
        '
        Me.LST_JunctionOutput.BackColor = System.Drawing.SystemColors.Window
        Me.LST_JunctionOutput.CheckOnClick = True
        Me.LST_JunctionOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_JunctionOutput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_JunctionOutput.Location = New System.Drawing.Point(4, 25)
        Me.LST_JunctionOutput.Name = "LST_JunctionOutput"
        Me.LST_JunctionOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_JunctionOutput.SelectedIndexLast = 0
        Me.LST_JunctionOutput.Size = New System.Drawing.Size(834, 289)
        Me.LST_JunctionOutput.TabIndex = 10
        '
        'BTN_Select_None
        '
        Me.BTN_Select_None.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Select_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Select_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Select_None.Location = New System.Drawing.Point(47, 320)
        Me.BTN_Select_None.Name = "BTN_Select_None"
        Me.BTN_Select_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Select_None.Size = New System.Drawing.Size(41, 22)
        Me.BTN_Select_None.TabIndex = 8
        Me.BTN_Select_None.Text = "&None"
        Me.BTN_Select_None.UseVisualStyleBackColor = False
        '
        'BTN_Select_All
        '
        Me.BTN_Select_All.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Select_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Select_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Select_All.Location = New System.Drawing.Point(7, 320)
        Me.BTN_Select_All.Name = "BTN_Select_All"
        Me.BTN_Select_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Select_All.Size = New System.Drawing.Size(41, 22)
        Me.BTN_Select_All.TabIndex = 7
        Me.BTN_Select_All.Text = "&All"
        Me.BTN_Select_All.UseVisualStyleBackColor = False
        '
        'LBL_JunctionOutput
        '
        Me.LBL_JunctionOutput.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_JunctionOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_JunctionOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_JunctionOutput.Location = New System.Drawing.Point(4, 4)
        Me.LBL_JunctionOutput.Name = "LBL_JunctionOutput"
        Me.LBL_JunctionOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_JunctionOutput.Size = New System.Drawing.Size(223, 19)
        Me.LBL_JunctionOutput.TabIndex = 6
        Me.LBL_JunctionOutput.Text = "J&unctions To Include In Transient Output File:"
        '
        'FRM_RunTime
        '
        Me.FRM_RunTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FRM_RunTime.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTime)
        Me.FRM_RunTime.Controls.Add(Me.LBL_RunTimeHeader)
        Me.FRM_RunTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_RunTime.Location = New System.Drawing.Point(7, 430)
        Me.FRM_RunTime.Name = "FRM_RunTime"
        Me.FRM_RunTime.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_RunTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_RunTime.Size = New System.Drawing.Size(226, 48)
        Me.FRM_RunTime.TabIndex = 13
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
        Me.FRM_FileSize.Location = New System.Drawing.Point(7, 376)
        Me.FRM_FileSize.Name = "FRM_FileSize"
        Me.FRM_FileSize.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_FileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_FileSize.Size = New System.Drawing.Size(226, 48)
        Me.FRM_FileSize.TabIndex = 12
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
        'AS_OutputJunctionsUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FRM_RunTime)
        Me.Controls.Add(Me.FRM_FileSize)
        Me.Controls.Add(Me.CHK_AlwaysSaveTransientJctData)
        Me.Controls.Add(Me.BTN_Select_Invert)
        Me.Controls.Add(Me.LST_JunctionOutput)
        Me.Controls.Add(Me.BTN_Select_None)
        Me.Controls.Add(Me.BTN_Select_All)
        Me.Controls.Add(Me.LBL_JunctionOutput)
        Me.MinimumSize = New System.Drawing.Size(850, 490)
        Me.Name = "AS_OutputJunctionsUC"
        Me.Size = New System.Drawing.Size(850, 490)
        Me.FRM_RunTime.ResumeLayout(False)
        Me.FRM_FileSize.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CHK_AlwaysSaveTransientJctData As System.Windows.Forms.CheckBox
    Public WithEvents BTN_Select_Invert As System.Windows.Forms.Button
    Public WithEvents LST_JunctionOutput As AFTCheckedListBox
    Public WithEvents BTN_Select_None As System.Windows.Forms.Button
    Public WithEvents BTN_Select_All As System.Windows.Forms.Button
    Public WithEvents LBL_JunctionOutput As System.Windows.Forms.Label
    Public WithEvents FRM_RunTime As System.Windows.Forms.GroupBox
    Public WithEvents LBL_RunTime As System.Windows.Forms.Label
    Public WithEvents LBL_RunTimeHeader As System.Windows.Forms.Label
    Public WithEvents FRM_FileSize As System.Windows.Forms.GroupBox
    Public WithEvents LBL_OutputFileSizeHeader As System.Windows.Forms.Label
    Public WithEvents LBL_OutputFileSize As System.Windows.Forms.Label
End Class

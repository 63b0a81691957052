<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBEdit_BayerLiquor_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE:  The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.TXT_FluidName = New System.Windows.Forms.TextBox
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.FRM_BayerLiquor = New System.Windows.Forms.GroupBox
        Me.TXT_BayerTA = New System.Windows.Forms.TextBox
        Me.TXT_BayerTC = New System.Windows.Forms.TextBox
        Me.TXT_BayerA = New System.Windows.Forms.TextBox
        Me.TXT_BayerCl = New System.Windows.Forms.TextBox
        Me.TXT_BayerSO4 = New System.Windows.Forms.TextBox
        Me.TXT_BayerTOC = New System.Windows.Forms.TextBox
        Me.LBL_BayerTA = New System.Windows.Forms.Label
        Me.LBL_BayerTC = New System.Windows.Forms.Label
        Me.LBL_BayerA = New System.Windows.Forms.Label
        Me.LBL_BayerCl = New System.Windows.Forms.Label
        Me.LBL_BayerSO4 = New System.Windows.Forms.Label
        Me.LBL_BayerTOC = New System.Windows.Forms.Label
        Me.LBL_GpL_TA = New System.Windows.Forms.Label
        Me.LBL_GpL_TC = New System.Windows.Forms.Label
        Me.LBL_GpL_A = New System.Windows.Forms.Label
        Me.LBL_GpL_Cl = New System.Windows.Forms.Label
        Me.LBL_GpL_SO4 = New System.Windows.Forms.Label
        Me.LBL_GpL_TOC = New System.Windows.Forms.Label
        Me.LBL_Name = New System.Windows.Forms.Label
        Me.FRM_BayerLiquor.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT_FluidName
        '
        Me.TXT_FluidName.AcceptsReturn = True
        Me.TXT_FluidName.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FluidName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_FluidName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_FluidName.Location = New System.Drawing.Point(20, 28)
        Me.TXT_FluidName.MaxLength = 0
        Me.TXT_FluidName.Name = "TXT_FluidName"
        Me.TXT_FluidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_FluidName.Size = New System.Drawing.Size(195, 20)
        Me.TXT_FluidName.TabIndex = 1
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(24, 272)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(90, 27)
        Me.BTN_OK.TabIndex = 3
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(120, 272)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Cancel.TabIndex = 4
        Me.BTN_Cancel.Text = "     &Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'FRM_BayerLiquor
        '
        Me.FRM_BayerLiquor.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTA)
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTC)
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerA)
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerCl)
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerSO4)
        Me.FRM_BayerLiquor.Controls.Add(Me.TXT_BayerTOC)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTA)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTC)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerA)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerCl)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerSO4)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_BayerTOC)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TA)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TC)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_A)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_Cl)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_SO4)
        Me.FRM_BayerLiquor.Controls.Add(Me.LBL_GpL_TOC)
        Me.FRM_BayerLiquor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_BayerLiquor.Location = New System.Drawing.Point(20, 68)
        Me.FRM_BayerLiquor.Name = "FRM_BayerLiquor"
        Me.FRM_BayerLiquor.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_BayerLiquor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_BayerLiquor.Size = New System.Drawing.Size(195, 191)
        Me.FRM_BayerLiquor.TabIndex = 2
        Me.FRM_BayerLiquor.TabStop = False
        Me.FRM_BayerLiquor.Text = "Liquor Properties"
        '
        'TXT_BayerTA
        '
        Me.TXT_BayerTA.AcceptsReturn = True
        Me.TXT_BayerTA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerTA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerTA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerTA.Location = New System.Drawing.Point(46, 22)
        Me.TXT_BayerTA.MaxLength = 0
        Me.TXT_BayerTA.Name = "TXT_BayerTA"
        Me.TXT_BayerTA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerTA.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerTA.TabIndex = 1
        '
        'TXT_BayerTC
        '
        Me.TXT_BayerTC.AcceptsReturn = True
        Me.TXT_BayerTC.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerTC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerTC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerTC.Location = New System.Drawing.Point(46, 48)
        Me.TXT_BayerTC.MaxLength = 0
        Me.TXT_BayerTC.Name = "TXT_BayerTC"
        Me.TXT_BayerTC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerTC.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerTC.TabIndex = 4
        '
        'TXT_BayerA
        '
        Me.TXT_BayerA.AcceptsReturn = True
        Me.TXT_BayerA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerA.Location = New System.Drawing.Point(46, 72)
        Me.TXT_BayerA.MaxLength = 0
        Me.TXT_BayerA.Name = "TXT_BayerA"
        Me.TXT_BayerA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerA.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerA.TabIndex = 7
        '
        'TXT_BayerCl
        '
        Me.TXT_BayerCl.AcceptsReturn = True
        Me.TXT_BayerCl.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerCl.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerCl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerCl.Location = New System.Drawing.Point(46, 98)
        Me.TXT_BayerCl.MaxLength = 0
        Me.TXT_BayerCl.Name = "TXT_BayerCl"
        Me.TXT_BayerCl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerCl.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerCl.TabIndex = 10
        '
        'TXT_BayerSO4
        '
        Me.TXT_BayerSO4.AcceptsReturn = True
        Me.TXT_BayerSO4.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerSO4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerSO4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerSO4.Location = New System.Drawing.Point(46, 124)
        Me.TXT_BayerSO4.MaxLength = 0
        Me.TXT_BayerSO4.Name = "TXT_BayerSO4"
        Me.TXT_BayerSO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerSO4.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerSO4.TabIndex = 13
        '
        'TXT_BayerTOC
        '
        Me.TXT_BayerTOC.AcceptsReturn = True
        Me.TXT_BayerTOC.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BayerTOC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_BayerTOC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_BayerTOC.Location = New System.Drawing.Point(46, 150)
        Me.TXT_BayerTOC.MaxLength = 0
        Me.TXT_BayerTOC.Name = "TXT_BayerTOC"
        Me.TXT_BayerTOC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_BayerTOC.Size = New System.Drawing.Size(77, 20)
        Me.TXT_BayerTOC.TabIndex = 16
        '
        'LBL_BayerTA
        '
        Me.LBL_BayerTA.AutoSize = True
        Me.LBL_BayerTA.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerTA.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerTA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerTA.Location = New System.Drawing.Point(14, 27)
        Me.LBL_BayerTA.Name = "LBL_BayerTA"
        Me.LBL_BayerTA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerTA.Size = New System.Drawing.Size(24, 13)
        Me.LBL_BayerTA.TabIndex = 0
        Me.LBL_BayerTA.Text = "&TA:"
        '
        'LBL_BayerTC
        '
        Me.LBL_BayerTC.AutoSize = True
        Me.LBL_BayerTC.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerTC.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerTC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerTC.Location = New System.Drawing.Point(14, 53)
        Me.LBL_BayerTC.Name = "LBL_BayerTC"
        Me.LBL_BayerTC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerTC.Size = New System.Drawing.Size(24, 13)
        Me.LBL_BayerTC.TabIndex = 3
        Me.LBL_BayerTC.Text = "T&C:"
        '
        'LBL_BayerA
        '
        Me.LBL_BayerA.AutoSize = True
        Me.LBL_BayerA.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerA.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerA.Location = New System.Drawing.Point(14, 77)
        Me.LBL_BayerA.Name = "LBL_BayerA"
        Me.LBL_BayerA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerA.Size = New System.Drawing.Size(17, 13)
        Me.LBL_BayerA.TabIndex = 6
        Me.LBL_BayerA.Text = "&A:"
        '
        'LBL_BayerCl
        '
        Me.LBL_BayerCl.AutoSize = True
        Me.LBL_BayerCl.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerCl.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerCl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerCl.Location = New System.Drawing.Point(14, 103)
        Me.LBL_BayerCl.Name = "LBL_BayerCl"
        Me.LBL_BayerCl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerCl.Size = New System.Drawing.Size(19, 13)
        Me.LBL_BayerCl.TabIndex = 9
        Me.LBL_BayerCl.Text = "C&l:"
        '
        'LBL_BayerSO4
        '
        Me.LBL_BayerSO4.AutoSize = True
        Me.LBL_BayerSO4.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerSO4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerSO4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerSO4.Location = New System.Drawing.Point(14, 129)
        Me.LBL_BayerSO4.Name = "LBL_BayerSO4"
        Me.LBL_BayerSO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerSO4.Size = New System.Drawing.Size(31, 13)
        Me.LBL_BayerSO4.TabIndex = 12
        Me.LBL_BayerSO4.Text = "&SO4:"
        '
        'LBL_BayerTOC
        '
        Me.LBL_BayerTOC.AutoSize = True
        Me.LBL_BayerTOC.BackColor = System.Drawing.Color.Transparent
        Me.LBL_BayerTOC.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_BayerTOC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_BayerTOC.Location = New System.Drawing.Point(14, 155)
        Me.LBL_BayerTOC.Name = "LBL_BayerTOC"
        Me.LBL_BayerTOC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_BayerTOC.Size = New System.Drawing.Size(32, 13)
        Me.LBL_BayerTOC.TabIndex = 15
        Me.LBL_BayerTOC.Text = "T&OC:"
        '
        'LBL_GpL_TA
        '
        Me.LBL_GpL_TA.AutoSize = True
        Me.LBL_GpL_TA.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_TA.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_TA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_TA.Location = New System.Drawing.Point(128, 27)
        Me.LBL_GpL_TA.Name = "LBL_GpL_TA"
        Me.LBL_GpL_TA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_TA.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_TA.TabIndex = 2
        Me.LBL_GpL_TA.Text = "Grams/Liter"
        '
        'LBL_GpL_TC
        '
        Me.LBL_GpL_TC.AutoSize = True
        Me.LBL_GpL_TC.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_TC.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_TC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_TC.Location = New System.Drawing.Point(128, 53)
        Me.LBL_GpL_TC.Name = "LBL_GpL_TC"
        Me.LBL_GpL_TC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_TC.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_TC.TabIndex = 5
        Me.LBL_GpL_TC.Text = "Grams/Liter"
        '
        'LBL_GpL_A
        '
        Me.LBL_GpL_A.AutoSize = True
        Me.LBL_GpL_A.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_A.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_A.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_A.Location = New System.Drawing.Point(128, 77)
        Me.LBL_GpL_A.Name = "LBL_GpL_A"
        Me.LBL_GpL_A.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_A.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_A.TabIndex = 8
        Me.LBL_GpL_A.Text = "Grams/Liter"
        '
        'LBL_GpL_Cl
        '
        Me.LBL_GpL_Cl.AutoSize = True
        Me.LBL_GpL_Cl.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_Cl.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_Cl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_Cl.Location = New System.Drawing.Point(128, 103)
        Me.LBL_GpL_Cl.Name = "LBL_GpL_Cl"
        Me.LBL_GpL_Cl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_Cl.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_Cl.TabIndex = 11
        Me.LBL_GpL_Cl.Text = "Grams/Liter"
        '
        'LBL_GpL_SO4
        '
        Me.LBL_GpL_SO4.AutoSize = True
        Me.LBL_GpL_SO4.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_SO4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_SO4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_SO4.Location = New System.Drawing.Point(128, 129)
        Me.LBL_GpL_SO4.Name = "LBL_GpL_SO4"
        Me.LBL_GpL_SO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_SO4.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_SO4.TabIndex = 14
        Me.LBL_GpL_SO4.Text = "Grams/Liter"
        '
        'LBL_GpL_TOC
        '
        Me.LBL_GpL_TOC.AutoSize = True
        Me.LBL_GpL_TOC.BackColor = System.Drawing.Color.Transparent
        Me.LBL_GpL_TOC.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_GpL_TOC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_GpL_TOC.Location = New System.Drawing.Point(128, 155)
        Me.LBL_GpL_TOC.Name = "LBL_GpL_TOC"
        Me.LBL_GpL_TOC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_GpL_TOC.Size = New System.Drawing.Size(62, 13)
        Me.LBL_GpL_TOC.TabIndex = 17
        Me.LBL_GpL_TOC.Text = "Grams/Liter"
        '
        'LBL_Name
        '
        Me.LBL_Name.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Name.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Name.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Name.Location = New System.Drawing.Point(22, 8)
        Me.LBL_Name.Name = "LBL_Name"
        Me.LBL_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Name.Size = New System.Drawing.Size(123, 17)
        Me.LBL_Name.TabIndex = 0
        Me.LBL_Name.Text = "&Name:"
        '
        'BayerLiquorEditForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(235, 311)
        Me.Controls.Add(Me.TXT_FluidName)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.FRM_BayerLiquor)
        Me.Controls.Add(Me.LBL_Name)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BayerLiquorEditForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Bayer Liquor Edit"
        Me.FRM_BayerLiquor.ResumeLayout(False)
        Me.FRM_BayerLiquor.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents TXT_FluidName As System.Windows.Forms.TextBox
    Public WithEvents BTN_OK As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents TXT_BayerTA As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerTC As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerA As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerCl As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerSO4 As System.Windows.Forms.TextBox
    Public WithEvents TXT_BayerTOC As System.Windows.Forms.TextBox
    Public WithEvents LBL_BayerTA As System.Windows.Forms.Label
    Public WithEvents LBL_BayerTC As System.Windows.Forms.Label
    Public WithEvents LBL_BayerA As System.Windows.Forms.Label
    Public WithEvents LBL_BayerCl As System.Windows.Forms.Label
    Public WithEvents LBL_BayerSO4 As System.Windows.Forms.Label
    Public WithEvents LBL_BayerTOC As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_TA As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_TC As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_A As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_Cl As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_SO4 As System.Windows.Forms.Label
    Public WithEvents LBL_GpL_TOC As System.Windows.Forms.Label
    Public WithEvents FRM_BayerLiquor As System.Windows.Forms.GroupBox
    Public WithEvents LBL_Name As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionItem_UC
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
        Me.PNL_ActionItem = New CodeBase.AFTPanel()
        Me.PNL_Buttons = New System.Windows.Forms.Panel()
        Me.BTN_MoreInfo = New System.Windows.Forms.Button()
        Me.BTN_DoIt = New System.Windows.Forms.Button()
        Me.LBL_Details = New System.Windows.Forms.Label()
        Me.PNL_Option = New System.Windows.Forms.Panel()
        Me.LBL_Description = New System.Windows.Forms.Label()
        Me.OPT_ActionItem = New System.Windows.Forms.RadioButton()
        Me.PNL_ActionItem.SuspendLayout()
        Me.PNL_Buttons.SuspendLayout()
        Me.PNL_Option.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_ActionItem
        '
        Me.PNL_ActionItem.BorderColorDark = System.Drawing.Color.DimGray
        Me.PNL_ActionItem.BorderColorLight = System.Drawing.SystemColors.ControlLightLight
        Me.PNL_ActionItem.BorderShowBottom = False
        Me.PNL_ActionItem.BorderShowLeft = False
        Me.PNL_ActionItem.BorderShowRight = False
        Me.PNL_ActionItem.Caption = ""
        Me.PNL_ActionItem.Controls.Add(Me.PNL_Buttons)
        Me.PNL_ActionItem.Controls.Add(Me.LBL_Details)
        Me.PNL_ActionItem.Controls.Add(Me.PNL_Option)
        Me.PNL_ActionItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_ActionItem.GradientAngle = 90.0!
        Me.PNL_ActionItem.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.PNL_ActionItem.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.PNL_ActionItem.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.PNL_ActionItem.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_ActionItem.Location = New System.Drawing.Point(0, 0)
        Me.PNL_ActionItem.Name = "PNL_ActionItem"
        Me.PNL_ActionItem.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.PNL_ActionItem.Size = New System.Drawing.Size(571, 97)
        Me.PNL_ActionItem.TabIndex = 0
        Me.PNL_ActionItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_Buttons
        '
        Me.PNL_Buttons.Controls.Add(Me.BTN_MoreInfo)
        Me.PNL_Buttons.Controls.Add(Me.BTN_DoIt)
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_Buttons.Location = New System.Drawing.Point(0, 52)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.PNL_Buttons.Size = New System.Drawing.Size(571, 43)
        Me.PNL_Buttons.TabIndex = 2
        '
        'BTN_MoreInfo
        '
        Me.BTN_MoreInfo.Location = New System.Drawing.Point(26, 10)
        Me.BTN_MoreInfo.Name = "BTN_MoreInfo"
        Me.BTN_MoreInfo.Size = New System.Drawing.Size(118, 22)
        Me.BTN_MoreInfo.TabIndex = 0
        Me.BTN_MoreInfo.Text = "More Information..."
        Me.BTN_MoreInfo.UseVisualStyleBackColor = True
        '
        'BTN_DoIt
        '
        Me.BTN_DoIt.Location = New System.Drawing.Point(150, 10)
        Me.BTN_DoIt.Name = "BTN_DoIt"
        Me.BTN_DoIt.Size = New System.Drawing.Size(118, 22)
        Me.BTN_DoIt.TabIndex = 1
        Me.BTN_DoIt.Text = "Do This For Me"
        Me.BTN_DoIt.UseVisualStyleBackColor = True
        '
        'LBL_Details
        '
        Me.LBL_Details.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_Details.Location = New System.Drawing.Point(0, 32)
        Me.LBL_Details.Name = "LBL_Details"
        Me.LBL_Details.Padding = New System.Windows.Forms.Padding(27, 0, 10, 0)
        Me.LBL_Details.Size = New System.Drawing.Size(571, 20)
        Me.LBL_Details.TabIndex = 1
        Me.LBL_Details.Text = "Action Details Here"
        '
        'PNL_Option
        '
        Me.PNL_Option.Controls.Add(Me.LBL_Description)
        Me.PNL_Option.Controls.Add(Me.OPT_ActionItem)
        Me.PNL_Option.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_Option.Location = New System.Drawing.Point(0, 2)
        Me.PNL_Option.Name = "PNL_Option"
        Me.PNL_Option.Size = New System.Drawing.Size(571, 30)
        Me.PNL_Option.TabIndex = 0
        '
        'LBL_Description
        '
        Me.LBL_Description.AutoSize = True
        Me.LBL_Description.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Description.Location = New System.Drawing.Point(27, 7)
        Me.LBL_Description.Name = "LBL_Description"
        Me.LBL_Description.Size = New System.Drawing.Size(111, 13)
        Me.LBL_Description.TabIndex = 1
        Me.LBL_Description.Text = "Action Description"
        '
        'OPT_ActionItem
        '
        Me.OPT_ActionItem.AutoSize = True
        Me.OPT_ActionItem.Location = New System.Drawing.Point(10, 8)
        Me.OPT_ActionItem.Name = "OPT_ActionItem"
        Me.OPT_ActionItem.Size = New System.Drawing.Size(14, 13)
        Me.OPT_ActionItem.TabIndex = 0
        Me.OPT_ActionItem.TabStop = True
        Me.OPT_ActionItem.UseVisualStyleBackColor = True
        '
        'ActionItem_UC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.PNL_ActionItem)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ActionItem_UC"
        Me.Size = New System.Drawing.Size(571, 97)
        Me.PNL_ActionItem.ResumeLayout(False)
        Me.PNL_Buttons.ResumeLayout(False)
        Me.PNL_Option.ResumeLayout(False)
        Me.PNL_Option.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OPT_ActionItem As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_Description As System.Windows.Forms.Label
    Friend WithEvents LBL_Details As System.Windows.Forms.Label
    Friend WithEvents BTN_MoreInfo As System.Windows.Forms.Button
    Friend WithEvents BTN_DoIt As System.Windows.Forms.Button
    Friend WithEvents PNL_ActionItem As CodeBase.AFTPanel
    Friend WithEvents PNL_Option As System.Windows.Forms.Panel
    Friend WithEvents PNL_Buttons As System.Windows.Forms.Panel
End Class

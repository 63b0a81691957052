<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Action_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.LBL_Description = New System.Windows.Forms.Label()
        Me.PNL_Controls = New CodeBase.AFTPanel()
        Me.PNL_Line = New CodeBase.AFTPanel()
        Me.PNL_Buttons = New CodeBase.AFTPanel()
        Me.CHK_DontShowAgain = New System.Windows.Forms.CheckBox()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.PNL_Buttons.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBL_Description
        '
        Me.LBL_Description.Dock = System.Windows.Forms.DockStyle.Top
        Me.LBL_Description.Location = New System.Drawing.Point(0, 0)
        Me.LBL_Description.Name = "LBL_Description"
        Me.LBL_Description.Padding = New System.Windows.Forms.Padding(10)
        Me.LBL_Description.Size = New System.Drawing.Size(604, 38)
        Me.LBL_Description.TabIndex = 0
        Me.LBL_Description.Text = "Description"
        '
        'PNL_Controls
        '
        Me.PNL_Controls.AutoScroll = True
        Me.PNL_Controls.BorderColorDark = System.Drawing.Color.Black
        Me.PNL_Controls.BorderColorLight = System.Drawing.Color.White
        Me.PNL_Controls.BorderShowBottom = False
        Me.PNL_Controls.BorderShowLeft = False
        Me.PNL_Controls.BorderShowRight = False
        Me.PNL_Controls.BorderShowTop = False
        Me.PNL_Controls.Caption = ""
        Me.PNL_Controls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_Controls.GradientAngle = 90.0!
        Me.PNL_Controls.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.PNL_Controls.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.PNL_Controls.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.PNL_Controls.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_Controls.Location = New System.Drawing.Point(0, 40)
        Me.PNL_Controls.Name = "PNL_Controls"
        Me.PNL_Controls.Padding = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Me.PNL_Controls.Size = New System.Drawing.Size(604, 596)
        Me.PNL_Controls.TabIndex = 1
        Me.PNL_Controls.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_Line
        '
        Me.PNL_Line.BorderColorDark = System.Drawing.Color.Black
        Me.PNL_Line.BorderColorLight = System.Drawing.Color.Empty
        Me.PNL_Line.BorderShowLeft = False
        Me.PNL_Line.BorderShowRight = False
        Me.PNL_Line.BorderShowTop = False
        Me.PNL_Line.Caption = ""
        Me.PNL_Line.Dock = System.Windows.Forms.DockStyle.Top
        Me.PNL_Line.GradientAngle = 90.0!
        Me.PNL_Line.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.PNL_Line.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.PNL_Line.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.PNL_Line.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_Line.Location = New System.Drawing.Point(0, 38)
        Me.PNL_Line.Name = "PNL_Line"
        Me.PNL_Line.Size = New System.Drawing.Size(604, 2)
        Me.PNL_Line.TabIndex = 17
        Me.PNL_Line.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PNL_Buttons
        '
        Me.PNL_Buttons.BorderColorDark = System.Drawing.Color.Black
        Me.PNL_Buttons.BorderColorLight = System.Drawing.SystemColors.Window
        Me.PNL_Buttons.BorderShowBottom = False
        Me.PNL_Buttons.BorderShowLeft = False
        Me.PNL_Buttons.BorderShowRight = False
        Me.PNL_Buttons.Caption = ""
        Me.PNL_Buttons.Controls.Add(Me.CHK_DontShowAgain)
        Me.PNL_Buttons.Controls.Add(Me.BTN_Close)
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.GradientAngle = 90.0!
        Me.PNL_Buttons.GradientButtonHoverDark = System.Drawing.SystemColors.Control
        Me.PNL_Buttons.GradientButtonHoverLight = System.Drawing.SystemColors.Control
        Me.PNL_Buttons.GradientButtonNormalDark = System.Drawing.SystemColors.Control
        Me.PNL_Buttons.GradientButtonNormalLight = System.Drawing.SystemColors.Control
        Me.PNL_Buttons.Location = New System.Drawing.Point(0, 636)
        Me.PNL_Buttons.Name = "PNL_Buttons"
        Me.PNL_Buttons.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.PNL_Buttons.Size = New System.Drawing.Size(604, 45)
        Me.PNL_Buttons.TabIndex = 3
        Me.PNL_Buttons.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_DontShowAgain
        '
        Me.CHK_DontShowAgain.BackColor = System.Drawing.SystemColors.Control
        Me.CHK_DontShowAgain.Cursor = System.Windows.Forms.Cursors.Default
        Me.CHK_DontShowAgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CHK_DontShowAgain.Location = New System.Drawing.Point(12, 18)
        Me.CHK_DontShowAgain.Name = "CHK_DontShowAgain"
        Me.CHK_DontShowAgain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CHK_DontShowAgain.Size = New System.Drawing.Size(139, 21)
        Me.CHK_DontShowAgain.TabIndex = 15
        Me.CHK_DontShowAgain.Text = "Don't Show This Again"
        Me.CHK_DontShowAgain.UseVisualStyleBackColor = False
        '
        'BTN_Close
        '
        Me.BTN_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Close.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Close.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Close.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Close.Image = My.Resources.Resources.aft16_close
        Me.BTN_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Close.Location = New System.Drawing.Point(445, 9)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Close.Size = New System.Drawing.Size(145, 27)
        Me.BTN_Close.TabIndex = 2
        Me.BTN_Close.Text = "     &Close and Do Nothing"
        Me.BTN_Close.UseVisualStyleBackColor = False
        '
        'ActionForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(604, 681)
        Me.Controls.Add(Me.PNL_Controls)
        Me.Controls.Add(Me.PNL_Line)
        Me.Controls.Add(Me.LBL_Description)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActionForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ActionForm"
        Me.PNL_Buttons.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub

    Friend WithEvents LBL_Description As Label
    Friend WithEvents PNL_Controls As AFTPanel
    Public WithEvents BTN_Close As Button
	Friend WithEvents PNL_Buttons As AFTPanel = New AFTPanel()
	Friend WithEvents PNL_Line As AFTPanel
	Public WithEvents CHK_DontShowAgain As CheckBox
End Class

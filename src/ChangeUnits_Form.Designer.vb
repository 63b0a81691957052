<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeUnits_Form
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
	Public WithEvents BTN_UsePreferred As System.Windows.Forms.Button
	Public WithEvents LST_Units As AFTListBox
	Public WithEvents BTN_Cancel As System.Windows.Forms.Button
	Public WithEvents BTN_OK As System.Windows.Forms.Button
	Public WithEvents LBL_Description As System.Windows.Forms.Label
	Public WithEvents LBL_Grid As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BTN_UsePreferred = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.LBL_Description = New System.Windows.Forms.Label()
        Me.LBL_Grid = New System.Windows.Forms.Label()
        Me.LST_Units = New CodeBase.AFTListBox()
        Me.SuspendLayout()
        '
        'BTN_UsePreferred
        '
        Me.BTN_UsePreferred.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_UsePreferred.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_UsePreferred.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_UsePreferred.Image = My.Resources.Resources.renvevia16_load
        Me.BTN_UsePreferred.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_UsePreferred.Location = New System.Drawing.Point(246, 161)
        Me.BTN_UsePreferred.Name = "BTN_UsePreferred"
        Me.BTN_UsePreferred.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_UsePreferred.Size = New System.Drawing.Size(98, 27)
        Me.BTN_UsePreferred.TabIndex = 5
        Me.BTN_UsePreferred.Text = "     Use &Preferred"
        Me.BTN_UsePreferred.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(246, 133)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(98, 27)
        Me.BTN_Cancel.TabIndex = 4
        Me.BTN_Cancel.Text = "&Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(246, 105)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(98, 27)
        Me.BTN_OK.TabIndex = 3
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'LBL_Description
        '
        Me.LBL_Description.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Description.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Description.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Description.ForeColor = System.Drawing.Color.Blue
        Me.LBL_Description.Location = New System.Drawing.Point(12, 10)
        Me.LBL_Description.Name = "LBL_Description"
        Me.LBL_Description.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Description.Size = New System.Drawing.Size(324, 44)
        Me.LBL_Description.TabIndex = 0
        '
        'LBL_Grid
        '
        Me.LBL_Grid.AutoSize = True
        Me.LBL_Grid.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Grid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Grid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Grid.Location = New System.Drawing.Point(12, 58)
        Me.LBL_Grid.Name = "LBL_Grid"
        Me.LBL_Grid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Grid.Size = New System.Drawing.Size(26, 13)
        Me.LBL_Grid.TabIndex = 1
        Me.LBL_Grid.Text = "Grid"
        '
        'LST_Units
        '
        Me.LST_Units.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Units.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_Units.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_Units.Location = New System.Drawing.Point(12, 106)
        Me.LST_Units.Name = "LST_Units"
        Me.LST_Units.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_Units.SelectedIndexLast = 0
        Me.LST_Units.Size = New System.Drawing.Size(227, 82)
        Me.LST_Units.TabIndex = 2
        '
        'ChangeUnits_Form
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(354, 202)
        Me.Controls.Add(Me.BTN_UsePreferred)
        Me.Controls.Add(Me.LST_Units)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LBL_Description)
        Me.Controls.Add(Me.LBL_Grid)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(107, 164)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UnitChangeForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Units"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class

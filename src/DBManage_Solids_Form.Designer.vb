<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DBManage_Solids_Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents TXT_MaxTemp As System.Windows.Forms.TextBox
    Public WithEvents TXT_MinTemp As System.Windows.Forms.TextBox
    Public WithEvents BTN_Graph As System.Windows.Forms.Button
    Public WithEvents CMB_GraphPropertyTypes As AFTComboBox
    Public WithEvents LBL_To As System.Windows.Forms.Label
    Public WithEvents LBL_TempCaption As System.Windows.Forms.Label
    Public WithEvents LST_Properties As AFTListBox
    Public WithEvents BTN_ChangeSolidName As System.Windows.Forms.Button
    Public WithEvents BTN_AddSolid As System.Windows.Forms.Button
    Public WithEvents BTN_DeleteSolid As System.Windows.Forms.Button
    Public WithEvents BTN_ChangeSolidConstants As System.Windows.Forms.Button
    Public WithEvents LST_Solids As AFTListBox
    Public WithEvents LBL_ReadOnly As System.Windows.Forms.Label
    Public WithEvents LBL_Properties As System.Windows.Forms.Label
    Public WithEvents LBL_Solid As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_MaxTemp = New System.Windows.Forms.TextBox()
        Me.TXT_MinTemp = New System.Windows.Forms.TextBox()
        Me.BTN_Graph = New System.Windows.Forms.Button()
        Me.CMB_GraphPropertyTypes = New AFTComboBox()
        Me.LBL_To = New System.Windows.Forms.Label()
        Me.LBL_TempCaption = New System.Windows.Forms.Label()
        Me.LST_Properties = New AFTListBox()
        Me.BTN_ChangeSolidName = New System.Windows.Forms.Button()
        Me.BTN_AddSolid = New System.Windows.Forms.Button()
        Me.BTN_DeleteSolid = New System.Windows.Forms.Button()
        Me.BTN_ChangeSolidConstants = New System.Windows.Forms.Button()
        Me.LST_Solids = New AFTListBox()
        Me.LBL_ReadOnly = New System.Windows.Forms.Label()
        Me.LBL_Properties = New System.Windows.Forms.Label()
        Me.LBL_Solid = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'TXT_MaxTemp
        '
        Me.TXT_MaxTemp.AcceptsReturn = True
        Me.TXT_MaxTemp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxTemp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MaxTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MaxTemp.Location = New System.Drawing.Point(570, 64)
        Me.TXT_MaxTemp.MaxLength = 0
        Me.TXT_MaxTemp.Name = "TXT_MaxTemp"
        Me.TXT_MaxTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MaxTemp.Size = New System.Drawing.Size(51, 20)
        Me.TXT_MaxTemp.TabIndex = 4
        '
        'TXT_MinTemp
        '
        Me.TXT_MinTemp.AcceptsReturn = True
        Me.TXT_MinTemp.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MinTemp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXT_MinTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXT_MinTemp.Location = New System.Drawing.Point(484, 64)
        Me.TXT_MinTemp.MaxLength = 0
        Me.TXT_MinTemp.Name = "TXT_MinTemp"
        Me.TXT_MinTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_MinTemp.Size = New System.Drawing.Size(51, 20)
        Me.TXT_MinTemp.TabIndex = 2
        '
        'BTN_Graph
        '
        Me.BTN_Graph.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Graph.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Graph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Graph.Image = My.Resources.Resources.aft16_chart_curve
        Me.BTN_Graph.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Graph.Location = New System.Drawing.Point(633, 57)
        Me.BTN_Graph.Name = "BTN_Graph"
        Me.BTN_Graph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Graph.Size = New System.Drawing.Size(121, 27)
        Me.BTN_Graph.TabIndex = 5
        Me.BTN_Graph.Text = "     Show &Graph..."
        Me.BTN_Graph.UseVisualStyleBackColor = False
        '
        'CMB_GraphPropertyTypes
        '
        Me.CMB_GraphPropertyTypes.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_GraphPropertyTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_GraphPropertyTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_GraphPropertyTypes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_GraphPropertyTypes.Location = New System.Drawing.Point(338, 64)
        Me.CMB_GraphPropertyTypes.Name = "CMB_GraphPropertyTypes"
        Me.CMB_GraphPropertyTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_GraphPropertyTypes.Size = New System.Drawing.Size(137, 21)
        Me.CMB_GraphPropertyTypes.Sorted = True
        Me.CMB_GraphPropertyTypes.TabIndex = 0
        '
        'LBL_To
        '
        Me.LBL_To.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_To.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_To.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_To.Location = New System.Drawing.Point(541, 67)
        Me.LBL_To.Name = "LBL_To"
        Me.LBL_To.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_To.Size = New System.Drawing.Size(21, 21)
        Me.LBL_To.TabIndex = 3
        Me.LBL_To.Text = "To"
        '
        'LBL_TempCaption
        '
        Me.LBL_TempCaption.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_TempCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_TempCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_TempCaption.Location = New System.Drawing.Point(481, 44)
        Me.LBL_TempCaption.Name = "LBL_TempCaption"
        Me.LBL_TempCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_TempCaption.Size = New System.Drawing.Size(146, 17)
        Me.LBL_TempCaption.TabIndex = 1
        Me.LBL_TempCaption.Text = "Temperature Range (deg. C)"
        '
        'LST_Properties
        '
        Me.LST_Properties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LST_Properties.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Properties.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_Properties.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_Properties.Location = New System.Drawing.Point(13, 283)
        Me.LST_Properties.Name = "LST_Properties"
        Me.LST_Properties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_Properties.SelectedIndexLast = 0
        Me.LST_Properties.Size = New System.Drawing.Size(319, 186)
        Me.LST_Properties.TabIndex = 4
        '
        'BTN_ChangeSolidName
        '
        Me.BTN_ChangeSolidName.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ChangeSolidName.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ChangeSolidName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ChangeSolidName.Image = My.Resources.Resources.Replace
        Me.BTN_ChangeSolidName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_ChangeSolidName.Location = New System.Drawing.Point(306, 12)
        Me.BTN_ChangeSolidName.Name = "BTN_ChangeSolidName"
        Me.BTN_ChangeSolidName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ChangeSolidName.Size = New System.Drawing.Size(141, 27)
        Me.BTN_ChangeSolidName.TabIndex = 9
        Me.BTN_ChangeSolidName.Text = "      Change Solids &Name..."
        Me.BTN_ChangeSolidName.UseVisualStyleBackColor = False
        '
        'BTN_AddSolid
        '
        Me.BTN_AddSolid.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_AddSolid.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_AddSolid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_AddSolid.Image = My.Resources.Resources.aft16_Database_New1
        Me.BTN_AddSolid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_AddSolid.Location = New System.Drawing.Point(12, 12)
        Me.BTN_AddSolid.Name = "BTN_AddSolid"
        Me.BTN_AddSolid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_AddSolid.Size = New System.Drawing.Size(141, 27)
        Me.BTN_AddSolid.TabIndex = 7
        Me.BTN_AddSolid.Text = "    &Add New Solids..."
        Me.BTN_AddSolid.UseVisualStyleBackColor = False
        '
        'BTN_DeleteSolid
        '
        Me.BTN_DeleteSolid.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_DeleteSolid.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_DeleteSolid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_DeleteSolid.Image = My.Resources.Resources.aft16_Delete
        Me.BTN_DeleteSolid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DeleteSolid.Location = New System.Drawing.Point(453, 12)
        Me.BTN_DeleteSolid.Name = "BTN_DeleteSolid"
        Me.BTN_DeleteSolid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_DeleteSolid.Size = New System.Drawing.Size(141, 27)
        Me.BTN_DeleteSolid.TabIndex = 10
        Me.BTN_DeleteSolid.Text = "      &Delete Selected Solids"
        Me.BTN_DeleteSolid.UseVisualStyleBackColor = False
        '
        'BTN_ChangeSolidConstants
        '
        Me.BTN_ChangeSolidConstants.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_ChangeSolidConstants.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_ChangeSolidConstants.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_ChangeSolidConstants.Image = My.Resources.Resources.aft16_database_edit2
        Me.BTN_ChangeSolidConstants.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_ChangeSolidConstants.Location = New System.Drawing.Point(159, 12)
        Me.BTN_ChangeSolidConstants.Name = "BTN_ChangeSolidConstants"
        Me.BTN_ChangeSolidConstants.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_ChangeSolidConstants.Size = New System.Drawing.Size(141, 27)
        Me.BTN_ChangeSolidConstants.TabIndex = 8
        Me.BTN_ChangeSolidConstants.Text = "     &Change Solids Data..."
        Me.BTN_ChangeSolidConstants.UseVisualStyleBackColor = False
        '
        'LST_Solids
        '
        Me.LST_Solids.BackColor = System.Drawing.SystemColors.Window
        Me.LST_Solids.Cursor = System.Windows.Forms.Cursors.Default
        Me.LST_Solids.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LST_Solids.Location = New System.Drawing.Point(13, 62)
        Me.LST_Solids.Name = "LST_Solids"
        Me.LST_Solids.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LST_Solids.SelectedIndexLast = 0
        Me.LST_Solids.Size = New System.Drawing.Size(319, 186)
        Me.LST_Solids.Sorted = True
        Me.LST_Solids.TabIndex = 1
        '
        'LBL_ReadOnly
        '
        Me.LBL_ReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_ReadOnly.ForeColor = System.Drawing.Color.Red
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(112, 268)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(121, 13)
        Me.LBL_ReadOnly.TabIndex = 3
        Me.LBL_ReadOnly.Text = "Read Only"
        Me.LBL_ReadOnly.Visible = False
        '
        'LBL_Properties
        '
        Me.LBL_Properties.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Properties.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Properties.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Properties.Location = New System.Drawing.Point(13, 268)
        Me.LBL_Properties.Name = "LBL_Properties"
        Me.LBL_Properties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Properties.Size = New System.Drawing.Size(83, 13)
        Me.LBL_Properties.TabIndex = 2
        Me.LBL_Properties.Text = "&Properties:"
        '
        'LBL_Solid
        '
        Me.LBL_Solid.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Solid.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Solid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Solid.Location = New System.Drawing.Point(13, 44)
        Me.LBL_Solid.Name = "LBL_Solid"
        Me.LBL_Solid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Solid.Size = New System.Drawing.Size(68, 13)
        Me.LBL_Solid.TabIndex = 0
        Me.LBL_Solid.Text = "&Solids:"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Location = New System.Drawing.Point(338, 91)
        Me.Panel1.MinimumSize = New System.Drawing.Size(500, 380)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(500, 380)
        Me.Panel1.TabIndex = 15
        '
        'DBManage_Solids_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(855, 488)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CMB_GraphPropertyTypes)
        Me.Controls.Add(Me.TXT_MaxTemp)
        Me.Controls.Add(Me.TXT_MinTemp)
        Me.Controls.Add(Me.LST_Properties)
        Me.Controls.Add(Me.BTN_Graph)
        Me.Controls.Add(Me.LBL_To)
        Me.Controls.Add(Me.BTN_ChangeSolidName)
        Me.Controls.Add(Me.LBL_TempCaption)
        Me.Controls.Add(Me.BTN_AddSolid)
        Me.Controls.Add(Me.BTN_DeleteSolid)
        Me.Controls.Add(Me.BTN_ChangeSolidConstants)
        Me.Controls.Add(Me.LST_Solids)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.LBL_Properties)
        Me.Controls.Add(Me.LBL_Solid)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(52, 148)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(871, 527)
        Me.Name = "DBManage_Solids_Form"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Solids Library"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

#End Region
End Class

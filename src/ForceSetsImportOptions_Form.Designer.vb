<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ForceSetsImportOptions_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ForceSetsImportOptions_Form))
        Me.BTN_Import = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.RDB_Append = New System.Windows.Forms.RadioButton()
        Me.RDB_Overwrite = New System.Windows.Forms.RadioButton()
        Me.TXT_FileDefinition = New System.Windows.Forms.TextBox()
        Me.LBL_ImportFileDefinition = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LBL_AmbientPressureUnits = New System.Windows.Forms.Label()
        Me.LBL_PipeLengthUnits = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Import
        '
        Me.BTN_Import.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Import.Image = My.Resources.Resources.renvevia16_Import_Excel
        Me.BTN_Import.Location = New System.Drawing.Point(608, 574)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(106, 31)
        Me.BTN_Import.TabIndex = 5
        Me.BTN_Import.Text = "  Import File..."
        Me.BTN_Import.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTN_Import.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.Location = New System.Drawing.Point(720, 574)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 31)
        Me.BTN_Cancel.TabIndex = 6
        Me.BTN_Cancel.Text = "  Cancel"
        Me.BTN_Cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'RDB_Append
        '
        Me.RDB_Append.AutoSize = True
        Me.RDB_Append.Location = New System.Drawing.Point(6, 25)
        Me.RDB_Append.Name = "RDB_Append"
        Me.RDB_Append.Size = New System.Drawing.Size(97, 17)
        Me.RDB_Append.TabIndex = 0
        Me.RDB_Append.TabStop = True
        Me.RDB_Append.Text = "Append To List"
        Me.RDB_Append.UseVisualStyleBackColor = True
        '
        'RDB_Overwrite
        '
        Me.RDB_Overwrite.AutoSize = True
        Me.RDB_Overwrite.Location = New System.Drawing.Point(6, 48)
        Me.RDB_Overwrite.Name = "RDB_Overwrite"
        Me.RDB_Overwrite.Size = New System.Drawing.Size(89, 17)
        Me.RDB_Overwrite.TabIndex = 1
        Me.RDB_Overwrite.TabStop = True
        Me.RDB_Overwrite.Text = "Overwrite List"
        Me.RDB_Overwrite.UseVisualStyleBackColor = True
        '
        'TXT_FileDefinition
        '
        Me.TXT_FileDefinition.Location = New System.Drawing.Point(15, 29)
        Me.TXT_FileDefinition.Multiline = True
        Me.TXT_FileDefinition.Name = "TXT_FileDefinition"
        Me.TXT_FileDefinition.ReadOnly = True
        Me.TXT_FileDefinition.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_FileDefinition.Size = New System.Drawing.Size(780, 498)
        Me.TXT_FileDefinition.TabIndex = 1
        Me.TXT_FileDefinition.TabStop = False
        Me.TXT_FileDefinition.Text = resources.GetString("TXT_FileDefinition.Text")
        '
        'LBL_ImportFileDefinition
        '
        Me.LBL_ImportFileDefinition.AutoSize = True
        Me.LBL_ImportFileDefinition.Location = New System.Drawing.Point(13, 13)
        Me.LBL_ImportFileDefinition.Name = "LBL_ImportFileDefinition"
        Me.LBL_ImportFileDefinition.Size = New System.Drawing.Size(105, 13)
        Me.LBL_ImportFileDefinition.TabIndex = 0
        Me.LBL_ImportFileDefinition.Text = "Import File Definition:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RDB_Append)
        Me.GroupBox1.Controls.Add(Me.RDB_Overwrite)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 533)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(104, 72)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import Options"
        '
        'LBL_AmbientPressureUnits
        '
        Me.LBL_AmbientPressureUnits.AutoSize = True
        Me.LBL_AmbientPressureUnits.Location = New System.Drawing.Point(125, 583)
        Me.LBL_AmbientPressureUnits.Name = "LBL_AmbientPressureUnits"
        Me.LBL_AmbientPressureUnits.Size = New System.Drawing.Size(119, 13)
        Me.LBL_AmbientPressureUnits.TabIndex = 4
        Me.LBL_AmbientPressureUnits.Text = "Ambient Pressure Units:"
        '
        'LBL_PipeLengthUnits
        '
        Me.LBL_PipeLengthUnits.AutoSize = True
        Me.LBL_PipeLengthUnits.Location = New System.Drawing.Point(125, 560)
        Me.LBL_PipeLengthUnits.Name = "LBL_PipeLengthUnits"
        Me.LBL_PipeLengthUnits.Size = New System.Drawing.Size(94, 13)
        Me.LBL_PipeLengthUnits.TabIndex = 3
        Me.LBL_PipeLengthUnits.Text = "Pipe Length Units:"
        '
        'ForceSetsImportOptions_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(807, 611)
        Me.Controls.Add(Me.LBL_PipeLengthUnits)
        Me.Controls.Add(Me.LBL_AmbientPressureUnits)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LBL_ImportFileDefinition)
        Me.Controls.Add(Me.TXT_FileDefinition)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Import)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ForceSetsImportOptions_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Forces"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTN_Import As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents RDB_Append As System.Windows.Forms.RadioButton
    Friend WithEvents RDB_Overwrite As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_FileDefinition As System.Windows.Forms.TextBox
    Friend WithEvents LBL_ImportFileDefinition As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_AmbientPressureUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_PipeLengthUnits As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateForceSet_Form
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
        Me.BTN_Create = New System.Windows.Forms.Button()
        Me.CHK_ShowTransCtrl = New System.Windows.Forms.CheckBox()
        Me.TXT_AppendedText = New System.Windows.Forms.TextBox()
        Me.LBL_Summary = New System.Windows.Forms.Label()
        Me.CHK_IncludePipeName = New System.Windows.Forms.CheckBox()
        Me.LBL_AppendedText = New System.Windows.Forms.Label()
        Me.NBC_DuplicateOptions = New DevExpress.XtraNavBar.NavBarControl()
        Me.NBG_DuplicateOptions = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NBG_DuplicateOptionsContainer = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.OPT_PromptMe = New System.Windows.Forms.RadioButton()
        Me.OPT_SkipDuplicates = New System.Windows.Forms.RadioButton()
        Me.OPT_CreateDuplicates = New System.Windows.Forms.RadioButton()
        Me.NBC_XYZCoord = New DevExpress.XtraNavBar.NavBarControl()
        Me.NBG_XYZCoord = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NBG_XYZCoordContainer = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.TXT_ZUnitVector = New System.Windows.Forms.TextBox()
        Me.TXT_YUnitVector = New System.Windows.Forms.TextBox()
        Me.TXT_XUnitVector = New System.Windows.Forms.TextBox()
        Me.LBL_ZCoord = New System.Windows.Forms.Label()
        Me.LBL_YCoord = New System.Windows.Forms.Label()
        Me.LBL_XCoord = New System.Windows.Forms.Label()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SeparatorControl1 = New DevExpress.XtraEditors.SeparatorControl()
        Me.SeparatorControl3 = New DevExpress.XtraEditors.SeparatorControl()
        Me.TXT_ReadOnly = New System.Windows.Forms.TextBox()
        Me.CHK_IncludeAppendedText = New System.Windows.Forms.CheckBox()
        Me.LBL_ExampleHeader = New System.Windows.Forms.Label()
        Me.RENVEVIA_ToolTip = New AFTToolTip()
        Me.OPT_UseJctNames = New System.Windows.Forms.RadioButton()
        Me.SeparatorControl2 = New DevExpress.XtraEditors.SeparatorControl()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.FRM_ForceSetName = New System.Windows.Forms.GroupBox()
        Me.OPT_UsePipeInfo = New System.Windows.Forms.RadioButton()
        Me.OPT_UseJctNumbers = New System.Windows.Forms.RadioButton()
        CType(Me.NBC_DuplicateOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NBC_DuplicateOptions.SuspendLayout()
        Me.NBG_DuplicateOptionsContainer.SuspendLayout()
        CType(Me.NBC_XYZCoord, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NBC_XYZCoord.SuspendLayout()
        Me.NBG_XYZCoordContainer.SuspendLayout()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_ForceSetName.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Create
        '
        Me.BTN_Create.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Create.Image = My.Resources.Resources.renvevia16_db_add
        Me.BTN_Create.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Create.Location = New System.Drawing.Point(77, 292)
        Me.BTN_Create.Name = "BTN_Create"
        Me.BTN_Create.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Create.TabIndex = 0
        Me.BTN_Create.Text = "     Create"
        Me.BTN_Create.UseVisualStyleBackColor = False
        '
        'CHK_ShowTransCtrl
        '
        Me.CHK_ShowTransCtrl.AutoSize = True
        Me.CHK_ShowTransCtrl.Location = New System.Drawing.Point(12, 242)
        Me.CHK_ShowTransCtrl.Name = "CHK_ShowTransCtrl"
        Me.CHK_ShowTransCtrl.Size = New System.Drawing.Size(273, 17)
        Me.CHK_ShowTransCtrl.TabIndex = 1
        Me.CHK_ShowTransCtrl.Text = "Show Analysis Setup Force Definitions after Creation"
        Me.CHK_ShowTransCtrl.UseVisualStyleBackColor = True
        '
        'TXT_AppendedText
        '
        Me.TXT_AppendedText.Location = New System.Drawing.Point(206, 19)
        Me.TXT_AppendedText.Name = "TXT_AppendedText"
        Me.TXT_AppendedText.Size = New System.Drawing.Size(194, 20)
        Me.TXT_AppendedText.TabIndex = 2
        '
        'LBL_Summary
        '
        Me.LBL_Summary.AutoSize = True
        Me.LBL_Summary.Location = New System.Drawing.Point(131, 273)
        Me.LBL_Summary.Name = "LBL_Summary"
        Me.LBL_Summary.Size = New System.Drawing.Size(159, 13)
        Me.LBL_Summary.TabIndex = 3
        Me.LBL_Summary.Text = "You will be creating x force sets."
        '
        'CHK_IncludePipeName
        '
        Me.CHK_IncludePipeName.AutoSize = True
        Me.CHK_IncludePipeName.Enabled = False
        Me.CHK_IncludePipeName.Location = New System.Drawing.Point(30, 113)
        Me.CHK_IncludePipeName.Name = "CHK_IncludePipeName"
        Me.CHK_IncludePipeName.Size = New System.Drawing.Size(116, 17)
        Me.CHK_IncludePipeName.TabIndex = 4
        Me.CHK_IncludePipeName.Text = "Include Pipe Name"
        Me.CHK_IncludePipeName.UseVisualStyleBackColor = True
        '
        'LBL_AppendedText
        '
        Me.LBL_AppendedText.AutoSize = True
        Me.LBL_AppendedText.Location = New System.Drawing.Point(364, 157)
        Me.LBL_AppendedText.Name = "LBL_AppendedText"
        Me.LBL_AppendedText.Size = New System.Drawing.Size(126, 13)
        Me.LBL_AppendedText.TabIndex = 6
        Me.LBL_AppendedText.Text = "Text to Append to Name:"
        Me.LBL_AppendedText.Visible = False
        '
        'NBC_DuplicateOptions
        '
        Me.NBC_DuplicateOptions.ActiveGroup = Me.NBG_DuplicateOptions
        Me.NBC_DuplicateOptions.Appearance.Background.BackColor = System.Drawing.SystemColors.Control
        Me.NBC_DuplicateOptions.Appearance.Background.Options.UseBackColor = True
        Me.NBC_DuplicateOptions.Appearance.Item.ForeColor = System.Drawing.Color.Black
        Me.NBC_DuplicateOptions.Appearance.Item.Options.UseForeColor = True
        Me.NBC_DuplicateOptions.BackColor = System.Drawing.SystemColors.Control
        Me.NBC_DuplicateOptions.Controls.Add(Me.NBG_DuplicateOptionsContainer)
        Me.NBC_DuplicateOptions.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.NBG_DuplicateOptions})
        Me.NBC_DuplicateOptions.Location = New System.Drawing.Point(350, 193)
        Me.NBC_DuplicateOptions.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.NBC_DuplicateOptions.LookAndFeel.UseDefaultLookAndFeel = False
        Me.NBC_DuplicateOptions.Name = "NBC_DuplicateOptions"
        Me.NBC_DuplicateOptions.OptionsNavPane.ExpandedWidth = 208
        Me.NBC_DuplicateOptions.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NBC_DuplicateOptions.Size = New System.Drawing.Size(208, 109)
        Me.NBC_DuplicateOptions.TabIndex = 7
        Me.NBC_DuplicateOptions.Text = "NavBarControl1"
        Me.NBC_DuplicateOptions.Visible = False
        '
        'NBG_DuplicateOptions
        '
        Me.NBG_DuplicateOptions.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NBG_DuplicateOptions.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.NBG_DuplicateOptions.Appearance.Options.UseFont = True
        Me.NBG_DuplicateOptions.Appearance.Options.UseForeColor = True
        Me.NBG_DuplicateOptions.Appearance.Options.UseTextOptions = True
        Me.NBG_DuplicateOptions.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NBG_DuplicateOptions.AppearanceBackground.BackColor = System.Drawing.SystemColors.Control
        Me.NBG_DuplicateOptions.AppearanceBackground.Options.UseBackColor = True
        Me.NBG_DuplicateOptions.Caption = "Options for Handling Duplicates"
        Me.NBG_DuplicateOptions.ControlContainer = Me.NBG_DuplicateOptionsContainer
        Me.NBG_DuplicateOptions.Expanded = True
        Me.NBG_DuplicateOptions.GroupClientHeight = 68
        Me.NBG_DuplicateOptions.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.NBG_DuplicateOptions.Name = "NBG_DuplicateOptions"
        '
        'NBG_DuplicateOptionsContainer
        '
        Me.NBG_DuplicateOptionsContainer.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.NBG_DuplicateOptionsContainer.Appearance.Options.UseBackColor = True
        Me.NBG_DuplicateOptionsContainer.Controls.Add(Me.OPT_PromptMe)
        Me.NBG_DuplicateOptionsContainer.Controls.Add(Me.OPT_SkipDuplicates)
        Me.NBG_DuplicateOptionsContainer.Controls.Add(Me.OPT_CreateDuplicates)
        Me.NBG_DuplicateOptionsContainer.Name = "NBG_DuplicateOptionsContainer"
        Me.NBG_DuplicateOptionsContainer.Size = New System.Drawing.Size(186, 67)
        Me.NBG_DuplicateOptionsContainer.TabIndex = 0
        '
        'OPT_PromptMe
        '
        Me.OPT_PromptMe.AutoSize = True
        Me.OPT_PromptMe.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_PromptMe.Location = New System.Drawing.Point(24, 49)
        Me.OPT_PromptMe.Name = "OPT_PromptMe"
        Me.OPT_PromptMe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_PromptMe.Size = New System.Drawing.Size(76, 17)
        Me.OPT_PromptMe.TabIndex = 2
        Me.OPT_PromptMe.TabStop = True
        Me.OPT_PromptMe.Text = "Prompt Me"
        Me.OPT_PromptMe.UseVisualStyleBackColor = False
        '
        'OPT_SkipDuplicates
        '
        Me.OPT_SkipDuplicates.AutoSize = True
        Me.OPT_SkipDuplicates.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_SkipDuplicates.Location = New System.Drawing.Point(24, 26)
        Me.OPT_SkipDuplicates.Name = "OPT_SkipDuplicates"
        Me.OPT_SkipDuplicates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_SkipDuplicates.Size = New System.Drawing.Size(99, 17)
        Me.OPT_SkipDuplicates.TabIndex = 1
        Me.OPT_SkipDuplicates.TabStop = True
        Me.OPT_SkipDuplicates.Text = "Skip Duplicates"
        Me.OPT_SkipDuplicates.UseVisualStyleBackColor = False
        '
        'OPT_CreateDuplicates
        '
        Me.OPT_CreateDuplicates.AutoSize = True
        Me.OPT_CreateDuplicates.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_CreateDuplicates.Location = New System.Drawing.Point(24, 3)
        Me.OPT_CreateDuplicates.Name = "OPT_CreateDuplicates"
        Me.OPT_CreateDuplicates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_CreateDuplicates.Size = New System.Drawing.Size(109, 17)
        Me.OPT_CreateDuplicates.TabIndex = 0
        Me.OPT_CreateDuplicates.TabStop = True
        Me.OPT_CreateDuplicates.Text = "Create Duplicates"
        Me.OPT_CreateDuplicates.UseVisualStyleBackColor = False
        '
        'NBC_XYZCoord
        '
        Me.NBC_XYZCoord.ActiveGroup = Me.NBG_XYZCoord
        Me.NBC_XYZCoord.Appearance.Background.BackColor = System.Drawing.SystemColors.Control
        Me.NBC_XYZCoord.Appearance.Background.Options.UseBackColor = True
        Me.NBC_XYZCoord.BackColor = System.Drawing.SystemColors.Control
        Me.NBC_XYZCoord.Controls.Add(Me.NBG_XYZCoordContainer)
        Me.NBC_XYZCoord.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.NBG_XYZCoord})
        Me.NBC_XYZCoord.Location = New System.Drawing.Point(-3, 181)
        Me.NBC_XYZCoord.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.NBC_XYZCoord.LookAndFeel.UseDefaultLookAndFeel = False
        Me.NBC_XYZCoord.Name = "NBC_XYZCoord"
        Me.NBC_XYZCoord.OptionsNavPane.ExpandedWidth = 251
        Me.NBC_XYZCoord.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NBC_XYZCoord.Size = New System.Drawing.Size(251, 48)
        Me.NBC_XYZCoord.TabIndex = 8
        Me.NBC_XYZCoord.Text = "NavBarControl1"
        '
        'NBG_XYZCoord
        '
        Me.NBG_XYZCoord.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NBG_XYZCoord.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.NBG_XYZCoord.Appearance.Options.UseFont = True
        Me.NBG_XYZCoord.Appearance.Options.UseForeColor = True
        Me.NBG_XYZCoord.Appearance.Options.UseTextOptions = True
        Me.NBG_XYZCoord.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NBG_XYZCoord.AppearanceBackground.BackColor = System.Drawing.SystemColors.Control
        Me.NBG_XYZCoord.AppearanceBackground.Options.UseBackColor = True
        Me.NBG_XYZCoord.Caption = "Force Unit Vectors or Length"
        Me.NBG_XYZCoord.ControlContainer = Me.NBG_XYZCoordContainer
        Me.NBG_XYZCoord.Expanded = True
        Me.NBG_XYZCoord.GroupClientHeight = 21
        Me.NBG_XYZCoord.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.NBG_XYZCoord.Name = "NBG_XYZCoord"
        '
        'NBG_XYZCoordContainer
        '
        Me.NBG_XYZCoordContainer.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.NBG_XYZCoordContainer.Appearance.Options.UseBackColor = True
        Me.NBG_XYZCoordContainer.Controls.Add(Me.TXT_ZUnitVector)
        Me.NBG_XYZCoordContainer.Controls.Add(Me.TXT_YUnitVector)
        Me.NBG_XYZCoordContainer.Controls.Add(Me.TXT_XUnitVector)
        Me.NBG_XYZCoordContainer.Controls.Add(Me.LBL_ZCoord)
        Me.NBG_XYZCoordContainer.Controls.Add(Me.LBL_YCoord)
        Me.NBG_XYZCoordContainer.Controls.Add(Me.LBL_XCoord)
        Me.NBG_XYZCoordContainer.Name = "NBG_XYZCoordContainer"
        Me.NBG_XYZCoordContainer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NBG_XYZCoordContainer.Size = New System.Drawing.Size(229, 20)
        Me.NBG_XYZCoordContainer.TabIndex = 0
        '
        'TXT_ZUnitVector
        '
        Me.TXT_ZUnitVector.Location = New System.Drawing.Point(187, 0)
        Me.TXT_ZUnitVector.Name = "TXT_ZUnitVector"
        Me.TXT_ZUnitVector.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_ZUnitVector.Size = New System.Drawing.Size(36, 20)
        Me.TXT_ZUnitVector.TabIndex = 13
        '
        'TXT_YUnitVector
        '
        Me.TXT_YUnitVector.Location = New System.Drawing.Point(116, 0)
        Me.TXT_YUnitVector.Name = "TXT_YUnitVector"
        Me.TXT_YUnitVector.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_YUnitVector.Size = New System.Drawing.Size(36, 20)
        Me.TXT_YUnitVector.TabIndex = 12
        '
        'TXT_XUnitVector
        '
        Me.TXT_XUnitVector.Location = New System.Drawing.Point(45, 0)
        Me.TXT_XUnitVector.Name = "TXT_XUnitVector"
        Me.TXT_XUnitVector.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXT_XUnitVector.Size = New System.Drawing.Size(36, 20)
        Me.TXT_XUnitVector.TabIndex = 9
        '
        'LBL_ZCoord
        '
        Me.LBL_ZCoord.AutoSize = True
        Me.LBL_ZCoord.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_ZCoord.Location = New System.Drawing.Point(164, 3)
        Me.LBL_ZCoord.Name = "LBL_ZCoord"
        Me.LBL_ZCoord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_ZCoord.Size = New System.Drawing.Size(17, 13)
        Me.LBL_ZCoord.TabIndex = 11
        Me.LBL_ZCoord.Text = "Z:"
        '
        'LBL_YCoord
        '
        Me.LBL_YCoord.AutoSize = True
        Me.LBL_YCoord.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_YCoord.Location = New System.Drawing.Point(93, 3)
        Me.LBL_YCoord.Name = "LBL_YCoord"
        Me.LBL_YCoord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_YCoord.Size = New System.Drawing.Size(17, 13)
        Me.LBL_YCoord.TabIndex = 10
        Me.LBL_YCoord.Text = "Y:"
        '
        'LBL_XCoord
        '
        Me.LBL_XCoord.AutoSize = True
        Me.LBL_XCoord.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_XCoord.Location = New System.Drawing.Point(22, 3)
        Me.LBL_XCoord.Name = "LBL_XCoord"
        Me.LBL_XCoord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_XCoord.Size = New System.Drawing.Size(17, 13)
        Me.LBL_XCoord.TabIndex = 9
        Me.LBL_XCoord.Text = "X:"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(168, 292)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Cancel.TabIndex = 9
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'SeparatorControl1
        '
        Me.SeparatorControl1.Location = New System.Drawing.Point(0, 225)
        Me.SeparatorControl1.Name = "SeparatorControl1"
        Me.SeparatorControl1.Size = New System.Drawing.Size(419, 19)
        Me.SeparatorControl1.TabIndex = 10
        Me.SeparatorControl1.Visible = False
        '
        'SeparatorControl3
        '
        Me.SeparatorControl3.Location = New System.Drawing.Point(0, 256)
        Me.SeparatorControl3.Name = "SeparatorControl3"
        Me.SeparatorControl3.Size = New System.Drawing.Size(419, 19)
        Me.SeparatorControl3.TabIndex = 12
        Me.SeparatorControl3.Visible = False
        '
        'TXT_ReadOnly
        '
        Me.TXT_ReadOnly.Location = New System.Drawing.Point(6, 19)
        Me.TXT_ReadOnly.Name = "TXT_ReadOnly"
        Me.TXT_ReadOnly.ReadOnly = True
        Me.TXT_ReadOnly.Size = New System.Drawing.Size(194, 20)
        Me.TXT_ReadOnly.TabIndex = 13
        Me.TXT_ReadOnly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CHK_IncludeAppendedText
        '
        Me.CHK_IncludeAppendedText.AutoSize = True
        Me.CHK_IncludeAppendedText.Enabled = False
        Me.CHK_IncludeAppendedText.Location = New System.Drawing.Point(30, 136)
        Me.CHK_IncludeAppendedText.Name = "CHK_IncludeAppendedText"
        Me.CHK_IncludeAppendedText.Size = New System.Drawing.Size(137, 17)
        Me.CHK_IncludeAppendedText.TabIndex = 14
        Me.CHK_IncludeAppendedText.Text = "Include Appended Text"
        Me.CHK_IncludeAppendedText.UseVisualStyleBackColor = True
        '
        'LBL_ExampleHeader
        '
        Me.LBL_ExampleHeader.AutoSize = True
        Me.LBL_ExampleHeader.Location = New System.Drawing.Point(364, 177)
        Me.LBL_ExampleHeader.Name = "LBL_ExampleHeader"
        Me.LBL_ExampleHeader.Size = New System.Drawing.Size(130, 13)
        Me.LBL_ExampleHeader.TabIndex = 15
        Me.LBL_ExampleHeader.Text = "Example Force Set Name:"
        Me.LBL_ExampleHeader.Visible = False
        '
        'RENVEVIA_ToolTip
        '
        Me.RENVEVIA_ToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.RENVEVIA_ToolTip.Delay = 20
        '
        'OPT_UseJctNames
        '
        Me.OPT_UseJctNames.AutoSize = True
        Me.OPT_UseJctNames.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UseJctNames.Location = New System.Drawing.Point(10, 44)
        Me.OPT_UseJctNames.Name = "OPT_UseJctNames"
        Me.OPT_UseJctNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UseJctNames.Size = New System.Drawing.Size(235, 17)
        Me.OPT_UseJctNames.TabIndex = 3
        Me.OPT_UseJctNames.Text = "Use Upstream/Downstream Junction Names"
        Me.RENVEVIA_ToolTip.SetToolTipTitle(Me.OPT_UseJctNames, "Uses junction numbers for junctions with default names.")
        Me.OPT_UseJctNames.UseVisualStyleBackColor = False
        '
        'SeparatorControl2
        '
        Me.SeparatorControl2.Location = New System.Drawing.Point(0, 170)
        Me.SeparatorControl2.Name = "SeparatorControl2"
        Me.SeparatorControl2.Size = New System.Drawing.Size(419, 19)
        Me.SeparatorControl2.TabIndex = 16
        Me.SeparatorControl2.Visible = False
        '
        'BTN_Help
        '
        Me.BTN_Help.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BTN_Help.Image = My.Resources.Resources.renvevia16_Help
        Me.BTN_Help.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Help.Location = New System.Drawing.Point(259, 292)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Size = New System.Drawing.Size(85, 27)
        Me.BTN_Help.TabIndex = 17
        Me.BTN_Help.Text = "Help"
        Me.BTN_Help.UseVisualStyleBackColor = False
        '
        'FRM_ForceSetName
        '
        Me.FRM_ForceSetName.Controls.Add(Me.OPT_UsePipeInfo)
        Me.FRM_ForceSetName.Controls.Add(Me.OPT_UseJctNumbers)
        Me.FRM_ForceSetName.Controls.Add(Me.OPT_UseJctNames)
        Me.FRM_ForceSetName.Controls.Add(Me.TXT_ReadOnly)
        Me.FRM_ForceSetName.Controls.Add(Me.TXT_AppendedText)
        Me.FRM_ForceSetName.Controls.Add(Me.CHK_IncludePipeName)
        Me.FRM_ForceSetName.Controls.Add(Me.CHK_IncludeAppendedText)
        Me.FRM_ForceSetName.Location = New System.Drawing.Point(7, 12)
        Me.FRM_ForceSetName.Name = "FRM_ForceSetName"
        Me.FRM_ForceSetName.Size = New System.Drawing.Size(406, 158)
        Me.FRM_ForceSetName.TabIndex = 18
        Me.FRM_ForceSetName.TabStop = False
        Me.FRM_ForceSetName.Text = "Example Force Set Name"
        '
        'OPT_UsePipeInfo
        '
        Me.OPT_UsePipeInfo.AutoSize = True
        Me.OPT_UsePipeInfo.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UsePipeInfo.Location = New System.Drawing.Point(10, 90)
        Me.OPT_UsePipeInfo.Name = "OPT_UsePipeInfo"
        Me.OPT_UsePipeInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UsePipeInfo.Size = New System.Drawing.Size(123, 17)
        Me.OPT_UsePipeInfo.TabIndex = 16
        Me.OPT_UsePipeInfo.Text = "Use Pipe Information"
        Me.OPT_UsePipeInfo.UseVisualStyleBackColor = False
        '
        'OPT_UseJctNumbers
        '
        Me.OPT_UseJctNumbers.AutoSize = True
        Me.OPT_UseJctNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_UseJctNumbers.Location = New System.Drawing.Point(10, 67)
        Me.OPT_UseJctNumbers.Name = "OPT_UseJctNumbers"
        Me.OPT_UseJctNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_UseJctNumbers.Size = New System.Drawing.Size(244, 17)
        Me.OPT_UseJctNumbers.TabIndex = 15
        Me.OPT_UseJctNumbers.Text = "Use Upstream/Downstream Junction Numbers"
        Me.OPT_UseJctNumbers.UseVisualStyleBackColor = False
        '
        'CreateForceSet_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(420, 331)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.SeparatorControl2)
        Me.Controls.Add(Me.LBL_ExampleHeader)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.NBC_XYZCoord)
        Me.Controls.Add(Me.NBC_DuplicateOptions)
        Me.Controls.Add(Me.LBL_AppendedText)
        Me.Controls.Add(Me.LBL_Summary)
        Me.Controls.Add(Me.CHK_ShowTransCtrl)
        Me.Controls.Add(Me.BTN_Create)
        Me.Controls.Add(Me.SeparatorControl1)
        Me.Controls.Add(Me.SeparatorControl3)
        Me.Controls.Add(Me.FRM_ForceSetName)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateForceSet_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Force Sets"
        CType(Me.NBC_DuplicateOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NBC_DuplicateOptions.ResumeLayout(False)
        Me.NBG_DuplicateOptionsContainer.ResumeLayout(False)
        Me.NBG_DuplicateOptionsContainer.PerformLayout()
        CType(Me.NBC_XYZCoord, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NBC_XYZCoord.ResumeLayout(False)
        Me.NBG_XYZCoordContainer.ResumeLayout(False)
        Me.NBG_XYZCoordContainer.PerformLayout()
        CType(Me.SeparatorControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeparatorControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_ForceSetName.ResumeLayout(False)
        Me.FRM_ForceSetName.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BTN_Create As System.Windows.Forms.Button
    Friend WithEvents CHK_ShowTransCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_AppendedText As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Summary As System.Windows.Forms.Label
    Friend WithEvents CHK_IncludePipeName As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_AppendedText As System.Windows.Forms.Label
    Friend WithEvents NBC_DuplicateOptions As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents NBG_DuplicateOptions As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents NBG_DuplicateOptionsContainer As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents OPT_PromptMe As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_SkipDuplicates As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_CreateDuplicates As System.Windows.Forms.RadioButton
    Friend WithEvents NBC_XYZCoord As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents NBG_XYZCoord As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents NBG_XYZCoordContainer As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents LBL_XCoord As System.Windows.Forms.Label
    Friend WithEvents TXT_ZUnitVector As System.Windows.Forms.TextBox
    Friend WithEvents TXT_YUnitVector As System.Windows.Forms.TextBox
    Friend WithEvents TXT_XUnitVector As System.Windows.Forms.TextBox
    Friend WithEvents LBL_ZCoord As System.Windows.Forms.Label
    Friend WithEvents LBL_YCoord As System.Windows.Forms.Label
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents SeparatorControl1 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents SeparatorControl3 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents TXT_ReadOnly As System.Windows.Forms.TextBox
    Friend WithEvents CHK_IncludeAppendedText As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_ExampleHeader As System.Windows.Forms.Label
    Friend WithEvents RENVEVIA_ToolTip As AFTToolTip
    Friend WithEvents SeparatorControl2 As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
    Friend WithEvents FRM_ForceSetName As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_UseJctNumbers As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_UseJctNames As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_UsePipeInfo As System.Windows.Forms.RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisualReportPipeAnimation_UC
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
        Me.PNL_SelectButtons = New System.Windows.Forms.Panel()
        Me.BTN_SelectSpecial = New System.Windows.Forms.Button()
        Me.BTN_SelectWorkspace = New System.Windows.Forms.Button()
        Me.BTN_SelectInvert = New System.Windows.Forms.Button()
        Me.BTN_SelectNone = New System.Windows.Forms.Button()
        Me.BTN_SelectAll = New System.Windows.Forms.Button()
        Me.LBL_SelectedPipes = New System.Windows.Forms.Label()
        Me.LBL_Value9 = New System.Windows.Forms.Label()
        Me.LBL_Value8 = New System.Windows.Forms.Label()
        Me.LBL_Value7 = New System.Windows.Forms.Label()
        Me.LBL_Value6 = New System.Windows.Forms.Label()
        Me.LBL_Value5 = New System.Windows.Forms.Label()
        Me.LBL_Value4 = New System.Windows.Forms.Label()
        Me.LBL_Value3 = New System.Windows.Forms.Label()
        Me.LBL_Value2 = New System.Windows.Forms.Label()
        Me.LBL_Value1 = New System.Windows.Forms.Label()
        Me.IMG_HeatMap = New System.Windows.Forms.PictureBox()
        Me.LBL_MaxValue = New System.Windows.Forms.Label()
        Me.LBL_MinValue = New System.Windows.Forms.Label()
        Me.TXT_MaxValue = New System.Windows.Forms.TextBox()
        Me.TXT_MinValue = New System.Windows.Forms.TextBox()
        Me.LBL_Parameter = New System.Windows.Forms.Label()
        Me.FRM_Data = New System.Windows.Forms.GroupBox()
        Me.OPT_DataType_Minimum = New System.Windows.Forms.RadioButton()
        Me.OPT_DataType_Maximum = New System.Windows.Forms.RadioButton()
        Me.OPT_DataType_Relative = New System.Windows.Forms.RadioButton()
        Me.OPT_DataType_Absolute = New System.Windows.Forms.RadioButton()
        Me.BTN_Defaults = New System.Windows.Forms.Button()
        Me.CHK_UseGradient = New System.Windows.Forms.CheckBox()
        Me.LST_SelectedPipes = New System.Windows.Forms.ListView()
        Me.LST_SelectedPipes_Column0 = New System.Windows.Forms.ColumnHeader()
        Me.LST_SelectedPipes_Column1 = New System.Windows.Forms.ColumnHeader()
        Me.LST_SelectedPipes_Column2 = New System.Windows.Forms.ColumnHeader()
        Me.LST_SelectedPipes_Column3 = New System.Windows.Forms.ColumnHeader()
        Me.LST_SelectedPipes_Column4 = New System.Windows.Forms.ColumnHeader()
        Me.LBL_PipeSize = New System.Windows.Forms.Label()
        Me.PNL_AllControls = New System.Windows.Forms.Panel()
        Me.FRM_Pipes = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LBL_SelectedPipesMessage = New System.Windows.Forms.Label()
        Me.FRM_Colors = New System.Windows.Forms.Panel()
        Me.CHK_ShowLines = New System.Windows.Forms.CheckBox()
        Me.LBL_JctSizeValue = New System.Windows.Forms.Label()
        Me.TB_JCTSize = New CodeBase.AFTTrackBar()
        Me.LBL_JctSize = New System.Windows.Forms.Label()
        Me.TB_PipeThickness = New CodeBase.AFTTrackBar()
        Me.CHK_ShowBorders = New System.Windows.Forms.CheckBox()
        Me.LBL_PipeSizeValue = New System.Windows.Forms.Label()
        Me.FRM_Scale = New System.Windows.Forms.Panel()
        Me.chk_UseInvertedScale = New System.Windows.Forms.CheckBox()
        Me.CHK_AutoScale = New System.Windows.Forms.CheckBox()
        Me.FRM_Parameter = New System.Windows.Forms.Panel()
        Me.lbl_ParameterUnits = New System.Windows.Forms.Label()
        Me.CMB_Parameter = New CodeBase.AFTComboBox()
        Me.CMB_ParameterUnits = New CodeBase.AFTUnitComboBox()
        Me.PNL_SelectButtons.SuspendLayout()
        CType(Me.IMG_HeatMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_Data.SuspendLayout()
        Me.PNL_AllControls.SuspendLayout()
        Me.FRM_Pipes.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FRM_Colors.SuspendLayout()
        Me.FRM_Scale.SuspendLayout()
        Me.FRM_Parameter.SuspendLayout()
        Me.SuspendLayout()
        '
        'PNL_SelectButtons
        '
        Me.PNL_SelectButtons.Controls.Add(Me.BTN_SelectSpecial)
        Me.PNL_SelectButtons.Controls.Add(Me.BTN_SelectWorkspace)
        Me.PNL_SelectButtons.Controls.Add(Me.BTN_SelectInvert)
        Me.PNL_SelectButtons.Controls.Add(Me.BTN_SelectNone)
        Me.PNL_SelectButtons.Controls.Add(Me.BTN_SelectAll)
        Me.PNL_SelectButtons.Location = New System.Drawing.Point(2, 3)
        Me.PNL_SelectButtons.Name = "PNL_SelectButtons"
        Me.PNL_SelectButtons.Size = New System.Drawing.Size(292, 23)
        Me.PNL_SelectButtons.TabIndex = 51
        '
        'BTN_SelectSpecial
        '
        Me.BTN_SelectSpecial.AutoSize = True
        Me.BTN_SelectSpecial.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SelectSpecial.Location = New System.Drawing.Point(215, 0)
        Me.BTN_SelectSpecial.Name = "BTN_SelectSpecial"
        Me.BTN_SelectSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectSpecial.Size = New System.Drawing.Size(70, 23)
        Me.BTN_SelectSpecial.TabIndex = 36
        Me.BTN_SelectSpecial.Tag = "19"
        Me.BTN_SelectSpecial.Text = "Special..."
        '
        'BTN_SelectWorkspace
        '
        Me.BTN_SelectWorkspace.AutoSize = True
        Me.BTN_SelectWorkspace.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SelectWorkspace.Location = New System.Drawing.Point(137, 0)
        Me.BTN_SelectWorkspace.Name = "BTN_SelectWorkspace"
        Me.BTN_SelectWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectWorkspace.Size = New System.Drawing.Size(78, 23)
        Me.BTN_SelectWorkspace.TabIndex = 35
        Me.BTN_SelectWorkspace.Tag = "18"
        Me.BTN_SelectWorkspace.Text = "Workspace"
        '
        'BTN_SelectInvert
        '
        Me.BTN_SelectInvert.AutoSize = True
        Me.BTN_SelectInvert.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SelectInvert.Location = New System.Drawing.Point(91, 0)
        Me.BTN_SelectInvert.Name = "BTN_SelectInvert"
        Me.BTN_SelectInvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectInvert.Size = New System.Drawing.Size(46, 23)
        Me.BTN_SelectInvert.TabIndex = 34
        Me.BTN_SelectInvert.Tag = "17"
        Me.BTN_SelectInvert.Text = "Invert"
        '
        'BTN_SelectNone
        '
        Me.BTN_SelectNone.AutoSize = True
        Me.BTN_SelectNone.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SelectNone.Location = New System.Drawing.Point(44, 0)
        Me.BTN_SelectNone.Name = "BTN_SelectNone"
        Me.BTN_SelectNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectNone.Size = New System.Drawing.Size(47, 23)
        Me.BTN_SelectNone.TabIndex = 33
        Me.BTN_SelectNone.Tag = "16"
        Me.BTN_SelectNone.Text = "&None"
        '
        'BTN_SelectAll
        '
        Me.BTN_SelectAll.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SelectAll.Location = New System.Drawing.Point(0, 0)
        Me.BTN_SelectAll.Name = "BTN_SelectAll"
        Me.BTN_SelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_SelectAll.Size = New System.Drawing.Size(44, 23)
        Me.BTN_SelectAll.TabIndex = 32
        Me.BTN_SelectAll.Tag = "15"
        Me.BTN_SelectAll.Text = "&All"
        '
        'LBL_SelectedPipes
        '
        Me.LBL_SelectedPipes.AutoSize = True
        Me.LBL_SelectedPipes.Location = New System.Drawing.Point(9, 14)
        Me.LBL_SelectedPipes.Name = "LBL_SelectedPipes"
        Me.LBL_SelectedPipes.Size = New System.Drawing.Size(89, 13)
        Me.LBL_SelectedPipes.TabIndex = 49
        Me.LBL_SelectedPipes.Text = "Pipes to Animate:"
        '
        'LBL_Value9
        '
        Me.LBL_Value9.AutoSize = True
        Me.LBL_Value9.Location = New System.Drawing.Point(76, 195)
        Me.LBL_Value9.Name = "LBL_Value9"
        Me.LBL_Value9.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value9.TabIndex = 47
        Me.LBL_Value9.Text = "Value9"
        '
        'LBL_Value8
        '
        Me.LBL_Value8.AutoSize = True
        Me.LBL_Value8.Location = New System.Drawing.Point(76, 177)
        Me.LBL_Value8.Name = "LBL_Value8"
        Me.LBL_Value8.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value8.TabIndex = 46
        Me.LBL_Value8.Text = "Value8"
        '
        'LBL_Value7
        '
        Me.LBL_Value7.AutoSize = True
        Me.LBL_Value7.Location = New System.Drawing.Point(76, 159)
        Me.LBL_Value7.Name = "LBL_Value7"
        Me.LBL_Value7.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value7.TabIndex = 45
        Me.LBL_Value7.Text = "Value7"
        '
        'LBL_Value6
        '
        Me.LBL_Value6.AutoSize = True
        Me.LBL_Value6.Location = New System.Drawing.Point(76, 141)
        Me.LBL_Value6.Name = "LBL_Value6"
        Me.LBL_Value6.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value6.TabIndex = 44
        Me.LBL_Value6.Text = "Value6"
        '
        'LBL_Value5
        '
        Me.LBL_Value5.AutoSize = True
        Me.LBL_Value5.Location = New System.Drawing.Point(76, 123)
        Me.LBL_Value5.Name = "LBL_Value5"
        Me.LBL_Value5.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value5.TabIndex = 43
        Me.LBL_Value5.Text = "Value5"
        '
        'LBL_Value4
        '
        Me.LBL_Value4.AutoSize = True
        Me.LBL_Value4.Location = New System.Drawing.Point(76, 104)
        Me.LBL_Value4.Name = "LBL_Value4"
        Me.LBL_Value4.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value4.TabIndex = 42
        Me.LBL_Value4.Text = "Value4"
        '
        'LBL_Value3
        '
        Me.LBL_Value3.AutoSize = True
        Me.LBL_Value3.Location = New System.Drawing.Point(76, 86)
        Me.LBL_Value3.Name = "LBL_Value3"
        Me.LBL_Value3.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value3.TabIndex = 41
        Me.LBL_Value3.Text = "Value3"
        '
        'LBL_Value2
        '
        Me.LBL_Value2.AutoSize = True
        Me.LBL_Value2.Location = New System.Drawing.Point(76, 68)
        Me.LBL_Value2.Name = "LBL_Value2"
        Me.LBL_Value2.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value2.TabIndex = 40
        Me.LBL_Value2.Text = "Value2"
        '
        'LBL_Value1
        '
        Me.LBL_Value1.AutoSize = True
        Me.LBL_Value1.Location = New System.Drawing.Point(76, 50)
        Me.LBL_Value1.Name = "LBL_Value1"
        Me.LBL_Value1.Size = New System.Drawing.Size(40, 13)
        Me.LBL_Value1.TabIndex = 39
        Me.LBL_Value1.Text = "Value1"
        '
        'IMG_HeatMap
        '
        Me.IMG_HeatMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IMG_HeatMap.Image = My.Resources.Resources.HeatMap
        Me.IMG_HeatMap.Location = New System.Drawing.Point(15, 27)
        Me.IMG_HeatMap.Name = "IMG_HeatMap"
        Me.IMG_HeatMap.Size = New System.Drawing.Size(55, 205)
        Me.IMG_HeatMap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.IMG_HeatMap.TabIndex = 38
        Me.IMG_HeatMap.TabStop = False
        '
        'LBL_MaxValue
        '
        Me.LBL_MaxValue.Location = New System.Drawing.Point(17, 10)
        Me.LBL_MaxValue.Name = "LBL_MaxValue"
        Me.LBL_MaxValue.Size = New System.Drawing.Size(51, 13)
        Me.LBL_MaxValue.TabIndex = 37
        Me.LBL_MaxValue.Text = "Maximum"
        Me.LBL_MaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBL_MinValue
        '
        Me.LBL_MinValue.Location = New System.Drawing.Point(17, 235)
        Me.LBL_MinValue.Name = "LBL_MinValue"
        Me.LBL_MinValue.Size = New System.Drawing.Size(51, 13)
        Me.LBL_MinValue.TabIndex = 36
        Me.LBL_MinValue.Text = "Minimum"
        Me.LBL_MinValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_MaxValue
        '
        Me.TXT_MaxValue.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxValue.Location = New System.Drawing.Point(76, 27)
        Me.TXT_MaxValue.Name = "TXT_MaxValue"
        Me.TXT_MaxValue.Size = New System.Drawing.Size(65, 20)
        Me.TXT_MaxValue.TabIndex = 35
        Me.TXT_MaxValue.Tag = "08"
        '
        'TXT_MinValue
        '
        Me.TXT_MinValue.Location = New System.Drawing.Point(77, 212)
        Me.TXT_MinValue.Name = "TXT_MinValue"
        Me.TXT_MinValue.Size = New System.Drawing.Size(65, 20)
        Me.TXT_MinValue.TabIndex = 34
        Me.TXT_MinValue.Tag = "09"
        '
        'LBL_Parameter
        '
        Me.LBL_Parameter.AutoSize = True
        Me.LBL_Parameter.Location = New System.Drawing.Point(12, 12)
        Me.LBL_Parameter.Name = "LBL_Parameter"
        Me.LBL_Parameter.Size = New System.Drawing.Size(111, 13)
        Me.LBL_Parameter.TabIndex = 32
        Me.LBL_Parameter.Text = "Parameter to Animate:"
        '
        'FRM_Data
        '
        Me.FRM_Data.Controls.Add(Me.OPT_DataType_Minimum)
        Me.FRM_Data.Controls.Add(Me.OPT_DataType_Maximum)
        Me.FRM_Data.Controls.Add(Me.OPT_DataType_Relative)
        Me.FRM_Data.Controls.Add(Me.OPT_DataType_Absolute)
        Me.FRM_Data.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRM_Data.Location = New System.Drawing.Point(4, 4)
        Me.FRM_Data.Name = "FRM_Data"
        Me.FRM_Data.Size = New System.Drawing.Size(322, 64)
        Me.FRM_Data.TabIndex = 52
        Me.FRM_Data.TabStop = False
        Me.FRM_Data.Text = "Data Type"
        '
        'OPT_DataType_Minimum
        '
        Me.OPT_DataType_Minimum.AutoSize = True
        Me.OPT_DataType_Minimum.Location = New System.Drawing.Point(129, 39)
        Me.OPT_DataType_Minimum.Name = "OPT_DataType_Minimum"
        Me.OPT_DataType_Minimum.Size = New System.Drawing.Size(101, 17)
        Me.OPT_DataType_Minimum.TabIndex = 3
        Me.OPT_DataType_Minimum.TabStop = True
        Me.OPT_DataType_Minimum.Tag = "04"
        Me.OPT_DataType_Minimum.Text = "Minimum Values"
        Me.OPT_DataType_Minimum.UseVisualStyleBackColor = True
        '
        'OPT_DataType_Maximum
        '
        Me.OPT_DataType_Maximum.AutoSize = True
        Me.OPT_DataType_Maximum.Location = New System.Drawing.Point(129, 19)
        Me.OPT_DataType_Maximum.Name = "OPT_DataType_Maximum"
        Me.OPT_DataType_Maximum.Size = New System.Drawing.Size(104, 17)
        Me.OPT_DataType_Maximum.TabIndex = 2
        Me.OPT_DataType_Maximum.TabStop = True
        Me.OPT_DataType_Maximum.Tag = "03"
        Me.OPT_DataType_Maximum.Text = "Maximum Values"
        Me.OPT_DataType_Maximum.UseVisualStyleBackColor = True
        '
        'OPT_DataType_Relative
        '
        Me.OPT_DataType_Relative.AutoSize = True
        Me.OPT_DataType_Relative.Location = New System.Drawing.Point(15, 39)
        Me.OPT_DataType_Relative.Name = "OPT_DataType_Relative"
        Me.OPT_DataType_Relative.Size = New System.Drawing.Size(109, 17)
        Me.OPT_DataType_Relative.TabIndex = 1
        Me.OPT_DataType_Relative.TabStop = True
        Me.OPT_DataType_Relative.Tag = "02"
        Me.OPT_DataType_Relative.Text = "Relative Changes"
        Me.OPT_DataType_Relative.UseVisualStyleBackColor = True
        '
        'OPT_DataType_Absolute
        '
        Me.OPT_DataType_Absolute.AutoSize = True
        Me.OPT_DataType_Absolute.Location = New System.Drawing.Point(15, 19)
        Me.OPT_DataType_Absolute.Name = "OPT_DataType_Absolute"
        Me.OPT_DataType_Absolute.Size = New System.Drawing.Size(101, 17)
        Me.OPT_DataType_Absolute.TabIndex = 0
        Me.OPT_DataType_Absolute.TabStop = True
        Me.OPT_DataType_Absolute.Tag = "01"
        Me.OPT_DataType_Absolute.Text = "Absolute Values"
        Me.OPT_DataType_Absolute.UseVisualStyleBackColor = True
        '
        'BTN_Defaults
        '
        Me.BTN_Defaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Defaults.Location = New System.Drawing.Point(237, 92)
        Me.BTN_Defaults.Name = "BTN_Defaults"
        Me.BTN_Defaults.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Defaults.TabIndex = 51
        Me.BTN_Defaults.Tag = "13"
        Me.BTN_Defaults.Text = "Defaults"
        Me.BTN_Defaults.UseVisualStyleBackColor = True
        '
        'CHK_UseGradient
        '
        Me.CHK_UseGradient.AutoSize = True
        Me.CHK_UseGradient.Location = New System.Drawing.Point(15, 5)
        Me.CHK_UseGradient.Name = "CHK_UseGradient"
        Me.CHK_UseGradient.Size = New System.Drawing.Size(202, 17)
        Me.CHK_UseGradient.TabIndex = 55
        Me.CHK_UseGradient.Tag = "10"
        Me.CHK_UseGradient.Text = "Smooth colors between pipe sections"
        Me.CHK_UseGradient.UseVisualStyleBackColor = True
        '
        'LST_SelectedPipes
        '
        Me.LST_SelectedPipes.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.LST_SelectedPipes.CheckBoxes = True
        Me.LST_SelectedPipes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LST_SelectedPipes_Column0, Me.LST_SelectedPipes_Column1, Me.LST_SelectedPipes_Column2, Me.LST_SelectedPipes_Column3, Me.LST_SelectedPipes_Column4})
        Me.LST_SelectedPipes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_SelectedPipes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LST_SelectedPipes.HideSelection = False
        Me.LST_SelectedPipes.Location = New System.Drawing.Point(10, 30)
        Me.LST_SelectedPipes.MultiSelect = False
        Me.LST_SelectedPipes.Name = "LST_SelectedPipes"
        Me.LST_SelectedPipes.OwnerDraw = True
        Me.LST_SelectedPipes.Size = New System.Drawing.Size(302, 191)
        Me.LST_SelectedPipes.TabIndex = 56
        Me.LST_SelectedPipes.Tag = "14"
        Me.LST_SelectedPipes.UseCompatibleStateImageBehavior = False
        Me.LST_SelectedPipes.View = System.Windows.Forms.View.Details
        '
        'LST_SelectedPipes_Column0
        '
        Me.LST_SelectedPipes_Column0.Text = ""
        Me.LST_SelectedPipes_Column0.Width = 18
        '
        'LST_SelectedPipes_Column1
        '
        Me.LST_SelectedPipes_Column1.Text = "#"
        Me.LST_SelectedPipes_Column1.Width = 54
        '
        'LST_SelectedPipes_Column2
        '
        Me.LST_SelectedPipes_Column2.Text = "Name"
        Me.LST_SelectedPipes_Column2.Width = 138
        '
        'LST_SelectedPipes_Column3
        '
        Me.LST_SelectedPipes_Column3.Text = ""
        Me.LST_SelectedPipes_Column3.Width = 0
        '
        'LST_SelectedPipes_Column4
        '
        Me.LST_SelectedPipes_Column4.Text = "Data"
        Me.LST_SelectedPipes_Column4.Width = 300
        '
        'LBL_PipeSize
        '
        Me.LBL_PipeSize.AutoSize = True
        Me.LBL_PipeSize.Location = New System.Drawing.Point(15, 50)
        Me.LBL_PipeSize.Name = "LBL_PipeSize"
        Me.LBL_PipeSize.Size = New System.Drawing.Size(83, 13)
        Me.LBL_PipeSize.TabIndex = 58
        Me.LBL_PipeSize.Text = "Pipe Thickness:"
        '
        'PNL_AllControls
        '
        Me.PNL_AllControls.AutoScroll = True
        Me.PNL_AllControls.Controls.Add(Me.FRM_Pipes)
        Me.PNL_AllControls.Controls.Add(Me.FRM_Colors)
        Me.PNL_AllControls.Controls.Add(Me.FRM_Scale)
        Me.PNL_AllControls.Controls.Add(Me.FRM_Parameter)
        Me.PNL_AllControls.Controls.Add(Me.FRM_Data)
        Me.PNL_AllControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PNL_AllControls.Location = New System.Drawing.Point(0, 0)
        Me.PNL_AllControls.Name = "PNL_AllControls"
        Me.PNL_AllControls.Padding = New System.Windows.Forms.Padding(4)
        Me.PNL_AllControls.Size = New System.Drawing.Size(330, 800)
        Me.PNL_AllControls.TabIndex = 61
        '
        'FRM_Pipes
        '
        Me.FRM_Pipes.Controls.Add(Me.LST_SelectedPipes)
        Me.FRM_Pipes.Controls.Add(Me.Panel1)
        Me.FRM_Pipes.Controls.Add(Me.LBL_SelectedPipes)
        Me.FRM_Pipes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_Pipes.Location = New System.Drawing.Point(4, 505)
        Me.FRM_Pipes.Name = "FRM_Pipes"
        Me.FRM_Pipes.Padding = New System.Windows.Forms.Padding(10, 30, 10, 10)
        Me.FRM_Pipes.Size = New System.Drawing.Size(322, 291)
        Me.FRM_Pipes.TabIndex = 65
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PNL_SelectButtons)
        Me.Panel1.Controls.Add(Me.LBL_SelectedPipesMessage)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(10, 221)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 60)
        Me.Panel1.TabIndex = 62
        '
        'LBL_SelectedPipesMessage
        '
        Me.LBL_SelectedPipesMessage.AutoSize = True
        Me.LBL_SelectedPipesMessage.ForeColor = System.Drawing.Color.Blue
        Me.LBL_SelectedPipesMessage.Location = New System.Drawing.Point(10, 35)
        Me.LBL_SelectedPipesMessage.Name = "LBL_SelectedPipesMessage"
        Me.LBL_SelectedPipesMessage.Size = New System.Drawing.Size(265, 13)
        Me.LBL_SelectedPipesMessage.TabIndex = 61
        Me.LBL_SelectedPipesMessage.Text = "Pipe Animation is limited to 'All Stations' or 'Inlet/Outlet.'"
        '
        'FRM_Colors
        '
        Me.FRM_Colors.Controls.Add(Me.CHK_ShowLines)
        Me.FRM_Colors.Controls.Add(Me.LBL_JctSizeValue)
        Me.FRM_Colors.Controls.Add(Me.TB_JCTSize)
        Me.FRM_Colors.Controls.Add(Me.LBL_JctSize)
        Me.FRM_Colors.Controls.Add(Me.BTN_Defaults)
        Me.FRM_Colors.Controls.Add(Me.CHK_UseGradient)
        Me.FRM_Colors.Controls.Add(Me.TB_PipeThickness)
        Me.FRM_Colors.Controls.Add(Me.LBL_PipeSize)
        Me.FRM_Colors.Controls.Add(Me.CHK_ShowBorders)
        Me.FRM_Colors.Controls.Add(Me.LBL_PipeSizeValue)
        Me.FRM_Colors.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRM_Colors.Location = New System.Drawing.Point(4, 379)
        Me.FRM_Colors.Name = "FRM_Colors"
        Me.FRM_Colors.Size = New System.Drawing.Size(322, 126)
        Me.FRM_Colors.TabIndex = 64
        '
        'CHK_ShowLines
        '
        Me.CHK_ShowLines.AutoSize = True
        Me.CHK_ShowLines.Location = New System.Drawing.Point(15, 96)
        Me.CHK_ShowLines.Name = "CHK_ShowLines"
        Me.CHK_ShowLines.Size = New System.Drawing.Size(136, 17)
        Me.CHK_ShowLines.TabIndex = 68
        Me.CHK_ShowLines.Tag = "11"
        Me.CHK_ShowLines.Text = "Use Lines for Junctions"
        Me.CHK_ShowLines.UseVisualStyleBackColor = True
        '
        'LBL_JctSizeValue
        '
        Me.LBL_JctSizeValue.AutoSize = True
        Me.LBL_JctSizeValue.Location = New System.Drawing.Point(196, 73)
        Me.LBL_JctSizeValue.Name = "LBL_JctSizeValue"
        Me.LBL_JctSizeValue.Size = New System.Drawing.Size(28, 13)
        Me.LBL_JctSizeValue.TabIndex = 67
        Me.LBL_JctSizeValue.Text = "# px"
        '
        'TB_JCTSize
        '
        Me.TB_JCTSize.AccessibleDescription = "TB_JctSize"
        Me.TB_JCTSize.BackColor = System.Drawing.Color.Transparent
        Me.TB_JCTSize.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.TB_JCTSize.ColorBarInner = System.Drawing.SystemColors.Control
        Me.TB_JCTSize.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.TB_JCTSize.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.TB_JCTSize.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.TB_JCTSize.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.TB_JCTSize.ColorScheme = CodeBase.AFTTrackBar.ColorSchemes.AFTGreen
        Me.TB_JCTSize.ColorThumbInner = System.Drawing.SystemColors.Control
        Me.TB_JCTSize.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.TB_JCTSize.ColorThumbPen = System.Drawing.SystemColors.ControlDark
        Me.TB_JCTSize.LargeChange = CType(5, UInteger)
        Me.TB_JCTSize.Location = New System.Drawing.Point(97, 67)
        Me.TB_JCTSize.Maximum = 20
        Me.TB_JCTSize.Name = "TB_JCTSize"
        Me.TB_JCTSize.Size = New System.Drawing.Size(96, 23)
        Me.TB_JCTSize.SmallChange = CType(1, UInteger)
        Me.TB_JCTSize.TabIndex = 66
        Me.TB_JCTSize.Tag = "12"
        Me.TB_JCTSize.ThumbRoundRectSize = New System.Drawing.Size(4, 4)
        Me.TB_JCTSize.Value = 1
        '
        'LBL_JctSize
        '
        Me.LBL_JctSize.AutoSize = True
        Me.LBL_JctSize.Location = New System.Drawing.Point(15, 73)
        Me.LBL_JctSize.Name = "LBL_JctSize"
        Me.LBL_JctSize.Size = New System.Drawing.Size(73, 13)
        Me.LBL_JctSize.TabIndex = 65
        Me.LBL_JctSize.Text = "Junction Size:"
        '
        'TB_PipeThickness
        '
        Me.TB_PipeThickness.BackColor = System.Drawing.Color.Transparent
        Me.TB_PipeThickness.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.TB_PipeThickness.ColorBarInner = System.Drawing.SystemColors.Control
        Me.TB_PipeThickness.ColorBarOuter = System.Drawing.SystemColors.Control
        Me.TB_PipeThickness.ColorBarPen = System.Drawing.SystemColors.ControlDark
        Me.TB_PipeThickness.ColorElapsedInner = System.Drawing.Color.LawnGreen
        Me.TB_PipeThickness.ColorElapsedOuter = System.Drawing.Color.LimeGreen
        Me.TB_PipeThickness.ColorScheme = CodeBase.AFTTrackBar.ColorSchemes.AFTGreen
        Me.TB_PipeThickness.ColorThumbInner = System.Drawing.SystemColors.Control
        Me.TB_PipeThickness.ColorThumbOuter = System.Drawing.SystemColors.Control
        Me.TB_PipeThickness.ColorThumbPen = System.Drawing.SystemColors.ControlDark
        Me.TB_PipeThickness.LargeChange = CType(5, UInteger)
        Me.TB_PipeThickness.Location = New System.Drawing.Point(98, 45)
        Me.TB_PipeThickness.Maximum = 20
        Me.TB_PipeThickness.Minimum = 1
        Me.TB_PipeThickness.Name = "TB_PipeThickness"
        Me.TB_PipeThickness.Size = New System.Drawing.Size(96, 23)
        Me.TB_PipeThickness.SmallChange = CType(1, UInteger)
        Me.TB_PipeThickness.TabIndex = 57
        Me.TB_PipeThickness.Tag = "12"
        Me.TB_PipeThickness.ThumbRoundRectSize = New System.Drawing.Size(4, 4)
        Me.TB_PipeThickness.Value = 1
        '
        'CHK_ShowBorders
        '
        Me.CHK_ShowBorders.AutoSize = True
        Me.CHK_ShowBorders.Location = New System.Drawing.Point(15, 25)
        Me.CHK_ShowBorders.Name = "CHK_ShowBorders"
        Me.CHK_ShowBorders.Size = New System.Drawing.Size(171, 17)
        Me.CHK_ShowBorders.TabIndex = 60
        Me.CHK_ShowBorders.Tag = "11"
        Me.CHK_ShowBorders.Text = "Borders between pipe sections"
        Me.CHK_ShowBorders.UseVisualStyleBackColor = True
        '
        'LBL_PipeSizeValue
        '
        Me.LBL_PipeSizeValue.AutoSize = True
        Me.LBL_PipeSizeValue.Location = New System.Drawing.Point(196, 50)
        Me.LBL_PipeSizeValue.Name = "LBL_PipeSizeValue"
        Me.LBL_PipeSizeValue.Size = New System.Drawing.Size(28, 13)
        Me.LBL_PipeSizeValue.TabIndex = 59
        Me.LBL_PipeSizeValue.Text = "# px"
        '
        'FRM_Scale
        '
        Me.FRM_Scale.Controls.Add(Me.chk_UseInvertedScale)
        Me.FRM_Scale.Controls.Add(Me.CHK_AutoScale)
        Me.FRM_Scale.Controls.Add(Me.IMG_HeatMap)
        Me.FRM_Scale.Controls.Add(Me.TXT_MinValue)
        Me.FRM_Scale.Controls.Add(Me.TXT_MaxValue)
        Me.FRM_Scale.Controls.Add(Me.LBL_MinValue)
        Me.FRM_Scale.Controls.Add(Me.LBL_MaxValue)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value1)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value2)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value3)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value4)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value5)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value6)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value7)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value9)
        Me.FRM_Scale.Controls.Add(Me.LBL_Value8)
        Me.FRM_Scale.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRM_Scale.Location = New System.Drawing.Point(4, 127)
        Me.FRM_Scale.Name = "FRM_Scale"
        Me.FRM_Scale.Size = New System.Drawing.Size(322, 252)
        Me.FRM_Scale.TabIndex = 63
        '
        'chk_UseInvertedScale
        '
        Me.chk_UseInvertedScale.AutoSize = True
        Me.chk_UseInvertedScale.Location = New System.Drawing.Point(149, 53)
        Me.chk_UseInvertedScale.Name = "chk_UseInvertedScale"
        Me.chk_UseInvertedScale.Size = New System.Drawing.Size(117, 17)
        Me.chk_UseInvertedScale.TabIndex = 49
        Me.chk_UseInvertedScale.Tag = "07"
        Me.chk_UseInvertedScale.Text = "Use Inverted Scale"
        Me.chk_UseInvertedScale.UseVisualStyleBackColor = True
        '
        'CHK_AutoScale
        '
        Me.CHK_AutoScale.AutoSize = True
        Me.CHK_AutoScale.Location = New System.Drawing.Point(149, 30)
        Me.CHK_AutoScale.Name = "CHK_AutoScale"
        Me.CHK_AutoScale.Size = New System.Drawing.Size(78, 17)
        Me.CHK_AutoScale.TabIndex = 48
        Me.CHK_AutoScale.Tag = "07"
        Me.CHK_AutoScale.Text = "Auto Scale"
        Me.CHK_AutoScale.UseVisualStyleBackColor = True
        '
        'FRM_Parameter
        '
        Me.FRM_Parameter.Controls.Add(Me.lbl_ParameterUnits)
        Me.FRM_Parameter.Controls.Add(Me.CMB_Parameter)
        Me.FRM_Parameter.Controls.Add(Me.LBL_Parameter)
        Me.FRM_Parameter.Controls.Add(Me.CMB_ParameterUnits)
        Me.FRM_Parameter.Dock = System.Windows.Forms.DockStyle.Top
        Me.FRM_Parameter.Location = New System.Drawing.Point(4, 68)
        Me.FRM_Parameter.Name = "FRM_Parameter"
        Me.FRM_Parameter.Size = New System.Drawing.Size(322, 59)
        Me.FRM_Parameter.TabIndex = 62
        '
        'lbl_ParameterUnits
        '
        Me.lbl_ParameterUnits.Location = New System.Drawing.Point(64, 39)
        Me.lbl_ParameterUnits.Name = "lbl_ParameterUnits"
        Me.lbl_ParameterUnits.Size = New System.Drawing.Size(55, 13)
        Me.lbl_ParameterUnits.TabIndex = 34
        Me.lbl_ParameterUnits.Text = "Units:"
        Me.lbl_ParameterUnits.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CMB_Parameter
        '
        Me.CMB_Parameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Parameter.FormattingEnabled = True
        Me.CMB_Parameter.Location = New System.Drawing.Point(130, 9)
        Me.CMB_Parameter.Name = "CMB_Parameter"
        Me.CMB_Parameter.Size = New System.Drawing.Size(174, 21)
        Me.CMB_Parameter.Sorted = True
        Me.CMB_Parameter.TabIndex = 31
        Me.CMB_Parameter.Tag = "05"
        '
        'CMB_ParameterUnits
        '
        Me.CMB_ParameterUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ParameterUnits.FormattingEnabled = True
        Me.CMB_ParameterUnits.Location = New System.Drawing.Point(131, 36)
        Me.CMB_ParameterUnits.Name = "CMB_ParameterUnits"
        Me.CMB_ParameterUnits.Size = New System.Drawing.Size(104, 21)
        Me.CMB_ParameterUnits.TabIndex = 33
        Me.CMB_ParameterUnits.Tag = "06"
        '
        'VisualReportPipeAnimation_UC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.Controls.Add(Me.PNL_AllControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(330, 800)
        Me.Name = "VisualReportPipeAnimation_UC"
        Me.Size = New System.Drawing.Size(330, 800)
        Me.PNL_SelectButtons.ResumeLayout(False)
        Me.PNL_SelectButtons.PerformLayout()
        CType(Me.IMG_HeatMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_Data.ResumeLayout(False)
        Me.FRM_Data.PerformLayout()
        Me.PNL_AllControls.ResumeLayout(False)
        Me.FRM_Pipes.ResumeLayout(False)
        Me.FRM_Pipes.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FRM_Colors.ResumeLayout(False)
        Me.FRM_Colors.PerformLayout()
        Me.FRM_Scale.ResumeLayout(False)
        Me.FRM_Scale.PerformLayout()
        Me.FRM_Parameter.ResumeLayout(False)
        Me.FRM_Parameter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PNL_SelectButtons As System.Windows.Forms.Panel
    Friend WithEvents LBL_SelectedPipes As System.Windows.Forms.Label
    Friend WithEvents LBL_Value9 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value8 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value7 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value6 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value5 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value4 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value3 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value2 As System.Windows.Forms.Label
    Friend WithEvents LBL_Value1 As System.Windows.Forms.Label
    Friend WithEvents IMG_HeatMap As System.Windows.Forms.PictureBox
    Friend WithEvents LBL_MaxValue As System.Windows.Forms.Label
    Friend WithEvents LBL_MinValue As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxValue As System.Windows.Forms.TextBox
    Friend WithEvents TXT_MinValue As System.Windows.Forms.TextBox
    Friend WithEvents CMB_ParameterUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents LBL_Parameter As System.Windows.Forms.Label
    Friend WithEvents CMB_Parameter As CodeBase.AFTComboBox
    Friend WithEvents FRM_Data As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_DataType_Relative As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_DataType_Absolute As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_UseGradient As System.Windows.Forms.CheckBox
    Public WithEvents BTN_SelectSpecial As System.Windows.Forms.Button
    Public WithEvents BTN_SelectWorkspace As System.Windows.Forms.Button
    Public WithEvents BTN_SelectInvert As System.Windows.Forms.Button
    Public WithEvents BTN_SelectNone As System.Windows.Forms.Button
    Public WithEvents BTN_SelectAll As System.Windows.Forms.Button
    Friend WithEvents LST_SelectedPipes As System.Windows.Forms.ListView
    Friend WithEvents LST_SelectedPipes_Column0 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LST_SelectedPipes_Column1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LST_SelectedPipes_Column2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TB_PipeThickness As CodeBase.AFTTrackBar
    Friend WithEvents LBL_PipeSize As System.Windows.Forms.Label
    Friend WithEvents PNL_AllControls As System.Windows.Forms.Panel
    Friend WithEvents BTN_Defaults As System.Windows.Forms.Button
    Friend WithEvents CHK_ShowBorders As System.Windows.Forms.CheckBox
    Friend WithEvents OPT_DataType_Maximum As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_DataType_Minimum As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_SelectedPipesMessage As System.Windows.Forms.Label
    Friend WithEvents FRM_Pipes As System.Windows.Forms.Panel
    Friend WithEvents FRM_Colors As System.Windows.Forms.Panel
    Friend WithEvents FRM_Scale As System.Windows.Forms.Panel
    Friend WithEvents FRM_Parameter As System.Windows.Forms.Panel
    Friend WithEvents lbl_ParameterUnits As System.Windows.Forms.Label
    Friend WithEvents LBL_PipeSizeValue As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CHK_AutoScale As System.Windows.Forms.CheckBox
    Friend WithEvents LST_SelectedPipes_Column3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LST_SelectedPipes_Column4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHK_ShowLines As System.Windows.Forms.CheckBox
    Friend WithEvents LBL_JctSizeValue As System.Windows.Forms.Label
    Friend WithEvents TB_JCTSize As CodeBase.AFTTrackBar
    Friend WithEvents LBL_JctSize As System.Windows.Forms.Label
    Friend WithEvents chk_UseInvertedScale As System.Windows.Forms.CheckBox

End Class

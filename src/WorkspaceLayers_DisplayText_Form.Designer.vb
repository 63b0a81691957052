' The layer text panel's controls: the parameters available (left), the add button, the parameters
' shown on the layer (right) with their move, save and load buttons, and the defaults split button.
Partial Class WorkspaceLayers_DisplayText_Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ToolTip1 = New ToolTip
        Me.TTController = New DevExpress.Utils.ToolTipController
        Me.SelectedRows = New List(Of Integer)
        Me.ParamGroupAvailable = New List(Of OutputParamGroupEnum)
        Me.GRD_AvailableParameters = New AFTGrid With {.Name = "GRD_AvailableParameters", .Dock = DockStyle.Fill}
        Me.GRD_SelectedParameters = New C1FlexGridClassic With {.Name = "GRD_SelectedParameters", .Dock = DockStyle.Fill}
        Me.BTN_AddParam = New Button With {.Name = "BTN_AddParam", .Text = ">", .Dock = DockStyle.Top, .Height = 30}
        Me.txtFilter = New TextBox With {.Name = "txtFilter", .Dock = DockStyle.Top}
        Me.PNL_SelectedParamButtoms = New Panel With {.Name = "PNL_SelectedParamButtoms", .Dock = DockStyle.Bottom, .Height = 32}
        Me.mRemove = New ToolStripMenuItem("Remove")
        Me.mClearAll = New ToolStripMenuItem("Clear All")
        Me.mSameUnits = New ToolStripMenuItem("Same Units")
        Me.mPreferredUnits = New ToolStripMenuItem("Preferred Units")
        Me.mSelectedParams = New ContextMenuStrip
        Me.mSelectedParams.Items.AddRange(New ToolStripItem() {Me.mRemove, Me.mClearAll, Me.mSameUnits, Me.mPreferredUnits})
        Me.TIM_Tooltip = New Timer With {.Interval = 500}
        Me.BTN_SaveDisplayTextPrefs = New Button With {.Name = "BTN_SaveDisplayTextPrefs", .Text = "Save...", .Width = 70, .Dock = DockStyle.Left}
        Me.BTN_LoadDisplayTextPrefs = New Button With {.Name = "BTN_LoadDisplayTextPrefs", .Text = "Load...", .Width = 70, .Dock = DockStyle.Left}
        Me.BTN_MoveParameter_Up = New Button With {.Name = "BTN_MoveParameter_Up", .Text = "Up", .Width = 50, .Dock = DockStyle.Right}
        Me.BTN_MoveParameter_Down = New Button With {.Name = "BTN_MoveParameter_Down", .Text = "Down", .Width = 50, .Dock = DockStyle.Right}
        Me.m_SaveAsUser = New ToolStripMenuItem("Save As User Defaults")
        Me.m_SetToUser = New ToolStripMenuItem("Set To User Defaults")
        Me.m_SetToApp = New ToolStripMenuItem("Set To Defaults")
        Me.ToolStripSeparator4 = New ToolStripSeparator
        Me.mDefaults = New ContextMenuStrip
        Me.mDefaults.Items.AddRange(New ToolStripItem() {Me.m_SaveAsUser, Me.ToolStripSeparator4, Me.m_SetToUser, Me.m_SetToApp})
        Me.btn_Defaults = New AFTButtonSplit With {.Name = "btn_Defaults", .Text = "Defaults", .Width = 90, .Dock = DockStyle.Left, .SplitMenuStrip = Me.mDefaults}
        Me.Panel1 = New Panel With {.Name = "Panel1", .Dock = DockStyle.Left, .Width = 380}
        Me.Panel2 = New Panel With {.Name = "Panel2", .Dock = DockStyle.Fill}
        Me.GRD_SelectedParameters.ContextMenuStrip = Me.mSelectedParams
        Me.PNL_SelectedParamButtoms.Controls.AddRange(New Control() {Me.BTN_MoveParameter_Up, Me.BTN_MoveParameter_Down, Me.btn_Defaults, Me.BTN_LoadDisplayTextPrefs, Me.BTN_SaveDisplayTextPrefs})
        Me.Panel1.Controls.AddRange(New Control() {Me.GRD_AvailableParameters, Me.txtFilter})
        Me.Panel2.Controls.AddRange(New Control() {Me.GRD_SelectedParameters, Me.BTN_AddParam, Me.PNL_SelectedParamButtoms})
        Me.Controls.AddRange(New Control() {Me.Panel2, Me.Panel1})
        Me.Name = "WorkspaceLayers_DisplayText_Form"
        Me.Size = New Size(755, 680)
        AddHandler Me.Load, AddressOf VisualOptionsForm_Load
    End Sub

End Class

' Builds the analysis setup window: an accordion of grouped sections, a titled section panel and a
' button footer, with their events wired to the form's handlers.
Imports DevExpress.XtraBars.Navigation

Partial Public Class AnalysisSetup_Form
    Inherits System.Windows.Forms.Form

    'The timers, tooltips and menus made in components go with the window, so no timer ticks on a
    'window that is gone.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            ' In Finally, so the base form is disposed even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'The accordion on the left holds the groups, each with its sections in the order the section
    'enumeration gives them; the section title and the section's control space fill the right; the
    'buttons sit in the footer. The element Tags are set on Load.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim E = Function(Name As String, Text As String) New AccordionControlElement With {.Name = Name, .Text = Text}
        Dim S = Function(Name As String, Text As String) New AccordionControlElement With {.Name = Name, .Text = Text, .Style = ElementStyle.Item}
        Me.GRP_Modules = E("GRP_Modules", "Modules")
        Me.GRP_FluidProperties = E("GRP_FluidProperties", "Fluid Properties")
        Me.GRP_PipesJunctions = E("GRP_PipesJunctions", "Pipes and Junctions")
        Me.GRP_PipeSectioning = E("GRP_PipeSectioning", "Pipe Sectioning and Output")
        Me.GRP_TransientControl = E("GRP_TransientControl", "Transient Control")
        Me.GRP_PFA = E("GRP_PFA", "Pulsation Frequency Analysis")
        Me.GRP_GSC = E("GRP_GSC", "Goal Seek and Control")
        Me.GRP_Forces = E("GRP_Forces", "Forces")
        Me.GRP_SteadySolControl = E("GRP_SteadySolControl", "Steady Solution Control")
        Me.GRP_EnvironmentalProperties = E("GRP_EnvironmentalProperties", "Environmental Properties")
        Me.GRP_ANS = E("GRP_ANS", "Sizing")
        Me.GRP_Cost = E("GRP_Cost", "Cost")
        Me.GRP_Misc = E("GRP_Misc", "Miscellaneous")
        Me.ACC_Modules = S("ACC_Modules", "Modules")
        Me.ACC_Fluid = S("ACC_Fluid", "Fluid")
        Me.ACC_Viscosity = S("ACC_Viscosity", "Viscosity Model")
        Me.ACC_HeatTransfer = S("ACC_HeatTransfer", "Heat Transfer/Variable Fluids")
        Me.ACC_MultiFluid = S("ACC_MultiFluid", "Variable Fluids")
        Me.ACC_LaminarCorrections = S("ACC_LaminarCorrections", "Laminar and Non-Newtonian Corrections")
        Me.ACC_SlurryModel = S("ACC_SlurryModel", "Slurry Model")
        Me.ACC_SlurryCarrier = S("ACC_SlurryCarrier", "Carrier Fluid")
        Me.ACC_SlurrySolids = S("ACC_SlurrySolids", "Solids Definition")
        Me.ACC_SlurryDefinition = S("ACC_SlurryDefinition", "Slurry Definition")
        Me.ACC_PipeJcts = S("ACC_PipeJcts", "Pipes and Junctions")
        Me.ACC_Sectioning = S("ACC_Sectioning", "Pipe Sectioning")
        Me.ACC_OutputStations = S("ACC_OutputStations", "Output Pipe Stations")
        Me.ACC_OutputJcts = S("ACC_OutputJcts", "Output Junctions")
        Me.ACC_TransientDuration = S("ACC_TransientDuration", "Simulation Mode/Duration")
        Me.ACC_TransientInitiation = S("ACC_TransientInitiation", "Transient Solver Initialization")
        Me.ACC_Cavitation = S("ACC_Cavitation", "Transient Cavitation")
        Me.ACC_TransientFriction = S("ACC_TransientFriction", "Transient Friction")
        Me.ACC_TransientCheckpoint = S("ACC_TransientCheckpoint", "Transient Checkpoints")
        Me.ACC_PFA = S("ACC_PFA", "Pulse Setup")
        Me.ACC_PDSettings = S("ACC_PDSettings", "PD Pump Settings")
        Me.ACC_GSCVars = S("ACC_GSCVars", "Variables")
        Me.ACC_GSCGoals = S("ACC_GSCGoals", "Goals")
        Me.ACC_GSCNumericalCtrls = S("ACC_GSCNumericalCtrls", "Numerical Controls")
        Me.ACC_Forces = S("ACC_Forces", "Forces")
        Me.ACC_SolutionMethod = S("ACC_SolutionMethod", "Solution Method")
        Me.ACC_Tolerance = S("ACC_Tolerance", "Tolerance")
        Me.ACC_Iterations = S("ACC_Iterations", "Iterations")
        Me.ACC_PressureTemperatureLimits = S("ACC_PressureTemperatureLimits", "Pressure and Temperature Solver Limits")
        Me.ACC_EnvironmentalProps = S("ACC_EnvironmentalProps", "Environmental Properties")
        Me.ACC_SizingSummary = S("ACC_SizingSummary", "Sizing Summary")
        Me.ACC_Cost = S("ACC_Cost", "Cost Settings")
        Me.ACC_NFPA = S("ACC_NFPA", "NFPA")
        Me.ACC_ArtificialTransient = S("ACC_ArtificialTransient", "Artificial Transient Detection")
        Me.ACC_Threading = S("ACC_Threading", "Threading")
        Me.ACC_HeatTransferSectioning = S("ACC_HeatTransferSectioning", "Heat Transfer Sectioning")
        Me.ACC_AdvancedParams = S("ACC_AdvancedParams", "Advanced Parameters")
        Me.ACC_TransientAdvancedParams = S("ACC_TransientAdvancedParams", "Transient Solver Advanced Parameters")
        Me.AccordionControl = New AccordionControl With {.Name = "AccordionControl", .Dock = DockStyle.Left, .Width = 260}
        Me.PNL_NavSeparator = New Panel With {.Name = "PNL_NavSeparator", .Dock = DockStyle.Left, .Width = 1, .BackColor = SystemColors.ControlDark}
        Me.PNL_AnalysisSetup = New Panel With {.Name = "PNL_AnalysisSetup", .Dock = DockStyle.Fill}
        Me.PNL_Title = New Panel With {.Name = "PNL_Title", .Dock = DockStyle.Top, .Height = 32}
        Me.LBL_Title = New Label With {.Name = "LBL_Title", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font("Segoe UI", 12.0!)}
        Me.PNL_SectionSpace = New Panel With {.Name = "PNL_SectionSpace", .Dock = DockStyle.Fill, .Padding = New Padding(6)}
        Me.PNL_SectionUCSpace = New Panel With {.Name = "PNL_SectionUCSpace", .Dock = DockStyle.Fill, .AutoScroll = True}
        Me.PAGE_General = New NavigationPage With {.Name = "PAGE_General", .Caption = "General", .Visible = False}
        Me.Panel1 = New Panel With {.Name = "Panel1", .Visible = False}
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit With {.Name = "CheckEdit1"}
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton With {.Name = "SimpleButton1"}
        Me.Label10 = New Label With {.Name = "Label10"}
        Me.PNL_FooterSeparator = New Panel With {.Name = "PNL_FooterSeparator", .Dock = DockStyle.Bottom, .Height = 1, .BackColor = SystemColors.ControlDark}
        Me.PNL_Footer = New Panel With {.Name = "PNL_Footer", .Dock = DockStyle.Bottom, .Size = New Size(890, 44)}
        Me.BTN_CollapseExpand = New Button With {.Name = "BTN_CollapseExpand", .Text = "Collapse all groups", .Location = New Point(8, 10), .Size = New Size(130, 25)}
        Me.BTN_SameAsParent = New AFTButtonSplit With {.Name = "BTN_SameAsParent", .Text = "Same as Parent", .Location = New Point(146, 10), .Size = New Size(130, 25)}
        Me.CHK_AdvancedOptions = New CheckBox With {.Name = "CHK_AdvancedOptions", .Text = "Advanced", .Location = New Point(284, 13), .AutoSize = True, .Visible = False}
        Me.PIC_AdvancedOptions = New PictureBox With {.Name = "PIC_AdvancedOptions", .Location = New Point(370, 14), .Size = New Size(16, 16), .Visible = False}
        Me.PNL_AutoTransfer = New Panel With {.Name = "PNL_AutoTransfer", .Location = New Point(394, 6), .Size = New Size(220, 34), .Visible = False}
        Me.Label3 = New Label With {.Name = "Label3", .Text = "Auto-transfer", .Location = New Point(0, 9), .AutoSize = True}
        Me.TOG_AutoTransfer = New DevExpress.XtraEditors.ToggleSwitch With {.Name = "TOG_AutoTransfer", .Location = New Point(84, 4), .Size = New Size(50, 25), .IsOn = True}
        Me.Label4 = New Label With {.Name = "Label4", .Text = "Off", .Location = New Point(140, 9), .AutoSize = True}
        Me.Label5 = New Label With {.Name = "Label5", .Text = "On", .Location = New Point(170, 9), .AutoSize = True}
        Me.LBL_ReadOnly = New Label With {.Name = "LBL_ReadOnly", .Text = "Read Only", .AutoSize = True, .ForeColor = Color.Red, .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Visible = False}
        Me.BTN_OK = New Button With {.Name = "BTN_OK", .Text = "OK", .Location = New Point(624, 10), .Size = New Size(75, 25), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        Me.BTN_Cancel = New Button With {.Name = "BTN_Cancel", .Text = "Cancel", .Location = New Point(705, 10), .Size = New Size(75, 25), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        Me.BTN_Help = New Button With {.Name = "BTN_Help", .Text = "Help", .Location = New Point(786, 10), .Size = New Size(75, 25), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        Me.PIC_FormGrip = New PictureBox With {.Name = "PIC_FormGrip", .Location = New Point(868, 28), .Size = New Size(12, 12), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        Me.ToolTip = New ToolTip(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.TIM_Highlight = New Timer(Me.components) With {.Interval = 250}
        Me.TIM_RefreshStatus = New Timer(Me.components) With {.Interval = 1000}
        Me.menu = New ContextMenuStrip(Me.components) With {.Name = "menu"}
        Me.Vanilla = New ToolStripMenuItem With {.Name = "Vanilla", .Text = "Vanilla"}
        Me.GSC = New ToolStripMenuItem With {.Name = "GSC", .Text = "GSC"}
        Me.XTS = New ToolStripMenuItem With {.Name = "XTS", .Text = "XTS"}
        Me.SSL = New ToolStripMenuItem With {.Name = "SSL", .Text = "SSL"}
        Me.ANS = New ToolStripMenuItem With {.Name = "ANS", .Text = "ANS"}
        Me.PFA = New ToolStripMenuItem With {.Name = "PFA", .Text = "PFA"}
        Me.mSameAsParent = New ContextMenuStrip(Me.components) With {.Name = "mSameAsParent"}
        Me.mSimMode = New ToolStripMenuItem With {.Name = "mSimMode", .Text = "Simulation Mode"}
        Me.mArrowSteadySolution = New ToolStripMenuItem With {.Name = "mArrowSteadySolution", .Text = "Steady Solution"}
        Me.mMOCSteadySolution = New ToolStripMenuItem With {.Name = "mMOCSteadySolution", .Text = "Steady Solution"}
        Me.mFluid = New ToolStripMenuItem With {.Name = "mFluid", .Text = "Fluid"}
        Me.mEnvProps = New ToolStripMenuItem With {.Name = "mEnvProps", .Text = "Environmental Properties"}
        Me.mPulsation = New ToolStripMenuItem With {.Name = "mPulsation", .Text = "Pulsation"}
        Me.mSectioning = New ToolStripMenuItem With {.Name = "mSectioning", .Text = "Sectioning"}
        Me.mMOCTransient = New ToolStripMenuItem With {.Name = "mMOCTransient", .Text = "Transient"}
        Me.mForces = New ToolStripMenuItem With {.Name = "mForces", .Text = "Forces"}
        Me.mAdvancedParams = New ToolStripMenuItem With {.Name = "mAdvancedParams", .Text = "Advanced Parameters"}
        Me.SuspendLayout()
        '
        'The groups and their sections
        '
        Me.AccordionControl.BeginUpdate()
        Me.GRP_Modules.Elements.Add(Me.ACC_Modules)
        Me.GRP_FluidProperties.Elements.AddRange({Me.ACC_Fluid, Me.ACC_Viscosity, Me.ACC_HeatTransfer, Me.ACC_MultiFluid, Me.ACC_LaminarCorrections, Me.ACC_SlurryModel, Me.ACC_SlurryCarrier, Me.ACC_SlurrySolids, Me.ACC_SlurryDefinition})
        Me.GRP_PipesJunctions.Elements.Add(Me.ACC_PipeJcts)
        Me.GRP_PipeSectioning.Elements.AddRange({Me.ACC_Sectioning, Me.ACC_OutputStations, Me.ACC_OutputJcts})
        Me.GRP_TransientControl.Elements.AddRange({Me.ACC_TransientDuration, Me.ACC_TransientInitiation, Me.ACC_Cavitation, Me.ACC_TransientFriction, Me.ACC_TransientCheckpoint})
        Me.GRP_PFA.Elements.AddRange({Me.ACC_PFA, Me.ACC_PDSettings})
        Me.GRP_GSC.Elements.AddRange({Me.ACC_GSCVars, Me.ACC_GSCGoals, Me.ACC_GSCNumericalCtrls})
        Me.GRP_Forces.Elements.Add(Me.ACC_Forces)
        Me.GRP_SteadySolControl.Elements.AddRange({Me.ACC_SolutionMethod, Me.ACC_Tolerance, Me.ACC_Iterations, Me.ACC_PressureTemperatureLimits})
        Me.GRP_EnvironmentalProperties.Elements.Add(Me.ACC_EnvironmentalProps)
        Me.GRP_ANS.Elements.Add(Me.ACC_SizingSummary)
        Me.GRP_Cost.Elements.Add(Me.ACC_Cost)
        Me.GRP_Misc.Elements.AddRange({Me.ACC_NFPA, Me.ACC_ArtificialTransient, Me.ACC_Threading, Me.ACC_HeatTransferSectioning, Me.ACC_AdvancedParams, Me.ACC_TransientAdvancedParams})
        Me.AccordionControl.Elements.AddRange({Me.GRP_Modules, Me.GRP_FluidProperties, Me.GRP_PipesJunctions, Me.GRP_PipeSectioning, Me.GRP_TransientControl, Me.GRP_PFA, Me.GRP_GSC,
            Me.GRP_Forces, Me.GRP_SteadySolControl, Me.GRP_EnvironmentalProperties, Me.GRP_ANS, Me.GRP_Cost, Me.GRP_Misc})
        Me.AccordionControl.EndUpdate()
        '
        'The menus
        '
        Me.menu.Items.AddRange(New ToolStripItem() {Me.Vanilla, Me.GSC, Me.XTS, Me.SSL, Me.ANS, Me.PFA})
        Me.mSameAsParent.Items.AddRange(New ToolStripItem() {Me.mSimMode, Me.mArrowSteadySolution, Me.mMOCSteadySolution, Me.mFluid, Me.mEnvProps, Me.mPulsation, Me.mSectioning, Me.mMOCTransient, Me.mForces, Me.mAdvancedParams})
        Me.BTN_SameAsParent.SplitMenuStrip = Me.mSameAsParent
        '
        'The section space, the title and the footer
        '
        Me.PNL_Title.Controls.Add(Me.LBL_Title)
        Me.PNL_SectionSpace.Controls.Add(Me.PNL_SectionUCSpace)
        Me.PNL_AnalysisSetup.Controls.Add(Me.PNL_SectionSpace)
        Me.PNL_AnalysisSetup.Controls.Add(Me.PNL_Title)
        Me.PNL_AutoTransfer.Controls.AddRange(New Control() {Me.Label3, Me.TOG_AutoTransfer, Me.Label4, Me.Label5})
        Me.PNL_Footer.Controls.AddRange(New Control() {Me.BTN_CollapseExpand, Me.BTN_SameAsParent, Me.CHK_AdvancedOptions, Me.PIC_AdvancedOptions, Me.PNL_AutoTransfer,
            Me.LBL_ReadOnly, Me.BTN_OK, Me.BTN_Cancel, Me.BTN_Help, Me.PIC_FormGrip})
        Me.Panel1.Controls.AddRange(New Control() {Me.CheckEdit1, Me.SimpleButton1, Me.Label10})
        '
        'The buttons, the accordion, the footer and the timer run the form's own handlers
        '
        AddHandler Me.BTN_OK.Click, AddressOf BTN_OK_Click
        AddHandler Me.BTN_Cancel.Click, AddressOf BTN_Cancel_Click
        AddHandler Me.BTN_CollapseExpand.Click, AddressOf Button5_Click
        AddHandler Me.TIM_Highlight.Tick, AddressOf TIM_Highlight_Tick
        AddHandler Me.menu.ItemClicked, AddressOf menu_ItemClicked
        AddHandler Me.AccordionControl.MouseEnter, AddressOf AccordionControl_MouseEnter
        AddHandler Me.AccordionControl.MouseLeave, AddressOf AccordionControl_MouseLeave
        AddHandler Me.PNL_Footer.MouseEnter, AddressOf PNL_Footer_MouseEnter
        AddHandler Me.PNL_Footer.MouseLeave, AddressOf PNL_Footer_MouseLeave
        '
        'AnalysisSetup_Form
        '
        Me.ClientSize = New Size(890, 640)
        Me.Controls.Add(Me.PNL_AnalysisSetup)
        Me.Controls.Add(Me.PNL_NavSeparator)
        Me.Controls.Add(Me.AccordionControl)
        Me.Controls.Add(Me.PNL_FooterSeparator)
        Me.Controls.Add(Me.PNL_Footer)
        Me.Controls.Add(Me.PAGE_General)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "AnalysisSetup_Form"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.Text = "Analysis Setup"
        Me.ResumeLayout(False)
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Output_Form
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'Three sections top to bottom (general output, pipes, junctions); the pages are added by the
    'output code as the results are shown
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTabs = New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        Me.P1 = New System.Windows.Forms.Panel With {.Dock = DockStyle.Top, .Height = 200}
        Me.P2 = New System.Windows.Forms.Panel With {.Dock = DockStyle.Top, .Height = 220}
        Me.P3 = New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        Me.s1 = New System.Windows.Forms.Splitter With {.Dock = DockStyle.Top}
        Me.s2 = New System.Windows.Forms.Splitter With {.Dock = DockStyle.Top}
        Me.TAB_GeneralOutput = New AFTTab With {.Name = "TAB_GeneralOutput", .Dock = DockStyle.Fill}
        Me.TAB_PipeOutput = New AFTTab With {.Name = "TAB_PipeOutput", .Dock = DockStyle.Fill}
        Me.TAB_JunctionOutput = New AFTTab With {.Name = "TAB_JunctionOutput", .Dock = DockStyle.Fill}
        Me.pnlPipeTimeSlider = New System.Windows.Forms.Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        Me.SLD_TransientGrid = New AFTTrackBar With {.Dock = DockStyle.Fill, .Visible = False, .TickStyle = TickStyle.None}
        Me.BTN_TransientGrid_BackOne = New System.Windows.Forms.Button With {.Dock = DockStyle.Left, .Width = 28, .Text = "<", .Visible = False}
        Me.BTN_TransientGrid_ForwardOne = New System.Windows.Forms.Button With {.Dock = DockStyle.Right, .Width = 28, .Text = ">", .Visible = False}
        Me.BTN_TransientGrid_ToBeginning = New System.Windows.Forms.Button With {.Dock = DockStyle.Left, .Width = 28, .Text = "|<", .Visible = False}
        Me.BTN_TransientGrid_ToEnd = New System.Windows.Forms.Button With {.Dock = DockStyle.Right, .Width = 28, .Text = ">|", .Visible = False}
        Me.PIC_TimeStep = New System.Windows.Forms.Panel With {.Dock = DockStyle.Bottom, .Height = 32, .Visible = False}
        Me.LBL_TimeStep = New System.Windows.Forms.Label With {.Dock = DockStyle.Left, .Width = 120, .TextAlign = ContentAlignment.MiddleLeft}
        Me.SLD_TimeStep = New System.Windows.Forms.TrackBar With {.Dock = DockStyle.Fill, .TickStyle = TickStyle.None}
        Me.BTN_TimeStep_ToBeginning = New System.Windows.Forms.Button With {.Dock = DockStyle.Left, .Width = 28, .Text = "|<"}
        Me.BTN_TimeStep_BackOne = New System.Windows.Forms.Button With {.Dock = DockStyle.Left, .Width = 28, .Text = "<"}
        Me.BTN_TimeStep_ForwardOne = New System.Windows.Forms.Button With {.Dock = DockStyle.Right, .Width = 28, .Text = ">"}
        Me.BTN_TimeStep_ToEnd = New System.Windows.Forms.Button With {.Dock = DockStyle.Right, .Width = 28, .Text = ">|"}
        Me.LBL_Directions = New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 18, .Visible = False,
            .Text = "Double-click a column heading to change its units; right-click a grid for more choices."}
        Me.LST_GeneralOutput = New AFTListBox With {.Name = "LST_GeneralOutput", .Dock = DockStyle.Fill}
        Me.LST_PFA = New AFTListBox With {.Name = "LST_PFA", .Dock = DockStyle.Fill, .Visible = False}
        Me.LST_Standards = New AFTListBox With {.Name = "LST_Standards", .Dock = DockStyle.Fill, .Visible = False}
        Me.LST_SonicChoking = New AFTListBox With {.Name = "LST_SonicChoking", .Dock = DockStyle.Fill, .Visible = False}
        Me.LST_EventMessagesByTime = New AFTListBox With {.Name = "LST_EventMessagesByTime", .Dock = DockStyle.Fill, .Visible = False}
        Me.LST_EventMessagesByJct = New AFTListBox With {.Name = "LST_EventMessagesByJct", .Dock = DockStyle.Fill, .Visible = False}
        Me.TREE_Warnings = New DevExpress.XtraTreeList.TreeList With {.Name = "TREE_Warnings", .Dock = DockStyle.Fill}
        Me.TREE_DesignAlerts = New DevExpress.XtraTreeList.TreeList With {.Name = "TREE_DesignAlerts", .Dock = DockStyle.Fill}
        Me.TREE_EventsByTime = New DevExpress.XtraTreeList.TreeList With {.Name = "TREE_EventsByTime", .Dock = DockStyle.Fill, .Visible = False}
        Me.TREE_EventsByJunction = New DevExpress.XtraTreeList.TreeList With {.Name = "TREE_EventsByJunction", .Dock = DockStyle.Fill, .Visible = False}
        Me.GRD_PipeOutput = New AFTGrid With {.Name = "GRD_PipeOutput", .Dock = DockStyle.Fill}
        Me.GRD_TransientPipeOutput = New AFTGrid With {.Name = "GRD_TransientPipeOutput", .Dock = DockStyle.Fill}
        Me.GRD_TransientPipeMaxMin = New AFTGrid With {.Name = "GRD_TransientPipeMaxMin", .Dock = DockStyle.Fill}
        Me.GRD_PipeSlurry = New AFTGrid With {.Name = "GRD_PipeSlurry", .Dock = DockStyle.Fill}
        Me.GRD_PipeSlurryTransient = New AFTGrid With {.Name = "GRD_PipeSlurryTransient", .Dock = DockStyle.Fill}
        Me.GRD_PipeOptOutput = New AFTGrid With {.Name = "GRD_PipeOptOutput", .Dock = DockStyle.Fill}
        Me.GRD_PipeHeatTransfer = New AFTGrid With {.Name = "GRD_PipeHeatTransfer", .Dock = DockStyle.Fill}
        Me.GRD_CostReport = New AFTGrid With {.Name = "GRD_CostReport", .Dock = DockStyle.Fill}
        Me.GRD_ForceSummary = New AFTGrid With {.Name = "GRD_ForceSummary", .Dock = DockStyle.Fill}
        Me.GRD_JunctionLoss = New AFTGrid With {.Name = "GRD_JunctionLoss", .Dock = DockStyle.Fill}
        Me.GRD_JunctionTransient = New AFTGrid With {.Name = "GRD_JunctionTransient", .Dock = DockStyle.Fill}
        Me.GRD_JctComposition = New AFTGrid With {.Name = "GRD_JctComposition", .Dock = DockStyle.Fill}
        Me.GRD_JunctionDBSource = New AFTGrid With {.Name = "GRD_JunctionDBSource", .Dock = DockStyle.Fill}
        Me.GRD_PipeInternal = New AFTGrid With {.Name = "GRD_PipeInternal", .Dock = DockStyle.Fill}
        Me.GRD_PipeComposition = New AFTGrid With {.Name = "GRD_PipeComposition", .Dock = DockStyle.Fill}
        Me.GRD_PipeConstraints = New AFTGrid With {.Name = "GRD_PipeConstraints", .Dock = DockStyle.Fill}
        Me.GRD_PipeDBSource = New AFTGrid With {.Name = "GRD_PipeDBSource", .Dock = DockStyle.Fill}
        Me.tb_ZoomGlobalTrack = New DevExpress.XtraBars.BarEditItem With {.EditValue = 100}
        Me.SuspendLayout()
        '
        'The time slider of the transient pipe table
        '
        Me.pnlPipeTimeSlider.Controls.Add(Me.SLD_TransientGrid)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_BackOne)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ForwardOne)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ToBeginning)
        Me.pnlPipeTimeSlider.Controls.Add(Me.BTN_TransientGrid_ToEnd)
        Me.PIC_TimeStep.Controls.AddRange(New System.Windows.Forms.Control() {Me.SLD_TimeStep, Me.BTN_TimeStep_BackOne, Me.BTN_TimeStep_ToBeginning, Me.LBL_TimeStep, Me.BTN_TimeStep_ForwardOne, Me.BTN_TimeStep_ToEnd})
        '
        'The sections
        '
        Me.P1.Controls.Add(Me.TAB_GeneralOutput)
        Me.P2.Controls.Add(Me.TAB_PipeOutput)
        Me.P2.Controls.Add(Me.pnlPipeTimeSlider)
        Me.P3.Controls.Add(Me.TAB_JunctionOutput)
        Me.pnlTabs.Controls.Add(Me.P3)
        Me.pnlTabs.Controls.Add(Me.s2)
        Me.pnlTabs.Controls.Add(Me.P2)
        Me.pnlTabs.Controls.Add(Me.s1)
        Me.pnlTabs.Controls.Add(Me.P1)
        '
        'Output_Form
        '
        Me.ClientSize = New System.Drawing.Size(900, 640)
        Me.Controls.Add(Me.pnlTabs)
        Me.Controls.Add(Me.LBL_Directions)
        Me.Controls.Add(Me.PIC_TimeStep)
        Me.Name = "Output_Form"
        Me.Text = "Output"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlTabs As System.Windows.Forms.Panel
    Friend WithEvents P1 As System.Windows.Forms.Panel
    Friend WithEvents P2 As System.Windows.Forms.Panel
    Friend WithEvents P3 As System.Windows.Forms.Panel
    Friend WithEvents s1 As System.Windows.Forms.Splitter
    Friend WithEvents s2 As System.Windows.Forms.Splitter
    Friend WithEvents TAB_GeneralOutput As AFTTab
    Friend WithEvents TAB_PipeOutput As AFTTab
    Friend WithEvents TAB_JunctionOutput As AFTTab
    Friend WithEvents pnlPipeTimeSlider As System.Windows.Forms.Panel
    Friend WithEvents SLD_TransientGrid As AFTTrackBar
    Friend WithEvents BTN_TransientGrid_BackOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_ForwardOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_ToBeginning As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_ToEnd As System.Windows.Forms.Button
    Friend WithEvents PIC_TimeStep As System.Windows.Forms.Panel
    Friend WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Friend WithEvents SLD_TimeStep As System.Windows.Forms.TrackBar
    Friend WithEvents BTN_TimeStep_ToBeginning As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_BackOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ForwardOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ToEnd As System.Windows.Forms.Button
    Friend WithEvents GRD_PipeInternal As AFTGrid
    Friend WithEvents GRD_PipeComposition As AFTGrid
    Friend WithEvents GRD_PipeConstraints As AFTGrid
    Friend WithEvents GRD_PipeDBSource As AFTGrid
    Friend WithEvents LBL_Directions As System.Windows.Forms.Label
    Friend WithEvents LST_GeneralOutput As AFTListBox
    Friend WithEvents LST_PFA As AFTListBox
    Friend WithEvents LST_Standards As AFTListBox
    Friend WithEvents LST_SonicChoking As AFTListBox
    Friend WithEvents LST_EventMessagesByTime As AFTListBox
    Friend WithEvents LST_EventMessagesByJct As AFTListBox
    Friend WithEvents TREE_Warnings As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TREE_DesignAlerts As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TREE_EventsByTime As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TREE_EventsByJunction As DevExpress.XtraTreeList.TreeList
    Friend WithEvents GRD_PipeOutput As AFTGrid
    Friend WithEvents GRD_TransientPipeOutput As AFTGrid
    Friend WithEvents GRD_TransientPipeMaxMin As AFTGrid
    Friend WithEvents GRD_PipeSlurry As AFTGrid
    Friend WithEvents GRD_PipeSlurryTransient As AFTGrid
    Friend WithEvents GRD_PipeOptOutput As AFTGrid
    Friend WithEvents GRD_PipeHeatTransfer As AFTGrid
    Friend WithEvents GRD_CostReport As AFTGrid
    Friend WithEvents GRD_ForceSummary As AFTGrid
    Friend WithEvents GRD_JunctionLoss As AFTGrid
    Friend WithEvents GRD_JunctionTransient As AFTGrid
    Friend WithEvents GRD_JctComposition As AFTGrid
    Friend WithEvents GRD_JunctionDBSource As AFTGrid
    Friend WithEvents tb_ZoomGlobalTrack As DevExpress.XtraBars.BarEditItem
End Class

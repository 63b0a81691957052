<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelData_Form
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'The three sections, top to bottom: general data, pipes, junctions
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SPL_Main = New System.Windows.Forms.SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        Me.SPL_Lower = New System.Windows.Forms.SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        Me.TAB_MDGeneral = New AFTTab With {.Name = "TAB_MDGeneral", .Dock = DockStyle.Fill}
        Me.TAB_MDPipes = New AFTTab With {.Name = "TAB_MDPipes", .Dock = DockStyle.Fill}
        Me.TAB_MDJunctions = New AFTTab With {.Name = "TAB_MDJunctions", .Dock = DockStyle.Fill}
        Me.TAB_General = New AFTTabPage With {.Name = "General", .Text = "General"}
        Me.TAB_Notes = New AFTTabPage With {.Name = "Notes", .Text = "Notes"}
        Me.TAB_BillOfMaterials = New AFTTabPage With {.Name = "Bill_of_Materials", .Text = "Bill of Materials"}
        Me.TAB_Pipes = New AFTTabPage With {.Name = "Pipes_Table", .Text = "Pipes"}
        Me.TAB_FittingsAndLosses = New AFTTabPage With {.Name = "Fittings_and_Losses", .Text = "Fittings & Losses"}
        Me.TAB_PipeElevations = New AFTTabPage With {.Name = "Pipe_Elevations", .Text = "Pipe Elevations"}
        Me.TAB_PipeDetail = New AFTTabPage With {.Name = "Pipe_Detail", .Text = "Pipe Detail"}
        Me.TAB_PipeDesignAlerts = New AFTTabPage With {.Name = "Pipe_Design_Alerts", .Text = "Pipe Design Alerts"}
        Me.TAB_ForcePairs = New AFTTabPage With {.Name = "Force_Sets", .Text = "Force Sets"}
        Me.TAB_JctRawData = New AFTTabPage With {.Name = "Junction_Raw_Data", .Text = "Junction Raw Data"}
        Me.TAB_JctDesignAlerts = New AFTTabPage With {.Name = "Junction_Design_Alerts", .Text = "Junction Design Alerts"}
        Me.LST_GeneralInput = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_GeneralInput"}
        Me.LST_GeneralNotes = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_GeneralNotes"}
        Me.LST_BillOfMaterials = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_BillOfMaterials"}
        Me.LST_PipeDetail = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_PipeDetail"}
        Me.LST_PipeDesignAlerts = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_PipeDesignAlerts"}
        Me.LST_JctRawData = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_JctRawData"}
        Me.LST_JctDesignAlerts = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_JctDesignAlerts"}
        Me.LST_JunctionTransientInput = New AFTListBox With {.Dock = DockStyle.Fill, .Name = "LST_JunctionTransientInput"}
        Me.GRD_PipeInput = New AFTGrid With {.Dock = DockStyle.Fill, .Name = "GRD_PipeInput"}
        Me.GRD_PipeLossInput = New AFTGrid With {.Dock = DockStyle.Fill, .Name = "GRD_PipeLossInput"}
        Me.GRD_PipeElevation = New AFTGrid With {.Dock = DockStyle.Fill, .Name = "GRD_PipeElevation"}
        Me.GRD_ForcePairs = New AFTGrid With {.Dock = DockStyle.Fill, .Name = "GRD_ForcePairs"}
        Me.tb_ZoomGlobalTrack = New DevExpress.XtraBars.BarEditItem With {.EditValue = 100}
        Me.SPL_Main.SuspendLayout()
        Me.SPL_Lower.SuspendLayout()
        Me.SuspendLayout()
        '
        'The lists and grids on their pages
        '
        Me.TAB_General.Controls.Add(Me.LST_GeneralInput)
        Me.TAB_Notes.Controls.Add(Me.LST_GeneralNotes)
        Me.TAB_BillOfMaterials.Controls.Add(Me.LST_BillOfMaterials)
        Me.TAB_Pipes.Controls.Add(Me.GRD_PipeInput)
        Me.TAB_FittingsAndLosses.Controls.Add(Me.GRD_PipeLossInput)
        Me.TAB_PipeElevations.Controls.Add(Me.GRD_PipeElevation)
        Me.TAB_PipeDetail.Controls.Add(Me.LST_PipeDetail)
        Me.TAB_PipeDesignAlerts.Controls.Add(Me.LST_PipeDesignAlerts)
        Me.TAB_ForcePairs.Controls.Add(Me.GRD_ForcePairs)
        Me.TAB_JctRawData.Controls.Add(Me.LST_JctRawData)
        Me.TAB_JctDesignAlerts.Controls.Add(Me.LST_JctDesignAlerts)
        Me.TAB_MDGeneral.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TAB_General, Me.TAB_Notes, Me.TAB_BillOfMaterials})
        Me.TAB_MDPipes.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TAB_Pipes, Me.TAB_FittingsAndLosses, Me.TAB_PipeElevations, Me.TAB_PipeDetail, Me.TAB_PipeDesignAlerts, Me.TAB_ForcePairs})
        '
        'SPL_Main: general data above, pipes and junctions below
        '
        Me.SPL_Main.Panel1.Controls.Add(Me.TAB_MDGeneral)
        Me.SPL_Main.Panel2.Controls.Add(Me.SPL_Lower)
        Me.SPL_Lower.Panel1.Controls.Add(Me.TAB_MDPipes)
        Me.SPL_Lower.Panel2.Controls.Add(Me.TAB_MDJunctions)
        '
        'ModelData_Form
        '
        Me.ClientSize = New System.Drawing.Size(900, 640)
        Me.Controls.Add(Me.SPL_Main)
        Me.Name = "ModelData_Form"
        Me.Text = "Model Data"
        Me.SPL_Main.ResumeLayout(False)
        Me.SPL_Lower.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents SPL_Main As System.Windows.Forms.SplitContainer
    Friend WithEvents SPL_Lower As System.Windows.Forms.SplitContainer
    Friend WithEvents TAB_MDGeneral As AFTTab
    Friend WithEvents TAB_MDPipes As AFTTab
    Friend WithEvents TAB_MDJunctions As AFTTab
    Friend WithEvents TAB_General As AFTTabPage
    Friend WithEvents TAB_Notes As AFTTabPage
    Friend WithEvents TAB_BillOfMaterials As AFTTabPage
    Friend WithEvents TAB_Pipes As AFTTabPage
    Friend WithEvents TAB_FittingsAndLosses As AFTTabPage
    Friend WithEvents TAB_PipeElevations As AFTTabPage
    Friend WithEvents TAB_PipeDetail As AFTTabPage
    Friend WithEvents TAB_PipeDesignAlerts As AFTTabPage
    Friend WithEvents TAB_ForcePairs As AFTTabPage
    Friend WithEvents TAB_JctRawData As AFTTabPage
    Friend WithEvents TAB_JctDesignAlerts As AFTTabPage
    Friend WithEvents LST_GeneralInput As AFTListBox
    Friend WithEvents LST_GeneralNotes As AFTListBox
    Friend WithEvents LST_BillOfMaterials As AFTListBox
    Friend WithEvents LST_PipeDetail As AFTListBox
    Friend WithEvents LST_PipeDesignAlerts As AFTListBox
    Friend WithEvents LST_JctRawData As AFTListBox
    Friend WithEvents LST_JctDesignAlerts As AFTListBox
    Friend WithEvents LST_JunctionTransientInput As AFTListBox
    Friend WithEvents GRD_PipeInput As AFTGrid
    Friend WithEvents GRD_PipeLossInput As AFTGrid
    Friend WithEvents GRD_PipeElevation As AFTGrid
    Friend WithEvents GRD_ForcePairs As AFTGrid
    Friend WithEvents tb_ZoomGlobalTrack As DevExpress.XtraBars.BarEditItem
End Class

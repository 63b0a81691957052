<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickGraph_Form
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
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.BTN_Print = New System.Windows.Forms.Button()
        Me.BTN_Copy = New System.Windows.Forms.Button()
        Me.BTN_CopyData = New System.Windows.Forms.Button()
        Me.BTN_CustomGraph = New System.Windows.Forms.Button()
        Me.GRA_Curve = New AFTGraph()
        Me.LBL_Text_0 = New System.Windows.Forms.Label()
        Me.LBL_Text_1 = New System.Windows.Forms.Label()
        Me.LBL_Text_2 = New System.Windows.Forms.Label()
        Me.LBL_Text_3 = New System.Windows.Forms.Label()
        Me.LBL_Text_4 = New System.Windows.Forms.Label()
        Me.LBL_Text_5 = New System.Windows.Forms.Label()
        Me.LBL_Text_6 = New System.Windows.Forms.Label()
        Me.LBL_Text_7 = New System.Windows.Forms.Label()
        Me.TabControl1 = New AFTTab()
        Me.TabPage1 = New AFTTabPage()
        CType(Me.GRA_Curve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Close
        '
        Me.BTN_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Close.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_Close.Location = New System.Drawing.Point(448, 6)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(93, 45)
        Me.BTN_Close.TabIndex = 5
        Me.BTN_Close.Text = "&Close"
        Me.BTN_Close.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_Close.UseVisualStyleBackColor = False
        '
        'BTN_Print
        '
        Me.BTN_Print.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_Print.Location = New System.Drawing.Point(318, 6)
        Me.BTN_Print.Name = "BTN_Print"
        Me.BTN_Print.Size = New System.Drawing.Size(93, 45)
        Me.BTN_Print.TabIndex = 4
        Me.BTN_Print.Text = "&Print Graph"
        Me.BTN_Print.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_Print.UseVisualStyleBackColor = False
        '
        'BTN_Copy
        '
        Me.BTN_Copy.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_Copy.Location = New System.Drawing.Point(219, 6)
        Me.BTN_Copy.Name = "BTN_Copy"
        Me.BTN_Copy.Size = New System.Drawing.Size(93, 45)
        Me.BTN_Copy.TabIndex = 3
        Me.BTN_Copy.Text = "Copy Image"
        Me.BTN_Copy.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_Copy.UseVisualStyleBackColor = False
        '
        'BTN_CopyData
        '
        Me.BTN_CopyData.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_CopyData.Location = New System.Drawing.Point(121, 6)
        Me.BTN_CopyData.Name = "BTN_CopyData"
        Me.BTN_CopyData.Size = New System.Drawing.Size(93, 45)
        Me.BTN_CopyData.TabIndex = 2
        Me.BTN_CopyData.Text = "Copy Data"
        Me.BTN_CopyData.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_CopyData.UseVisualStyleBackColor = False
        '
        'BTN_CustomGraph
        '
        Me.BTN_CustomGraph.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BTN_CustomGraph.Location = New System.Drawing.Point(8, 6)
        Me.BTN_CustomGraph.Name = "BTN_CustomGraph"
        Me.BTN_CustomGraph.Size = New System.Drawing.Size(108, 45)
        Me.BTN_CustomGraph.TabIndex = 1
        Me.BTN_CustomGraph.Text = "Format Graph..."
        Me.BTN_CustomGraph.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BTN_CustomGraph.UseVisualStyleBackColor = False
        '
        'GRA_Curve
        '
        Me.GRA_Curve.AutoLayout = False
        Me.GRA_Curve.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GRA_Curve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRA_Curve.Legend.Name = "Default Legend"
        Me.GRA_Curve.Location = New System.Drawing.Point(0, 0)
        Me.GRA_Curve.Name = "GRA_Curve"
        Me.GRA_Curve.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.GRA_Curve.Size = New System.Drawing.Size(527, 349)
        Me.GRA_Curve.TabIndex = 0
        ChartTitle1.Text = ""
        Me.GRA_Curve.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'LBL_Text_0
        '
        Me.LBL_Text_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_0.Location = New System.Drawing.Point(47, 390)
        Me.LBL_Text_0.Name = "LBL_Text_0"
        Me.LBL_Text_0.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_0.TabIndex = 0
        Me.LBL_Text_0.Visible = False
        '
        'LBL_Text_1
        '
        Me.LBL_Text_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_1.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_1.Name = "LBL_Text_1"
        Me.LBL_Text_1.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_1.TabIndex = 0
        Me.LBL_Text_1.Visible = False
        '
        'LBL_Text_2
        '
        Me.LBL_Text_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_2.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_2.Name = "LBL_Text_2"
        Me.LBL_Text_2.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_2.TabIndex = 0
        Me.LBL_Text_2.Visible = False
        '
        'LBL_Text_3
        '
        Me.LBL_Text_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_3.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_3.Name = "LBL_Text_3"
        Me.LBL_Text_3.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_3.TabIndex = 0
        Me.LBL_Text_3.Visible = False
        '
        'LBL_Text_4
        '
        Me.LBL_Text_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_4.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_4.Name = "LBL_Text_4"
        Me.LBL_Text_4.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_4.TabIndex = 0
        Me.LBL_Text_4.Visible = False
        '
        'LBL_Text_5
        '
        Me.LBL_Text_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_5.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_5.Name = "LBL_Text_5"
        Me.LBL_Text_5.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_5.TabIndex = 0
        Me.LBL_Text_5.Visible = False
        '
        'LBL_Text_6
        '
        Me.LBL_Text_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_6.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_6.Name = "LBL_Text_6"
        Me.LBL_Text_6.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_6.TabIndex = 0
        Me.LBL_Text_6.Visible = False
        '
        'LBL_Text_7
        '
        Me.LBL_Text_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBL_Text_7.Location = New System.Drawing.Point(23, 386)
        Me.LBL_Text_7.Name = "LBL_Text_7"
        Me.LBL_Text_7.Size = New System.Drawing.Size(141, 17)
        Me.LBL_Text_7.TabIndex = 0
        Me.LBL_Text_7.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.ImageList = Nothing
        Me.TabControl1.Location = New System.Drawing.Point(9, 59)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SelectedTab = Me.TabPage1
        Me.TabControl1.SelectedTabPage = Me.TabPage1
        Me.TabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.TabControl1.ShowTabs = False
        Me.TabControl1.Size = New System.Drawing.Size(529, 351)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPage1})
        Me.TabControl1.TabsSpacing = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GRA_Curve)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(527, 349)
        Me.TabPage1.TabVisible = True
        Me.TabPage1.Text = "TabPage1"
        '
        'QuickGraph_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(548, 417)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.LBL_Text_7)
        Me.Controls.Add(Me.LBL_Text_6)
        Me.Controls.Add(Me.LBL_Text_5)
        Me.Controls.Add(Me.LBL_Text_4)
        Me.Controls.Add(Me.LBL_Text_3)
        Me.Controls.Add(Me.LBL_Text_2)
        Me.Controls.Add(Me.LBL_Text_1)
        Me.Controls.Add(Me.LBL_Text_0)
        Me.Controls.Add(Me.BTN_CustomGraph)
        Me.Controls.Add(Me.BTN_CopyData)
        Me.Controls.Add(Me.BTN_Copy)
        Me.Controls.Add(Me.BTN_Print)
        Me.Controls.Add(Me.BTN_Close)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "QuickGraph_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Graph Parameter"
        CType(Me.GRA_Curve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
    Friend WithEvents BTN_Print As System.Windows.Forms.Button
    Friend WithEvents BTN_Copy As System.Windows.Forms.Button
    Friend WithEvents BTN_CopyData As System.Windows.Forms.Button
    Friend WithEvents BTN_CustomGraph As System.Windows.Forms.Button
    Friend WithEvents GRA_Curve As AFTGraph
    Friend WithEvents LBL_Text_0 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_1 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_2 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_3 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_4 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_5 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_6 As System.Windows.Forms.Label
    Friend WithEvents LBL_Text_7 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As AFTTab
    Friend WithEvents TabPage1 As AFTTabPage
End Class

Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout). The
    'four quadrant data, the speed estimate and the graph scale sit in their flyout panels; the curve
    'graphs in the tabs of TAB_Curve.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Four Quadrant Data"
        Me.GRD_FourQuad = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse, .Name = "GRD_FourQuad", .Size = New Size(360, 180)}
        Me.CMB_FourQuadDataSource = New AFTComboBox With {.Name = "CMB_FourQuadDataSource"}
        Me.TXT_NumAngleIncr = New System.Windows.Forms.TextBox With {.Name = "TXT_NumAngleIncr"}
        Me.TAB_Curve = New AFTTab With {.Name = "TAB_Curve"}
        Me.BTN_CopyImage = New System.Windows.Forms.Button With {.Name = "BTN_CopyImage", .Text = "Copy Image"}
        Me.BTN_CopySet = New System.Windows.Forms.Button With {.Name = "BTN_CopySet", .Text = "Copy Set"}
        Me.BTN_AdjustGraph = New System.Windows.Forms.Button With {.Name = "BTN_AdjustGraph", .Text = "Adjust Graph"}
        Me.OPT_AngleType_A = New System.Windows.Forms.RadioButton With {.Name = "OPT_AngleType_A", .Text = "Angle Type A", .AutoSize = True}
        Me.OPT_AngleType_B = New System.Windows.Forms.RadioButton With {.Name = "OPT_AngleType_B", .Text = "Angle Type B", .AutoSize = True}
        Me.FRM_TransformMethod = New System.Windows.Forms.GroupBox With {.Name = "FRM_TransformMethod", .Text = "Transform Method"}
        Me.IMG_AngleTypeDisabled_TypeB = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeDisabled_TypeB"}
        Me.IMG_AngleTypeDisabled_TypeA = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeDisabled_TypeA"}
        Me.LBL_NumAngleIncr = New System.Windows.Forms.Label With {.Name = "LBL_NumAngleIncr", .Text = "Num Angle Incr", .AutoSize = True}
        Me.IMG_AngleTypeEnabled_TypeA = New System.Windows.Forms.PictureBox With {.Name = "IMG_AngleTypeEnabled_TypeA"}
        Me.FRM_4QData = New System.Windows.Forms.GroupBox With {.Name = "FRM_4QData", .Text = "4Q Data"}
        Me.FRM_ThetaDef = New System.Windows.Forms.GroupBox With {.Name = "FRM_ThetaDef", .Text = "Theta Def"}
        Me.FRM_4QCurveSource = New System.Windows.Forms.GroupBox With {.Name = "FRM_4QCurveSource", .Text = "4Q Curve Source"}
        Me.FLY_4QData = New DevExpress.Utils.FlyoutPanel With {.Name = "FLY_4QData", .Visible = False}
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl With {.Name = "FlyoutPanelControl1"}
        Me.BTN_Help_4QSource = New System.Windows.Forms.Button With {.Name = "BTN_Help_4QSource", .Text = "Help 4Q Source"}
        Me.TXT_TransMeth_Head = New System.Windows.Forms.TextBox With {.Name = "TXT_TransMeth_Head"}
        Me.TXT_TransMeth_Flow = New System.Windows.Forms.TextBox With {.Name = "TXT_TransMeth_Flow"}
        Me.OPT_TransMeth_Custom = New System.Windows.Forms.RadioButton With {.Name = "OPT_TransMeth_Custom", .Text = "Trans Meth Custom", .AutoSize = True}
        Me.OPT_TransMeth_SSOP = New System.Windows.Forms.RadioButton With {.Name = "OPT_TransMeth_SSOP", .Text = "Trans Meth SSOP", .AutoSize = True}
        Me.OPT_TransMeth_BEP = New System.Windows.Forms.RadioButton With {.Name = "OPT_TransMeth_BEP", .Text = "Trans Meth BEP", .AutoSize = True}
        Me.BTN_Help_TransMeth = New System.Windows.Forms.Button With {.Name = "BTN_Help_TransMeth", .Text = "Help Trans Meth"}
        Me.BTN_OK = New System.Windows.Forms.Button With {.Name = "BTN_OK", .Text = "OK"}
        Me.BTN_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_Est_Calc = New System.Windows.Forms.Button With {.Name = "BTN_Est_Calc", .Text = "Est Calc"}
        Me.LBL_Est_RPM = New System.Windows.Forms.Label With {.Name = "LBL_Est_RPM", .Text = "Est RPM", .AutoSize = True}
        Me.TXT_Est_Speed = New System.Windows.Forms.TextBox With {.Name = "TXT_Est_Speed"}
        Me.LBL_Est_Speed = New System.Windows.Forms.Label With {.Name = "LBL_Est_Speed", .Text = "Est Speed", .AutoSize = True}
        Me.LBL_Est_NumStages = New System.Windows.Forms.Label With {.Name = "LBL_Est_NumStages", .Text = "Est Num Stages", .AutoSize = True}
        Me.BTN_Help_EstNs = New System.Windows.Forms.Button With {.Name = "BTN_Help_EstNs", .Text = "Help Est Ns"}
        Me.TXT_4QModel_Info = New System.Windows.Forms.RichTextBox With {.Name = "TXT_4QModel_Info", .Size = New Size(360, 180)}
        Me.Panel1 = New System.Windows.Forms.Panel With {.Name = "Panel1"}
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mEditGrid"}
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mPaste", .Text = "Paste"}
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mClear", .Text = "Clear"}
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mImport", .Text = "Import"}
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCopy", .Text = "Copy"}
        Me.PNL_FlyoutSpace = New System.Windows.Forms.Panel With {.Name = "PNL_FlyoutSpace"}
        Me.PNL_4QData = New AFTPanelXpand With {.Name = "PNL_4QData"}
        Me.TAB_Curve_HeadGraph = New AFTTabPage With {.Name = "TAB_Curve_HeadGraph", .Text = "Curve Head Graph"}
        Me.GRA_Head = New AFTGraph With {.Name = "GRA_Head", .Size = New Size(360, 180)}
        Me.TAB_Curve_EfficiencyGraph = New AFTTabPage With {.Name = "TAB_Curve_EfficiencyGraph", .Text = "Curve Efficiency Graph"}
        Me.GRA_Efficiency = New AFTGraph With {.Name = "GRA_Efficiency", .Size = New Size(360, 180)}
        Me.TAB_Curve_PowerGraph = New AFTTabPage With {.Name = "TAB_Curve_PowerGraph", .Text = "Curve Power Graph"}
        Me.GRA_Power = New AFTGraph With {.Name = "GRA_Power", .Size = New Size(360, 180)}
        Me.GRA_4Q = New AFTGraph With {.Name = "GRA_4Q", .Size = New Size(360, 180)}
        Me.GRA_4Q.Titles.Add(New DevExpress.XtraCharts.ChartTitle())
        Me.CMB_Est_ImpellerDiamUnits = New AFTUnitComboBox With {.Name = "CMB_Est_ImpellerDiamUnits"}
        Me.TXT_Est_DiamMax = New System.Windows.Forms.TextBox With {.Name = "TXT_Est_DiamMax"}
        Me.BTN_EstNs = New System.Windows.Forms.Button With {.Name = "BTN_EstNs", .Text = "Est Ns"}
        Me.FLY_EstNs = New DevExpress.Utils.FlyoutPanel With {.Name = "FLY_EstNs", .Visible = False}
        Me.FlyoutPanelControl2 = New DevExpress.Utils.FlyoutPanelControl With {.Name = "FlyoutPanelControl2"}
        Me.PNL_EstFlyoutSpace = New System.Windows.Forms.Panel With {.Name = "PNL_EstFlyoutSpace"}
        Me.LBL_Ns = New System.Windows.Forms.Label With {.Name = "LBL_Ns", .Text = "Ns", .AutoSize = True}
        Me.BTN_Est_Cancel = New System.Windows.Forms.Button With {.Name = "BTN_Est_Cancel", .Text = "Est Cancel"}
        Me.OPT_Est_Custom = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_Custom", .Text = "Est Custom", .AutoSize = True}
        Me.OPT_Est_MC = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_MC", .Text = "Est MC", .AutoSize = True}
        Me.TXT_Est_DiamAct = New System.Windows.Forms.TextBox With {.Name = "TXT_Est_DiamAct"}
        Me.LBL_Est_DiamAct = New System.Windows.Forms.Label With {.Name = "LBL_Est_DiamAct", .Text = "Est Diam Act", .AutoSize = True}
        Me.LBL_Est_DiamMax = New System.Windows.Forms.Label With {.Name = "LBL_Est_DiamMax", .Text = "Est Diam Max", .AutoSize = True}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox1", .Text = "Group Box 1"}
        Me.CMB_Est_HeadUnits = New AFTUnitComboBox With {.Name = "CMB_Est_HeadUnits"}
        Me.CMB_Est_FlowUnits = New AFTUnitComboBox With {.Name = "CMB_Est_FlowUnits"}
        Me.TXT_Est_Head = New System.Windows.Forms.TextBox With {.Name = "TXT_Est_Head"}
        Me.TXT_Est_Flow = New System.Windows.Forms.TextBox With {.Name = "TXT_Est_Flow"}
        Me.TAB_Curve_4QGraph = New AFTTabPage With {.Name = "TAB_Curve_4QGraph", .Text = "Curve 4Q Graph"}
        Me.FRM_4QOverview = New System.Windows.Forms.GroupBox With {.Name = "FRM_4QOverview", .Text = "4Q Overview"}
        Me.TRK_4QOP = New AFTTrackBar With {.Name = "TRK_4QOP"}
        Me.LBL_4QOPTestVal = New System.Windows.Forms.Label With {.Name = "LBL_4QOPTestVal", .Text = "4QOP Test Val", .AutoSize = True}
        Me.LBL_Est_Info = New System.Windows.Forms.Label With {.Name = "LBL_Est_Info", .Text = "Est Info", .AutoSize = True}
        Me.BTN_Est_Select = New System.Windows.Forms.Button With {.Name = "BTN_Est_Select", .Text = "Est Select"}
        Me.FRM_Est_Head = New System.Windows.Forms.GroupBox With {.Name = "FRM_Est_Head", .Text = "Est Head"}
        Me.OPT_Est_HeadHGL = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_HeadHGL", .Text = "Est Head HGL", .AutoSize = True}
        Me.OPT_Est_HeadPress = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_HeadPress", .Text = "Est Head Press", .AutoSize = True}
        Me.FRM_Est_Flow = New System.Windows.Forms.GroupBox With {.Name = "FRM_Est_Flow", .Text = "Est Flow"}
        Me.OPT_Est_FlowVol = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_FlowVol", .Text = "Est Flow Vol", .AutoSize = True}
        Me.OPT_Est_FlowMass = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_FlowMass", .Text = "Est Flow Mass", .AutoSize = True}
        Me.LBL_Est_NsMetric = New System.Windows.Forms.Label With {.Name = "LBL_Est_NsMetric", .Text = "Est Ns Metric", .AutoSize = True}
        Me.LBL_Est_NsGPM = New System.Windows.Forms.Label With {.Name = "LBL_Est_NsGPM", .Text = "Est Ns GPM", .AutoSize = True}
        Me.LSB_EfficiencyResons = New System.Windows.Forms.ListBox With {.Name = "LSB_EfficiencyResons", .Size = New Size(360, 180)}
        Me.LSB_HeadReasons = New System.Windows.Forms.ListBox With {.Name = "LSB_HeadReasons", .Size = New Size(360, 180)}
        Me.LSB_PowerReasons = New System.Windows.Forms.ListBox With {.Name = "LSB_PowerReasons", .Size = New Size(360, 180)}
        Me.LBL_Ns_SuggestedSet = New System.Windows.Forms.Label With {.Name = "LBL_Ns_SuggestedSet", .Text = "Ns Suggested Set", .AutoSize = True}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox With {.Name = "GroupBox2", .Text = "Group Box 2"}
        Me.LBL_Est_NsDimensionless = New System.Windows.Forms.Label With {.Name = "LBL_Est_NsDimensionless", .Text = "Est Ns Dimensionless", .AutoSize = True}
        Me.CMB_Est_NumStages = New System.Windows.Forms.ComboBox With {.Name = "CMB_Est_NumStages"}
        Me.LBL_4QOP_Info = New System.Windows.Forms.Label With {.Name = "LBL_4QOP_Info", .Text = "4QOP Info", .AutoSize = True}
        Me.LBL_4QOP_TrackbarInfo = New System.Windows.Forms.Label With {.Name = "LBL_4QOP_TrackbarInfo", .Text = "4QOP Trackbar Info", .AutoSize = True}
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.IMG_RightDownChev = New System.Windows.Forms.PictureBox With {.Name = "IMG_RightDownChev"}
        Me.IMG_LeftDownChev = New System.Windows.Forms.PictureBox With {.Name = "IMG_LeftDownChev"}
        Me.FRM_Est_Impeller = New System.Windows.Forms.GroupBox With {.Name = "FRM_Est_Impeller", .Text = "Est Impeller"}
        Me.LBL_4QUsed = New System.Windows.Forms.Label With {.Name = "LBL_4QUsed", .Text = "4Q Used", .AutoSize = True}
        Me.LBL_MCUsed = New System.Windows.Forms.Label With {.Name = "LBL_MCUsed", .Text = "MC Used", .AutoSize = True}
        Me.FLY_GraphScale = New DevExpress.Utils.FlyoutPanel With {.Name = "FLY_GraphScale", .Visible = False}
        Me.FlyoutPanelControl3 = New DevExpress.Utils.FlyoutPanelControl With {.Name = "FlyoutPanelControl3"}
        Me.Panel3 = New System.Windows.Forms.Panel With {.Name = "Panel3"}
        Me.TXT_maxEff = New System.Windows.Forms.TextBox With {.Name = "TXT_maxEff"}
        Me.TXT_scaleMax = New System.Windows.Forms.TextBox With {.Name = "TXT_scaleMax"}
        Me.TXT_scaleMin = New System.Windows.Forms.TextBox With {.Name = "TXT_scaleMin"}
        Me.LBL_Scale_GraphType = New System.Windows.Forms.Label With {.Name = "LBL_Scale_GraphType", .Text = "Scale Graph Type", .AutoSize = True}
        Me.Label2 = New System.Windows.Forms.Label With {.Name = "Label2", .Text = "Label 2", .AutoSize = True}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Text = "Label 1", .AutoSize = True}
        Me.BTN_ScaleCANCEL = New System.Windows.Forms.Button With {.Name = "BTN_ScaleCANCEL", .Text = "Scale CANCEL"}
        Me.BTN_ScaleOK = New System.Windows.Forms.Button With {.Name = "BTN_ScaleOK", .Text = "Scale OK"}
        Me.BTN_ScaleAUTO = New System.Windows.Forms.Button With {.Name = "BTN_ScaleAUTO", .Text = "Scale AUTO"}
        Me.TXT_maxPow = New System.Windows.Forms.TextBox With {.Name = "TXT_maxPow"}
        Me.LBL_TransMeth_Press = New System.Windows.Forms.Label With {.Name = "LBL_TransMeth_Press", .Text = "Trans Meth Press", .AutoSize = True}
        Me.LBL_TransMeth_Flow = New System.Windows.Forms.Label With {.Name = "LBL_TransMeth_Flow", .Text = "Trans Meth Flow", .AutoSize = True}
        Me.OPT_Est_RatioLess1 = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_RatioLess1", .Text = "Est Ratio Less 1", .AutoSize = True}
        Me.OPT_Est_RatioOf1 = New System.Windows.Forms.RadioButton With {.Name = "OPT_Est_RatioOf1", .Text = "Est Ratio Of 1", .AutoSize = True}
        Me.PNL_ImpellerRatio = New System.Windows.Forms.Panel With {.Name = "PNL_ImpellerRatio"}
        Me.LBL_Est_Warning = New System.Windows.Forms.Label With {.Name = "LBL_Est_Warning", .Text = "Est Warning", .AutoSize = True}
        Me.LBL_SuggestedSetHeader = New System.Windows.Forms.Label With {.Name = "LBL_SuggestedSetHeader", .Text = "Suggested Set Header", .AutoSize = True}
        Me.LBL_NsMetricActual = New System.Windows.Forms.Label With {.Name = "LBL_NsMetricActual", .Text = "Ns Metric Actual", .AutoSize = True}
        Me.LBL_NsGPMActual = New System.Windows.Forms.Label With {.Name = "LBL_NsGPMActual", .Text = "Ns GPM Actual", .AutoSize = True}
        Me.LBL_NsDimensionlessActual = New System.Windows.Forms.Label With {.Name = "LBL_NsDimensionlessActual", .Text = "Ns Dimensionless Actual", .AutoSize = True}
        Me.Label7 = New System.Windows.Forms.Label With {.Name = "Label7", .Text = "Label 7", .AutoSize = True}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4", .Text = "Label 4", .AutoSize = True}
        Me.BTN_Help = New System.Windows.Forms.Button With {.Name = "BTN_Help", .Text = "Help"}
        Me.BTN_EditTransGrid = New AFTButtonSplit With {.Name = "BTN_EditTransGrid", .Text = "Edit Trans Grid"}
        Me.CHK_FilterAverage = New System.Windows.Forms.CheckBox With {.Name = "CHK_FilterAverage", .Text = "Filter Average", .AutoSize = True}
        Me.LBL_FilterDataSets = New System.Windows.Forms.Label With {.Name = "LBL_FilterDataSets", .Text = "Filter Data Sets", .AutoSize = True}
        Me.CHK_FilterCaution = New System.Windows.Forms.CheckBox With {.Name = "CHK_FilterCaution", .Text = "Filter Caution", .AutoSize = True}
        Me.FLY_InfoPopup = New DevExpress.Utils.FlyoutPanel With {.Name = "FLY_InfoPopup", .Visible = False}
        Me.FlyoutPanelControl4 = New DevExpress.Utils.FlyoutPanelControl With {.Name = "FlyoutPanelControl4"}
        Me.LBL_InfoPopup = New System.Windows.Forms.Label With {.Name = "LBL_InfoPopup", .Text = "Info Popup", .AutoSize = True}
        Me.LBL_Author = New System.Windows.Forms.Label With {.Name = "LBL_Author", .Text = "Author", .AutoSize = True}
        Me.PNL_SSOP = New System.Windows.Forms.Panel With {.Name = "PNL_SSOP"}
        Me.TXT_4QOPTestVal = New System.Windows.Forms.TextBox With {.Name = "TXT_4QOPTestVal"}
        Me.mEditGrid.Items.AddRange(New ToolStripItem() {Me.mPaste, Me.mClear, Me.mImport, Me.mCopy})
        '
        'The layout: the Show/Hide Four Quadrant Data bar over the curve graphs, the four quadrant data
        'console (data set, angles, transformation and the data table) beside them while the bar is
        'open, the model summary below with OK, Cancel, Help and the specific speed estimate at the
        'right; the specific speed, graph scale and information flyouts hidden until asked for.
        '
        Me.ClientSize = New Size(830, 640)
        Put(Me, Me.PNL_4QData, 10, 8, 450, 25)
        Me.PNL_4QData.ExpandedHeight = 25
        Me.PNL_4QData.Caption = "Hide Four Quadrant Data"
        Put(Me, Me.Panel1, 10, 38, 452, 470)
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Place(Me.TAB_Curve, Me.TAB_Curve_HeadGraph, Me.TAB_Curve_EfficiencyGraph, Me.TAB_Curve_PowerGraph, Me.TAB_Curve_4QGraph)
        Put(Me.Panel1, Me.TAB_Curve, 0, 0, 450, 440)
        For Each Page In {Tuple.Create(Of Control, Control, Control, String)(Me.TAB_Curve_HeadGraph, Me.GRA_Head, Me.LSB_HeadReasons, "Head"),
                          Tuple.Create(Of Control, Control, Control, String)(Me.TAB_Curve_EfficiencyGraph, Me.GRA_Efficiency, Me.LSB_EfficiencyResons, "Efficiency"),
                          Tuple.Create(Of Control, Control, Control, String)(Me.TAB_Curve_PowerGraph, Me.GRA_Power, Me.LSB_PowerReasons, "Power"),
                          Tuple.Create(Of Control, Control, Control, String)(Me.TAB_Curve_4QGraph, Me.GRA_4Q, Nothing, "Four Quadrant Data")}
            Page.Item1.Text = Page.Item4
            Put(Page.Item1, Page.Item2, 0, 0, 380, 410)
            If Page.Item3 IsNot Nothing Then Put(Page.Item1, Page.Item3, 25, 25, 330, 360)
        Next
        ' The operating point slider and its value sit on the graph shown (the tab change moves them
        ' there), hidden until the steady-state operating point method shows them.
        Put(Me.GRA_Head, Me.TRK_4QOP, 20, 280, 340, 30)
        Put(Me.GRA_Head, Me.PNL_SSOP, 20, 250, 170, 24)
        Me.TRK_4QOP.Visible = False : Me.PNL_SSOP.Visible = False
        Put(Me.PNL_SSOP, Me.LBL_4QOPTestVal, 0, 4, Text:="Tested OP:")
        Put(Me.PNL_SSOP, Me.TXT_4QOPTestVal, 75, 1, 60)
        Put(Me.Panel1, Me.BTN_CopyImage, 0, 446, 26, 23, "")
        Put(Me.Panel1, Me.BTN_CopySet, 30, 446, 26, 23, "")
        Put(Me.Panel1, Me.BTN_AdjustGraph, 60, 446, 120, 23, "Adjust Graph...")
        Put(Me, Me.FLY_4QData, 470, 38, 350, 470)
        Me.FLY_4QData.Visible = True
        Put(Me.FLY_4QData, Me.FlyoutPanelControl1, 0, 0, 350, 470)
        Dim Console As Control = Me.FlyoutPanelControl1
        Put(Console, Me.FRM_4QCurveSource, 5, 0, 338, 100, "Four Quadrant Data Set")
        Put(Me.FRM_4QCurveSource, Me.CMB_FourQuadDataSource, 10, 20, 286)
        Put(Me.FRM_4QCurveSource, Me.BTN_Help_4QSource, 302, 19, 24, 23, "?")
        Put(Me.FRM_4QCurveSource, Me.LBL_FilterDataSets, 10, 52, Text:="Show Data Sets:")
        Put(Me.FRM_4QCurveSource, Me.CHK_FilterAverage, 120, 50, Text:="Average")
        Put(Me.FRM_4QCurveSource, Me.CHK_FilterCaution, 200, 50, Text:="Use with Caution")
        Put(Me.FRM_4QCurveSource, Me.LBL_Author, 10, 76, 318, 17, "")
        Put(Console, Me.FRM_ThetaDef, 5, 104, 338, 70, "Angles")
        Put(Me.FRM_ThetaDef, Me.LBL_NumAngleIncr, 10, 21, Text:="Number of Angle Increments:")
        Put(Me.FRM_ThetaDef, Me.TXT_NumAngleIncr, 200, 18, 50)
        'The angle orders as the model data names them (angle type 0 v/alpha, 1 alpha/v).
        Put(Me.FRM_ThetaDef, Me.OPT_AngleType_A, 10, 44, Text:="v/alpha")
        Put(Me.FRM_ThetaDef, Me.OPT_AngleType_B, 130, 44, Text:="alpha/v")
        Put(Console, Me.FRM_TransformMethod, 5, 178, 338, 95, "Transformation Method")
        Put(Me.FRM_TransformMethod, Me.OPT_TransMeth_BEP, 10, 18, Text:="Best Efficiency Point")
        Put(Me.FRM_TransformMethod, Me.OPT_TransMeth_SSOP, 10, 40, Text:="Steady-State Operating Point")
        Put(Me.FRM_TransformMethod, Me.OPT_TransMeth_Custom, 10, 64, Text:="Custom")
        Put(Me.FRM_TransformMethod, Me.LBL_TransMeth_Flow, 80, 66, Text:="Flow:")
        Put(Me.FRM_TransformMethod, Me.TXT_TransMeth_Flow, 118, 63, 60)
        Put(Me.FRM_TransformMethod, Me.LBL_TransMeth_Press, 188, 66, Text:="Head:")
        Put(Me.FRM_TransformMethod, Me.TXT_TransMeth_Head, 228, 63, 60)
        Put(Me.FRM_TransformMethod, Me.BTN_Help_TransMeth, 302, 14, 24, 23, "?")
        Put(Console, Me.FRM_4QData, 5, 277, 338, 188, "Four Quadrant Data")
        Put(Me.FRM_4QData, Me.GRD_FourQuad, 10, 18, 318, 135)
        Put(Me.FRM_4QData, Me.BTN_EditTransGrid, 10, 158, 103, 23, "Edit Table")
        Put(Me, Me.FRM_4QOverview, 10, 515, 600, 115, "Model Summary")
        Put(Me.FRM_4QOverview, Me.TXT_4QModel_Info, 10, 18, 430, 88)
        Put(Me.FRM_4QOverview, Me.IMG_LeftDownChev, 450, 20, 30, 30)
        Put(Me.FRM_4QOverview, Me.IMG_RightDownChev, 490, 20, 30, 30)
        Put(Me.FRM_4QOverview, Me.LBL_4QUsed, 450, 58, Text:="Four Quadrant Model")
        Put(Me.FRM_4QOverview, Me.LBL_MCUsed, 450, 80, Text:="Standard Pump Curve")
        Put(Me, Me.BTN_EstNs, 620, 520, 200, 23, "Estimate Specific Speed...")
        Put(Me, Me.BTN_OK, 620, 555, 95, 27, "&OK")
        Put(Me, Me.BTN_Cancel, 725, 555, 95, 27, "Cancel")
        Put(Me, Me.BTN_Help, 620, 590, 95, 27, "&Help")
        '
        'The specific speed estimate, over the graphs while it is open
        '
        Put(Me, Me.FLY_EstNs, 10, 38, 600, 470)
        Put(Me.FLY_EstNs, Me.FlyoutPanelControl2, 0, 0, 600, 470)
        Dim Est As Control = Me.FlyoutPanelControl2
        Put(Est, Me.LBL_Est_Info, 10, 8, 540, 17, "")
        Put(Est, Me.BTN_Help_EstNs, 565, 6, 24, 23, "?")
        Put(Est, Me.OPT_Est_MC, 10, 34, Text:="From the Pump Curve")
        Put(Est, Me.OPT_Est_Custom, 200, 34, Text:="Custom")
        Put(Est, Me.GroupBox1, 10, 58, 580, 175, "Best Efficiency Point")
        Put(Me.GroupBox1, Me.FRM_Est_Flow, 10, 15, 275, 75, "BEP Flow Rate")
        Put(Me.FRM_Est_Flow, Me.OPT_Est_FlowVol, 10, 18, Text:="Volumetric")
        Put(Me.FRM_Est_Flow, Me.OPT_Est_FlowMass, 120, 18, Text:="Mass")
        Put(Me.FRM_Est_Flow, Me.TXT_Est_Flow, 10, 44, 70)
        Put(Me.FRM_Est_Flow, Me.CMB_Est_FlowUnits, 85, 44, 100)
        Put(Me.GroupBox1, Me.FRM_Est_Head, 295, 15, 275, 75, "BEP Head")
        Put(Me.FRM_Est_Head, Me.OPT_Est_HeadHGL, 10, 18, Text:="Head")
        Put(Me.FRM_Est_Head, Me.OPT_Est_HeadPress, 120, 18, Text:="Pressure")
        Put(Me.FRM_Est_Head, Me.TXT_Est_Head, 10, 44, 70)
        Put(Me.FRM_Est_Head, Me.CMB_Est_HeadUnits, 85, 44, 100)
        Put(Me.GroupBox1, Me.FRM_Est_Impeller, 10, 95, 560, 72, "Impeller")
        Put(Me.FRM_Est_Impeller, Me.LBL_Est_DiamMax, 10, 22, Text:="Maximum Diameter:")
        Put(Me.FRM_Est_Impeller, Me.TXT_Est_DiamMax, 130, 19, 60)
        Put(Me.FRM_Est_Impeller, Me.LBL_Est_DiamAct, 10, 47, Text:="Actual Diameter:")
        Put(Me.FRM_Est_Impeller, Me.TXT_Est_DiamAct, 130, 44, 60)
        Put(Me.FRM_Est_Impeller, Me.CMB_Est_ImpellerDiamUnits, 200, 19, 90)
        Me.OPT_Est_RatioLess1.Text = "Trimmed"
        Me.OPT_Est_RatioOf1.Text = "Full Size"
        Put(Me.FRM_Est_Impeller, Me.PNL_ImpellerRatio, 300, 15, 250, 30)
        Place(Me.PNL_ImpellerRatio, Me.OPT_Est_RatioLess1, Me.OPT_Est_RatioOf1)
        Put(Est, Me.LBL_Est_Speed, 10, 245, Text:="Pump Speed:")
        Put(Est, Me.TXT_Est_Speed, 100, 242, 70)
        Put(Est, Me.LBL_Est_RPM, 175, 245, Text:="rpm")
        Put(Est, Me.LBL_Est_NumStages, 230, 245, Text:="Number of Stages:")
        Put(Est, Me.CMB_Est_NumStages, 350, 242, 60)
        Put(Est, Me.BTN_Est_Calc, 470, 240, 110, 23, "Calculate")
        Put(Est, Me.GroupBox2, 10, 272, 580, 140, "Specific Speed")
        For Each r In {Tuple.Create(Of Control, Control, Integer)(Me.LBL_Est_NsGPM, Me.LBL_NsGPMActual, 20),
                       Tuple.Create(Of Control, Control, Integer)(Me.LBL_Est_NsMetric, Me.LBL_NsMetricActual, 42),
                       Tuple.Create(Of Control, Control, Integer)(Me.LBL_Est_NsDimensionless, Me.LBL_NsDimensionlessActual, 64)}
            Put(Me.GroupBox2, r.Item1, 10, r.Item3, 260, 17, "")
            Put(Me.GroupBox2, r.Item2, 290, r.Item3, 270, 17, "")
        Next
        Put(Me.GroupBox2, Me.LBL_SuggestedSetHeader, 10, 92, Text:="Suggested Data Set:")
        Put(Me.GroupBox2, Me.LBL_Ns_SuggestedSet, 140, 92, 430, 17, "")
        Put(Me.GroupBox2, Me.LBL_Ns, 10, 114, 560, 17, "")
        Put(Est, Me.LBL_Est_Warning, 10, 418, 360, 17, "")
        Me.LBL_Est_Warning.ForeColor = Color.Red
        Put(Est, Me.BTN_Est_Select, 380, 440, 100, 23, "Select")
        Put(Est, Me.BTN_Est_Cancel, 490, 440, 100, 23, "Cancel")
        Me.FLY_EstNs.Visible = False
        '
        'The graph scale and the information popups
        '
        Put(Me, Me.FLY_GraphScale, 200, 320, 220, 125)
        Put(Me.FLY_GraphScale, Me.FlyoutPanelControl3, 0, 0, 220, 125)
        Put(Me.FlyoutPanelControl3, Me.Panel3, 0, 0, 220, 125)
        Put(Me.Panel3, Me.LBL_Scale_GraphType, 10, 8, Text:="")
        Put(Me.Panel3, Me.Label1, 10, 35, Text:="Minimum:")
        Put(Me.Panel3, Me.TXT_scaleMin, 90, 32, 70)
        Put(Me.Panel3, Me.Label2, 10, 60, Text:="Maximum:")
        Put(Me.Panel3, Me.TXT_scaleMax, 90, 57, 70)
        Put(Me.Panel3, Me.BTN_ScaleOK, 10, 92, 60, 23, "OK")
        Put(Me.Panel3, Me.BTN_ScaleCANCEL, 75, 92, 65, 23, "Cancel")
        Put(Me.Panel3, Me.BTN_ScaleAUTO, 145, 92, 60, 23, "Auto")
        Me.FLY_GraphScale.Visible = False
        Put(Me, Me.FLY_InfoPopup, 0, 0, 265, 34)
        Put(Me.FLY_InfoPopup, Me.FlyoutPanelControl4, 0, 0, 265, 34)
        Put(Me.FlyoutPanelControl4, Me.LBL_InfoPopup, 4, 4, 257, 26, "")
        Me.FLY_InfoPopup.Visible = False
        '
        'The buttons, options, boxes, grids, graphs and flyouts run the form's own handlers
        '
        AddHandler Me.PNL_4QData.PanelExpanded, AddressOf PNL_4QData_PanelExpanded
        AddHandler Me.PNL_4QData.PanelContracted, AddressOf PNL_4QData_PanelContracted
        AddHandler Me.BTN_EstNs.Click, AddressOf BTN_EstNs_Click
        AddHandler Me.BTN_Est_Calc.Click, AddressOf BTN_Est_Calc_Click
        AddHandler Me.BTN_Est_Select.Click, AddressOf BTN_Est_Select_Click
        AddHandler Me.BTN_Est_Cancel.Click, AddressOf BTN_Est_Done_Click
        AddHandler Me.OPT_Est_MC.CheckedChanged, AddressOf OPT_Est_MC_CheckedChanged
        AddHandler Me.OPT_Est_Custom.CheckedChanged, AddressOf OPT_Est_Custom_CheckedChanged
        AddHandler Me.OPT_Est_FlowVol.CheckedChanged, AddressOf OPT_Est_FlowVol_CheckedChanged
        AddHandler Me.OPT_Est_FlowMass.CheckedChanged, AddressOf OPT_Est_FlowMass_CheckedChanged
        AddHandler Me.OPT_Est_HeadHGL.CheckedChanged, AddressOf OPT_Est_HeadHGL_CheckedChanged
        AddHandler Me.OPT_Est_HeadPress.CheckedChanged, AddressOf OPT_Est_HeadPress_CheckedChanged
        AddHandler Me.OPT_Est_RatioOf1.CheckedChanged, AddressOf OPT_RatioOf1_CheckedChanged
        AddHandler Me.CMB_Est_NumStages.DropDownClosed, AddressOf CMB_Est_NumStages_DropDownClosed
        AddHandler Me.FLY_EstNs.Hiding, AddressOf FLY_EstNs_Hiding
        AddHandler Me.FLY_EstNs.Showing, AddressOf FLY_EstNs_Showing
        AddHandler Me.FLY_4QData.Hidden, AddressOf FLY_4QData_Hidden
        AddHandler Me.FLY_4QData.Shown, AddressOf FLY_4QData_Shown
        AddHandler Me.BTN_EditTransGrid.Click, AddressOf BTN_EditTransGrid_Click
        AddHandler Me.mEditGrid.ItemClicked, AddressOf mEditGrid_ItemClicked
        AddHandler Me.TXT_TransMeth_Flow.TextChanged, AddressOf TXT_TransMeth_Flow_TextChanged
        AddHandler Me.TAB_Curve.SelectedIndexChanged, AddressOf TAB_Curve_SelectedTabChanged
        AddHandler Me.TRK_4QOP.MouseUp, AddressOf TRK_4QOP_MouseUp
        AddHandler Me.TRK_4QOP.ValueChanged, AddressOf TRK_4QOP_ValueChanged
        AddHandler Me.TXT_4QOPTestVal.LostFocus, AddressOf TXT_4QOPTestVal_LostFocus
        AddHandler Me.GRA_Head.CustomDrawSeries, AddressOf GRA_Head_CustomDrawSeries
        AddHandler Me.GRA_Head.Paint, AddressOf GRA_Head_Paint
        AddHandler Me.GRA_Power.Paint, AddressOf GRA_Power_Paint
        AddHandler Me.GRA_Efficiency.Paint, AddressOf GRA_Efficiency_Paint
        AddHandler Me.GRA_Efficiency.MouseWheel, AddressOf GRA_Efficiency_MouseWheel
        AddHandler Me.GRD_FourQuad.MouseWheel, AddressOf GRD_FourQuad_MouseWheel
        AddHandler Me.BTN_CopyImage.Click, AddressOf BTN_CopyImage_Click
        AddHandler Me.BTN_CopySet.Click, AddressOf BTN_CopySet_Click
        AddHandler Me.BTN_AdjustGraph.Click, AddressOf BTN_AdjustGraph_Click
        AddHandler Me.BTN_ScaleOK.Click, AddressOf BTN_ScaleOK_Click
        AddHandler Me.BTN_ScaleCANCEL.Click, AddressOf BTN_ScaleCANCEL_Click
        AddHandler Me.BTN_ScaleAUTO.Click, AddressOf BTN_ScaleAUTO_Click
        AddHandler Me.BTN_Help_4QSource.Click, AddressOf BTN_Help_4QSource_Click
        AddHandler Me.BTN_Help_TransMeth.Click, AddressOf BTN_Help_TransMeth_Click
        AddHandler Me.BTN_Help_EstNs.Click, AddressOf BTN_Help_EstNs_Click
        AddHandler Me.BTN_Help.Click, AddressOf BTN_Help_Click
        AddHandler Me.LBL_Ns_SuggestedSet.TextChanged, AddressOf LBL_Ns_SuggestedSet_TextChanged
    End Sub

End Class

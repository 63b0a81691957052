Partial Public Class FourQuadDataEntry_Form
    Inherits System.Windows.Forms.Form

    'The designer part: the controls the window's code uses, laid out plainly (DesignerLayout). The
    'four quadrant data, the speed estimate and the graph scale sit in their flyout panels; the curve
    'graphs in the tabs of TAB_Curve.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Text = "Four Quadrant Data"
        Me.GRD_FourQuad = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_FourQuad", .Size = New Size(360, 180)}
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
        Place(Me.PNL_ImpellerRatio, Me.OPT_Est_RatioLess1, Me.OPT_Est_RatioOf1)
        Place(Me.FRM_Est_Impeller, Me.CMB_Est_ImpellerDiamUnits, Me.TXT_Est_DiamMax, Me.TXT_Est_DiamAct, Me.LBL_Est_DiamAct, Me.LBL_Est_DiamMax,
            Me.PNL_ImpellerRatio)
        Place(Me.FRM_Est_Head, Me.CMB_Est_HeadUnits, Me.TXT_Est_Head, Me.OPT_Est_HeadHGL, Me.OPT_Est_HeadPress)
        Place(Me.FRM_Est_Flow, Me.CMB_Est_FlowUnits, Me.TXT_Est_Flow, Me.OPT_Est_FlowVol, Me.OPT_Est_FlowMass)
        Place(Me.PNL_SSOP, Me.LBL_4QOPTestVal, Me.LBL_4QOP_Info, Me.LBL_4QOP_TrackbarInfo, Me.TXT_4QOPTestVal)
        Place(Me.FRM_4QData, Me.GRD_FourQuad, Me.BTN_EditTransGrid)
        Place(Me.FRM_4QCurveSource, Me.CMB_FourQuadDataSource, Me.BTN_Help_4QSource, Me.CHK_FilterAverage, Me.LBL_FilterDataSets, Me.CHK_FilterCaution,
            Me.LBL_Author)
        Place(Me.FRM_ThetaDef, Me.TXT_NumAngleIncr, Me.OPT_AngleType_A, Me.OPT_AngleType_B, Me.IMG_AngleTypeDisabled_TypeB,
            Me.IMG_AngleTypeDisabled_TypeA, Me.LBL_NumAngleIncr, Me.IMG_AngleTypeEnabled_TypeA)
        Place(Me.FRM_TransformMethod, Me.TXT_TransMeth_Head, Me.TXT_TransMeth_Flow, Me.OPT_TransMeth_Custom, Me.OPT_TransMeth_SSOP, Me.OPT_TransMeth_BEP,
            Me.BTN_Help_TransMeth, Me.LBL_TransMeth_Press, Me.LBL_TransMeth_Flow)
        Place(Me.TAB_Curve_HeadGraph, Me.GRA_Head, Me.TRK_4QOP, Me.PNL_SSOP)
        Place(Me.TAB_Curve_EfficiencyGraph, Me.GRA_Efficiency)
        Place(Me.TAB_Curve_PowerGraph, Me.GRA_Power)
        Place(Me.TAB_Curve_4QGraph, Me.GRA_4Q)
        Place(Me.GroupBox1, Me.FRM_Est_Head, Me.FRM_Est_Flow, Me.FRM_Est_Impeller)
        Place(Me.GroupBox2, Me.LBL_Est_NsMetric, Me.LBL_Est_NsGPM, Me.LSB_EfficiencyResons, Me.LSB_HeadReasons, Me.LSB_PowerReasons,
            Me.LBL_Ns_SuggestedSet, Me.LBL_Est_NsDimensionless, Me.LBL_SuggestedSetHeader, Me.LBL_NsMetricActual, Me.LBL_NsGPMActual,
            Me.LBL_NsDimensionlessActual)
        Place(Me.Panel3, Me.TXT_maxEff, Me.TXT_scaleMax, Me.TXT_scaleMin, Me.LBL_Scale_GraphType, Me.Label2, Me.Label1, Me.BTN_ScaleCANCEL,
            Me.BTN_ScaleOK, Me.BTN_ScaleAUTO, Me.TXT_maxPow)
        Place(Me.FlyoutPanelControl1, Me.FRM_TransformMethod, Me.FRM_4QData, Me.FRM_ThetaDef, Me.FRM_4QCurveSource, Me.PNL_FlyoutSpace)
        Place(Me.FlyoutPanelControl2, Me.BTN_Est_Calc, Me.LBL_Est_RPM, Me.TXT_Est_Speed, Me.LBL_Est_Speed, Me.LBL_Est_NumStages, Me.BTN_Help_EstNs,
            Me.PNL_EstFlyoutSpace, Me.LBL_Ns, Me.BTN_Est_Cancel, Me.OPT_Est_Custom, Me.OPT_Est_MC, Me.GroupBox1, Me.LBL_Est_Info, Me.BTN_Est_Select,
            Me.GroupBox2, Me.CMB_Est_NumStages, Me.LBL_Est_Warning)
        Place(Me.TAB_Curve, Me.TAB_Curve_HeadGraph, Me.TAB_Curve_EfficiencyGraph, Me.TAB_Curve_PowerGraph, Me.TAB_Curve_4QGraph)
        Place(Me.FlyoutPanelControl3, Me.Panel3)
        Place(Me.FlyoutPanelControl4, Me.LBL_InfoPopup)
        Place(Me.Panel1, Me.TAB_Curve, Me.BTN_CopyImage, Me.BTN_CopySet, Me.BTN_AdjustGraph)
        Place(Me.FLY_4QData, Me.FlyoutPanelControl1)
        Place(Me.FRM_4QOverview, Me.TXT_4QModel_Info, Me.IMG_RightDownChev, Me.IMG_LeftDownChev, Me.LBL_4QUsed, Me.LBL_MCUsed)
        Place(Me.FLY_EstNs, Me.FlyoutPanelControl2)
        Place(Me.FLY_GraphScale, Me.FlyoutPanelControl3)
        Place(Me.FLY_InfoPopup, Me.FlyoutPanelControl4)
        Place(Me, Me.FLY_4QData, Me.Panel1, Me.PNL_4QData, Me.BTN_EstNs, Me.FLY_EstNs, Me.FRM_4QOverview, Me.FLY_GraphScale, Me.Label7, Me.Label4,
            Me.FLY_InfoPopup, Me.BTN_OK, Me.BTN_Cancel, Me.BTN_Help)
    End Sub

End Class

' Builds the graph-data window: InitializeComponent creates every control, arranges each graph
' kind's page through the layout helpers, adds the pages in the order whose index ShowGraphTypes
' uses as the graph type, and attaches the event handlers. PutButtons stacks a list's buttons and
' sizes their panel; PlaceRows fills a four-column table row by row.
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    'One tab page for each kind of graph (gradeline, profile, solutions, pump vs. system, system
    'curve, slurry system, XTS, transient junctions, transient pipes, PFA, forces), each holding
    'its controls in a table that scrolls; Apply and Close with the directions and error text below.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmb_XTSYUnits = New AFTUnitComboBox With {.Name = "cmb_XTSYUnits"}
        Me.chklst_XTSObjects = New AFTCheckedListBox With {.Name = "chklst_XTSObjects", .Size = New Size(220, 110)}
        Me.chklst_SolutionsParameters = New AFTCheckedListBox With {.Name = "chklst_SolutionsParameters", .Size = New Size(220, 110)}
        Me.cmb_XTSTypes = New AFTComboBox With {.Name = "cmb_XTSTypes"}
        Me.cmb_XTSParameterY = New AFTComboBox With {.Name = "cmb_XTSParameterY"}
        Me.cmb_XTSParameterY2 = New AFTComboBox With {.Name = "cmb_XTSParameterY2"}
        Me.cmb_XTSY2Units = New AFTUnitComboBox With {.Name = "cmb_XTSY2Units"}
        Me.cmb_TransientJunctionsYUnits = New AFTUnitComboBox With {.Name = "cmb_TransientJunctionsYUnits"}
        Me.cmb_ProfileYUnits = New AFTUnitComboBox With {.Name = "cmb_ProfileYUnits"}
        Me.cmb_ProfileXUnits = New AFTUnitComboBox With {.Name = "cmb_ProfileXUnits"}
        Me.cmb_GradelineXUnits = New AFTUnitComboBox With {.Name = "cmb_GradelineXUnits"}
        Me.cmb_GradelineYUnits = New AFTUnitComboBox With {.Name = "cmb_GradelineYUnits"}
        Me.lbl_GradelineXUnits = New System.Windows.Forms.Label With {.Name = "lbl_GradelineXUnits"}
        Me.lbl_GradelineYUnits = New System.Windows.Forms.Label With {.Name = "lbl_GradelineYUnits"}
        Me.cmb_SolutionsXUnits = New AFTUnitComboBox With {.Name = "cmb_SolutionsXUnits"}
        Me.cmb_SolutionsYUnits = New AFTUnitComboBox With {.Name = "cmb_SolutionsYUnits"}
        Me.cmb_XTSXUnits = New AFTUnitComboBox With {.Name = "cmb_XTSXUnits"}
        Me.cmb_SlurryXUnits = New AFTUnitComboBox With {.Name = "cmb_SlurryXUnits"}
        Me.cmb_SlurryYUnits = New AFTUnitComboBox With {.Name = "cmb_SlurryYUnits"}
        Me.cmb_XUnits_Forces = New AFTUnitComboBox With {.Name = "cmb_XUnits_Forces"}
        Me.cmb_YUnits_Forces = New AFTUnitComboBox With {.Name = "cmb_YUnits_Forces"}
        Me.lbl_ForcesXUnits = New System.Windows.Forms.Label With {.Name = "lbl_ForcesXUnits"}
        Me.tab_Specs = New DevExpress.XtraTab.XtraTabControl With {.Name = "tab_Specs", .Dock = DockStyle.Fill}
        Me.lbl_ProfileXUnits = New System.Windows.Forms.Label With {.Name = "lbl_ProfileXUnits"}
        Me.cmb_ProfileParameters = New AFTComboBox With {.Name = "cmb_ProfileParameters"}
        Me.cmb_SystemYUnits = New AFTUnitComboBox With {.Name = "cmb_SystemYUnits"}
        Me.cmb_SystemXUnits = New AFTUnitComboBox With {.Name = "cmb_SystemXUnits"}
        Me.cmb_ProfileParametersY2 = New AFTComboBox With {.Name = "cmb_ProfileParametersY2"}
        Me.cmb_YUnits_ForcesY2 = New AFTUnitComboBox With {.Name = "cmb_YUnits_ForcesY2"}
        Me.cmb_PvSXUnits = New AFTUnitComboBox With {.Name = "cmb_PvSXUnits"}
        Me.cmb_PvSYUnits = New AFTUnitComboBox With {.Name = "cmb_PvSYUnits"}
        Me.tab_SlurrySystem = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_SlurrySystem", .Text = "Slurry System Curve", .AutoScroll = True}
        Me.cmb_PFAPressureUnits = New AFTUnitComboBox With {.Name = "cmb_PFAPressureUnits"}
        Me.cmb_PFAFlowUnits = New AFTUnitComboBox With {.Name = "cmb_PFAFlowUnits"}
        Me.lbl_PvSValveStateChanges = New System.Windows.Forms.Label With {.Name = "lbl_PvSValveStateChanges", .Text = "Allow Valve State Changes", .AutoSize = True}
        Me.txt_PvSFlowEnd = New TextBox With {.Name = "txt_PvSFlowEnd"}
        Me.txt_PvSFlowStart = New TextBox With {.Name = "txt_PvSFlowStart"}
        Me.chk_ProfileDesignAlerts = New System.Windows.Forms.CheckBox With {.Name = "chk_ProfileDesignAlerts", .Text = ""}
        Me.chk_GradelineSteadyState = New System.Windows.Forms.CheckBox With {.Name = "chk_GradelineSteadyState", .Text = "Steady State"}
        Me.chklst_GradelineParameters = New AFTCheckedListBox With {.Name = "chklst_GradelineParameters", .Size = New Size(220, 110)}
        Me.opt_StartStoptimeForce_AllTimes = New System.Windows.Forms.RadioButton With {.Name = "opt_StartStoptimeForce_AllTimes", .Text = "All Times"}
        Me.pnl_PvSPumpsDDLeft = New System.Windows.Forms.Panel With {.Name = "pnl_PvSPumpsDDLeft"}
        Me.chklst_GradelinePipes = New AFTCheckedListBox With {.Name = "chklst_GradelinePipes", .Size = New Size(220, 110)}
        Me.chk_ProfileSteadyState = New System.Windows.Forms.CheckBox With {.Name = "chk_ProfileSteadyState", .Text = ""}
        Me.chk_GradelineDesignAlerts = New System.Windows.Forms.CheckBox With {.Name = "chk_GradelineDesignAlerts", .Text = "Design Alerts"}
        Me.chk_SystemValveStateChanges = New System.Windows.Forms.CheckBox With {.Name = "chk_SystemValveStateChanges", .Text = "Allow Valve State Changes"}
        Me.cmb_SystemDataPoints = New AFTComboBox With {.Name = "cmb_SystemDataPoints"}
        Me.chk_GradelineMin = New System.Windows.Forms.CheckBox With {.Name = "chk_GradelineMin", .Text = "Minimum"}
        Me.chk_GradelineMax = New System.Windows.Forms.CheckBox With {.Name = "chk_GradelineMax", .Text = "Maximum"}
        Me.lbl_PFAFlowUnits = New System.Windows.Forms.Label With {.Name = "lbl_PFAFlowUnits", .Text = "Flow Units:"}
        Me.lbl_PvSShowCompositeEfficiencyCurve = New System.Windows.Forms.Label With {.Name = "lbl_PvSShowCompositeEfficiencyCurve", .Text = "Show Composite Efficiency Curve", .AutoSize = True}
        Me.chk_PvSShowCompositeEfficiencyCurve = New System.Windows.Forms.CheckBox With {.Name = "chk_PvSShowCompositeEfficiencyCurve", .Text = "", .AutoSize = True}
        Me.chk_PVSAOR = New System.Windows.Forms.CheckBox With {.Name = "chk_PVSAOR", .Text = "AOR", .AutoSize = True}
        Me.chk_PVSPOR = New System.Windows.Forms.CheckBox With {.Name = "chk_PVSPOR", .Text = "POR", .AutoSize = True}
        Me.chk_PvSShowCompositePumpCurves = New System.Windows.Forms.CheckBox With {.Name = "chk_PvSShowCompositePumpCurves", .Text = "", .AutoSize = True}
        Me.btn_PvSCurveGenerationHelp = New System.Windows.Forms.Button With {.Name = "btn_PvSCurveGenerationHelp", .Text = "?"}
        Me.chk_PvSShowIndividualPumpCurves = New System.Windows.Forms.CheckBox With {.Name = "chk_PvSShowIndividualPumpCurves", .Text = "", .AutoSize = True}
        Me.opt_PvSFlowRangeAutomatic = New System.Windows.Forms.RadioButton With {.Name = "opt_PvSFlowRangeAutomatic", .Text = "Automatic", .AutoSize = True, .Checked = True}
        Me.opt_PvSFlowRangeUser = New System.Windows.Forms.RadioButton With {.Name = "opt_PvSFlowRangeUser", .Text = "User Specified", .AutoSize = True}
        Me.lbl_PvSFlowStartUnits = New System.Windows.Forms.Label With {.Name = "lbl_PvSFlowStartUnits"}
        Me.pnl_PvSFlowRange = New System.Windows.Forms.Panel With {.Name = "pnl_PvSFlowRange"}
        Me.chk_PvSValveStateChanges = New System.Windows.Forms.CheckBox With {.Name = "chk_PvSValveStateChanges", .Text = "", .AutoSize = True}
        Me.btn_PvSSelectAllControlValves = New System.Windows.Forms.Button With {.Name = "btn_PvSSelectAllControlValves", .Text = "All"}
        Me.btn_PvSSelectNoneControlValves = New System.Windows.Forms.Button With {.Name = "btn_PvSSelectNoneControlValves", .Text = "None"}
        Me.chklst_PvSMultiplePumps = New AFTCheckedListBox With {.Name = "chklst_PvSMultiplePumps", .Size = New Size(220, 110)}
        Me.cmb_PvSDataPoints = New AFTComboBox With {.Name = "cmb_PvSDataPoints"}
        Me.chklst_PvSControlValves = New AFTCheckedListBox With {.Name = "chklst_PvSControlValves", .Size = New Size(220, 46)}
        Me.btn_PvSSelectAllPumps = New System.Windows.Forms.Button With {.Name = "btn_PvSSelectAllPumps", .Text = "All"}
        Me.btn_PvSSelectNonePumps = New System.Windows.Forms.Button With {.Name = "btn_PvSSelectNonePumps", .Text = "None"}
        Me.lst_PvSSinglePumps = New AFTListBox With {.Name = "lst_PvSSinglePumps", .Size = New Size(220, 110)}
        Me.lbl_PvSDataPoints = New System.Windows.Forms.Label With {.Name = "lbl_PvSDataPoints", .Text = "Number of Data Points:", .AutoSize = True}
        Me.tab_PvS = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_PvS", .Text = "Pump vs. System Curve", .AutoScroll = True}
        Me.tab_SystemCurve = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_SystemCurve", .Text = "System Curve", .AutoScroll = True}
        Me.cmb_TransientPipeYUnits = New AFTUnitComboBox With {.Name = "cmb_TransientPipeYUnits"}
        Me.cmb_TransientPipeXUnits = New AFTUnitComboBox With {.Name = "cmb_TransientPipeXUnits"}
        Me.lst_TransientPipeSections = New AFTListBox With {.Name = "lst_TransientPipeSections", .Size = New Size(220, 110)}
        Me.btn_TransientPipeSelectAddPipe = New System.Windows.Forms.Button With {.Name = "btn_TransientPipeSelectAddPipe", .Text = "Add"}
        Me.btn_TransientPipeSelectRemovePipe = New System.Windows.Forms.Button With {.Name = "btn_TransientPipeSelectRemovePipe", .Text = "Remove"}
        Me.btn_TransientPipeSelectClearPipes = New System.Windows.Forms.Button With {.Name = "btn_TransientPipeSelectClearPipes", .Text = "Clear"}
        Me.TVW_TransientPipeSelect = New System.Windows.Forms.TreeView With {.Name = "TVW_TransientPipeSelect", .Size = New Size(220, 110)}
        Me.lbl_TransientPipePipe = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipePipe", .Text = "Pipe", .AutoSize = True}
        Me.lbl_TransientPipeSection = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeSection", .Text = "Station", .AutoSize = True}
        Me.lbl_TransientPipeSectionHeader = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeSectionHeader", .Text = "Selected Stations:"}
        Me.opt_TransientPipeStartStoptimeAllTimes = New System.Windows.Forms.RadioButton With {.Name = "opt_TransientPipeStartStoptimeAllTimes", .Text = "All Times"}
        Me.opt_TransientPipeStartStoptimeUserSpecified = New System.Windows.Forms.RadioButton With {.Name = "opt_TransientPipeStartStoptimeUserSpecified", .Text = "User Specified"}
        Me.txt_TransientPipeStartTime = New System.Windows.Forms.TextBox With {.Name = "txt_TransientPipeStartTime"}
        Me.txt_TransientPipeStoptime = New System.Windows.Forms.TextBox With {.Name = "txt_TransientPipeStoptime"}
        Me.lbl_TransientPipeTimes = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeTimes", .Text = "Start / Stop Time:"}
        Me.pnl_TransientPipeTimeFrame = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeTimeFrame"}
        Me.lbl_TransientPipeParameterY2 = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeParameterY2", .Text = "Y2 Parameter:"}
        Me.lbl_TransientPipeXUnits = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeXUnits", .Text = "Time Units:"}
        Me.tab_TransientPipe = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_TransientPipe", .Text = "Transient Pipe", .AutoScroll = True}
        Me.opt_TransientJunctionsTimeUserSpecified = New System.Windows.Forms.RadioButton With {.Name = "opt_TransientJunctionsTimeUserSpecified", .Text = "User Specified"}
        Me.opt_TransientJunctionsTimeAllTimes = New System.Windows.Forms.RadioButton With {.Name = "opt_TransientJunctionsTimeAllTimes", .Text = "All Times"}
        Me.txt_TransientJunctionsStoptime = New System.Windows.Forms.TextBox With {.Name = "txt_TransientJunctionsStoptime"}
        Me.txt_TransientJunctionsStartTime = New System.Windows.Forms.TextBox With {.Name = "txt_TransientJunctionsStartTime"}
        Me.btn_GradelineSelectList_Workspace = New Button With {.Name = "btn_GradelineSelectList_Workspace", .Text = "Workspace"}
        Me.btn_GradelineSelectList_Special = New Button With {.Name = "btn_GradelineSelectList_Special", .Text = "Special..."}
        Me.opt_XTSTimeRange_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "opt_XTSTimeRange_UserSpecified", .Text = "User Specified"}
        Me.opt_XTSTimeRange_AllTimes = New System.Windows.Forms.RadioButton With {.Name = "opt_XTSTimeRange_AllTimes", .Text = "All Times"}
        Me.txt_XTSTimeRangeStop = New System.Windows.Forms.TextBox With {.Name = "txt_XTSTimeRangeStop"}
        Me.txt_XTSTimeRangeStart = New System.Windows.Forms.TextBox With {.Name = "txt_XTSTimeRangeStart"}
        Me.chklst_SolutionsComponents = New CodeBase.AFTCheckedListBox With {.Name = "chklst_SolutionsComponents", .Size = New Size(220, 110)}
        Me.chk_XTSDesignAlerts = New System.Windows.Forms.CheckBox With {.Name = "chk_XTSDesignAlerts", .Text = "Design Alerts"}
        Me.cmb_SlurryFlowParameter = New CodeBase.AFTComboBox With {.Name = "cmb_SlurryFlowParameter"}
        Me.txt_SlurryStart = New System.Windows.Forms.TextBox With {.Name = "txt_SlurryStart"}
        Me.txt_SlurryEnd = New System.Windows.Forms.TextBox With {.Name = "txt_SlurryEnd"}
        Me.lbl_SlurryStart = New System.Windows.Forms.Label With {.Name = "lbl_SlurryStart", .Text = ""}
        Me.lbl_SlurryOperatingPoint = New System.Windows.Forms.Label With {.Name = "lbl_SlurryOperatingPoint", .Text = ""}
        Me.lbl_SlurryVsm = New System.Windows.Forms.Label With {.Name = "lbl_SlurryVsm", .Text = ""}
        Me.lbl_SlurryInverseTime = New System.Windows.Forms.Label With {.Name = "lbl_SlurryInverseTime", .Text = "^-1"}
        Me.txt_Stoptimeforce = New System.Windows.Forms.TextBox With {.Name = "txt_Stoptimeforce"}
        Me.txt_StartTimeForce = New System.Windows.Forms.TextBox With {.Name = "txt_StartTimeForce"}
        Me.opt_StartStoptimeForce_UserSpecified = New System.Windows.Forms.RadioButton With {.Name = "opt_StartStoptimeForce_UserSpecified", .Text = "User Specified"}
        Me.opt_DisplayPairs_ShowApplied = New System.Windows.Forms.RadioButton With {.Name = "opt_DisplayPairs_ShowApplied", .Text = "Show Applied"}
        Me.opt_DisplayPairs_ShowAll = New System.Windows.Forms.RadioButton With {.Name = "opt_DisplayPairs_ShowAll", .Text = "Show All"}
        Me.LBL_SystemFlowUnits = New System.Windows.Forms.Label With {.Name = "LBL_SystemFlowUnits"}
        Me.cmb_TransientPipeParameters = New CodeBase.AFTComboBox With {.Name = "cmb_TransientPipeParameters"}
        Me.CHK_TransientPipeDesignAlerts = New System.Windows.Forms.CheckBox With {.Name = "CHK_TransientPipeDesignAlerts", .Text = ""}
        Me.chk_TransientJunctionsDesignAlerts = New System.Windows.Forms.CheckBox With {.Name = "chk_TransientJunctionsDesignAlerts", .Text = ""}
        Me.cmb_TransientPipeParametersY2 = New CodeBase.AFTComboBox With {.Name = "cmb_TransientPipeParametersY2"}
        Me.cmb_TransientPipeYUnitsY2 = New CodeBase.AFTUnitComboBox With {.Name = "cmb_TransientPipeYUnitsY2"}
        Me.cmb_TransientJunctionsY2Units = New CodeBase.AFTUnitComboBox With {.Name = "cmb_TransientJunctionsY2Units"}
        Me.cmb_ProfileY2Units = New CodeBase.AFTUnitComboBox With {.Name = "cmb_ProfileY2Units"}
        Me.lbl_ForcesTimes = New System.Windows.Forms.Label With {.Name = "lbl_ForcesTimes", .Text = "Start / Stop Time:"}
        Me.btn_TransientJunctionsRemoveJunction = New System.Windows.Forms.Button With {.Name = "btn_TransientJunctionsRemoveJunction", .Text = "Remove"}
        Me.lst_TransientJunctions = New AFTListBox With {.Name = "lst_TransientJunctions", .Size = New Size(220, 110), .Tag = ""} ' the junction type listed, none at first
        Me.lst_TransientJunctionsSelect = New AFTListBox With {.Name = "lst_TransientJunctionsSelect", .Size = New Size(220, 110)}
        Me.cmb_TransientJunctionsParameter = New AFTComboBox With {.Name = "cmb_TransientJunctionsParameter"}
        Me.cmb_TransientJunctionsParameterY2 = New AFTComboBox With {.Name = "cmb_TransientJunctionsParameterY2"}
        Me.btn_TransientJunctionsAddJunction = New Button With {.Name = "btn_TransientJunctionsAddJunction", .Text = "Add"}
        Me.chk_ForcesComponentsMomentum = New CheckBox With {.Name = "chk_ForcesComponentsMomentum", .Text = "Momentum"}
        Me.chk_ForcesComponentsFriction = New CheckBox With {.Name = "chk_ForcesComponentsFriction", .Text = "Friction"}
        Me.Button1 = New Button With {.Name = "Button1", .Text = "Close"}
        Me.tvw_PFAPipeStationSelect = New TreeView With {.Name = "tvw_PFAPipeStationSelect", .Size = New Size(220, 110)}
        Me.lst_PFAPipeStationSelected = New AFTListBox With {.Name = "lst_PFAPipeStationSelected", .Size = New Size(220, 110)}
        Me.cmb_TransientJunctionsXUnits = New AFTUnitComboBox With {.Name = "cmb_TransientJunctionsXUnits"}
        Me.chklst_ProfilePipes = New AFTCheckedListBox With {.Name = "chklst_ProfilePipes", .Size = New Size(220, 110)}
        Me.lst_ForceWarnings = New AFTListBox With {.Name = "lst_ForceWarnings", .Size = New Size(220, 110)}
        Me.btn_ForcesWarningHelp = New System.Windows.Forms.Button With {.Name = "btn_ForcesWarningHelp", .Text = "?"}
        Me.GRD_ForcesGraphData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_ForcesGraphData", .Size = New Size(400, 150)}
        Me.GRD_ProfilePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_ProfilePipes", .Size = New Size(400, 150)}
        Me.GRD_GradelinePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "GRD_GradelinePipes", .Size = New Size(400, 150)}
        Me.chklst_Forces = New AFTCheckedListBox With {.Name = "chklst_Forces", .Size = New Size(220, 110)}
        Me.pnl_TransientJunctionsTimeFrame = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsTimeFrame"}
        Me.btn_TransientJunctionsClearJunctions = New System.Windows.Forms.Button With {.Name = "btn_TransientJunctionsClearJunctions", .Text = "Clear"}
        Me.lbl_TransientJunctionsXUnits = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsXUnits", .Text = "Time Units:"}
        Me.lbl_TransientJunctionsParameterY2 = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsParameterY2", .Text = "Y2 Parameter:"}
        Me.tab_TransientJct = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_TransientJct", .Text = "Transient Junction", .AutoScroll = True}
        Me.btn_ProfilePipesSelectList_Workspace = New System.Windows.Forms.Button With {.Name = "btn_ProfilePipesSelectList_Workspace", .Text = "Workspace"}
        Me.btn_ProfilePipesSelectList_Invert = New System.Windows.Forms.Button With {.Name = "btn_ProfilePipesSelectList_Invert", .Text = "Invert"}
        Me.btn_ProfilePipesSelectList_None = New System.Windows.Forms.Button With {.Name = "btn_ProfilePipesSelectList_None", .Text = "None"}
        Me.btn_ProfilePipesSelectList_All = New System.Windows.Forms.Button With {.Name = "btn_ProfilePipesSelectList_All", .Text = "All"}
        Me.btn_ProfilePipesSelectList_Special = New System.Windows.Forms.Button With {.Name = "btn_ProfilePipesSelectList_Special", .Text = "Special..."}
        Me.lbl_ProfileParameterY2 = New System.Windows.Forms.Label With {.Name = "lbl_ProfileParameterY2", .Text = "Y2 Parameter:"}
        Me.tab_Profile = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_Profile", .Text = "Profile", .AutoScroll = True}
        Me.btn_GradelineSelectList_Invert = New System.Windows.Forms.Button With {.Name = "btn_GradelineSelectList_Invert", .Text = "Invert"}
        Me.btn_GradelineSelectList_All = New System.Windows.Forms.Button With {.Name = "btn_GradelineSelectList_All", .Text = "All"}
        Me.btn_GradelineSelectList_None = New System.Windows.Forms.Button With {.Name = "btn_GradelineSelectList_None", .Text = "None"}
        Me.tab_Gradeline = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_Gradeline", .Text = "Gradeline", .AutoScroll = True}
        Me.btn_SolutionsComponentsSelectListSelected_Special = New System.Windows.Forms.Button With {.Name = "btn_SolutionsComponentsSelectListSelected_Special", .Text = "Special..."}
        Me.btn_SolutionsComponentsSelectListSelected_All = New System.Windows.Forms.Button With {.Name = "btn_SolutionsComponentsSelectListSelected_All", .Text = "All"}
        Me.btn_SolutionsComponentsSelectListSelected_None = New System.Windows.Forms.Button With {.Name = "btn_SolutionsComponentsSelectListSelected_None", .Text = "None"}
        Me.btn_SolutionsComponentsSelectListSelected_Invert = New System.Windows.Forms.Button With {.Name = "btn_SolutionsComponentsSelectListSelected_Invert", .Text = "Invert"}
        Me.btn_SolutionsComponentsSelectListSelected_Workspace = New System.Windows.Forms.Button With {.Name = "btn_SolutionsComponentsSelectListSelected_Workspace", .Text = "Workspace"}
        Me.lbl_SolutionsXUnits = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsXUnits"}
        Me.lbl_SolutionsYUnits = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsYUnits"}
        Me.tab_Solutions = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_Solutions", .Text = "Solutions", .AutoScroll = True}
        Me.btn_XTSObjects_Special = New System.Windows.Forms.Button With {.Name = "btn_XTSObjects_Special", .Text = "Special..."}
        Me.btn_XTSObjects_All = New System.Windows.Forms.Button With {.Name = "btn_XTSObjects_All", .Text = "All"}
        Me.btn_XTSObjects_None = New System.Windows.Forms.Button With {.Name = "btn_XTSObjects_None", .Text = "None"}
        Me.btn_XTSObjects_Invert = New System.Windows.Forms.Button With {.Name = "btn_XTSObjects_Invert", .Text = "Invert"}
        Me.btn_XTSObjects_Workspace = New System.Windows.Forms.Button With {.Name = "btn_XTSObjects_Workspace", .Text = "Workspace"}
        Me.lbl_XTSObjects = New System.Windows.Forms.Label With {.Name = "lbl_XTSObjects", .Text = "Objects:"}
        Me.lbl_XTSParameterY2 = New System.Windows.Forms.Label With {.Name = "lbl_XTSParameterY2", .Text = "Y2 Parameter:"}
        Me.lbl_XTSXUnits = New System.Windows.Forms.Label With {.Name = "lbl_XTSXUnits", .Text = "Time Units:"}
        Me.tab_XTS = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_XTS", .Text = "Extended Time", .AutoScroll = True}
        Me.chk_SlurryShowWaterCurve = New System.Windows.Forms.CheckBox With {.Name = "chk_SlurryShowWaterCurve", .Text = "Show Water System Curve"}
        Me.cmb_SlurryPressureParameter = New AFTComboBox With {.Name = "cmb_SlurryPressureParameter"}
        Me.cmb_SlurryDataPoints = New AFTComboBox With {.Name = "cmb_SlurryDataPoints"}
        Me.lbl_SlurryStartSystemCurve = New System.Windows.Forms.Label With {.Name = "lbl_SlurryStartSystemCurve", .Text = "System Curve Start/End:"}
        Me.lbl_SlurryOperatingPointHeader = New System.Windows.Forms.Label With {.Name = "lbl_SlurryOperatingPointHeader", .Text = "Operating Point:"}
        Me.lbl_SlurryVsmHeader = New System.Windows.Forms.Label With {.Name = "lbl_SlurryVsmHeader", .Text = "Vsm:"}
        Me.lbl_DataPointsSlurrySystem = New System.Windows.Forms.Label With {.Name = "lbl_DataPointsSlurrySystem", .Text = "System Curve:"}
        Me.chk_SlurryShowPumpCurve = New System.Windows.Forms.CheckBox With {.Name = "chk_SlurryShowPumpCurve", .Text = "Show Pump Curve"}
        Me.lbl_SlurryFlowParameter = New System.Windows.Forms.Label With {.Name = "lbl_SlurryFlowParameter", .Text = "Flow Parameter:"}
        Me.lbl_SlurryPressureParameter = New System.Windows.Forms.Label With {.Name = "lbl_SlurryPressureParameter", .Text = "Pressure Parameter:"}
        Me.frm_TimeFrameForce = New System.Windows.Forms.Panel With {.Name = "frm_TimeFrameForce"}
        Me.btn_SelectGridPair_Invert = New System.Windows.Forms.Button With {.Name = "btn_SelectGridPair_Invert", .Text = "Invert"}
        Me.btn_SelectGridPair_None = New System.Windows.Forms.Button With {.Name = "btn_SelectGridPair_None", .Text = "None"}
        Me.btn_SelectGridPair_All = New System.Windows.Forms.Button With {.Name = "btn_SelectGridPair_All", .Text = "All"}
        Me.btn_ForcesComponentsDefault = New System.Windows.Forms.Button With {.Name = "btn_ForcesComponentsDefault", .Text = "Set as Default"}
        Me.btn_ForcesComponentsIncludeFrictionHelp = New System.Windows.Forms.Button With {.Name = "btn_ForcesComponentsIncludeFrictionHelp", .Text = "?"}
        Me.lbl_ForcesYUnits = New System.Windows.Forms.Label With {.Name = "lbl_ForcesYUnits", .Text = "Force Units:"}
        Me.tab_Forces = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_Forces", .Text = "Forces", .AutoScroll = True}
        Me.Panel2 = New System.Windows.Forms.Panel With {.Name = "Panel2"}
        Me.pnl_PVSControlValvesListCommands = New System.Windows.Forms.Panel With {.Name = "pnl_PVSControlValvesListCommands"}
        Me.tt_GraphDat = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_GradelineParameters = New System.Windows.Forms.Panel With {.Name = "pnl_GradelineParameters"}
        Me.pnl_ForceGrid = New System.Windows.Forms.Panel With {.Name = "pnl_ForceGrid"}
        Me.lbl_PvSShowIndividualPumpCurves = New System.Windows.Forms.Label With {.Name = "lbl_PvSShowIndividualPumpCurves", .Text = "Show Individual Pump Curves", .AutoSize = True}
        Me.lbl_PvSGenerationMethod = New System.Windows.Forms.Label With {.Name = "lbl_PvSGenerationMethod", .Text = "Generation Method:", .AutoSize = True}
        Me.lbl_PvSControlValves = New System.Windows.Forms.Label With {.Name = "lbl_PvSControlValves", .Text = "Control Valves:", .AutoSize = True}
        Me.lbl_PvSPumps = New System.Windows.Forms.Label With {.Name = "lbl_PvSPumps", .Text = "Pumps:", .AutoSize = True}
        Me.lbl_PvSFlowRange = New System.Windows.Forms.Label With {.Name = "lbl_PvSFlowRange", .Text = "Flow Range:", .AutoSize = True}
        Me.pnl_PvSPumpsDDRight = New System.Windows.Forms.Panel With {.Name = "pnl_PvSPumpsDDRight"}
        Me.pnl_PVSPumpsListCommands = New System.Windows.Forms.Panel With {.Name = "pnl_PVSPumpsListCommands"}
        Me.cmb_PvSGenerationMethod = New System.Windows.Forms.ComboBox With {.Name = "cmb_PvSGenerationMethod", .Width = 270}
        Me.btn_Apply = New AFTButtonSplit With {.Name = "btn_Apply", .Text = "Apply"}
        Me.lbl_ProfileParameter = New AFTTableLayoutLabelWithButton With {.Name = "lbl_ProfileParameter", .Text = "Parameter:"}
        Me.lbl_ProfilePipes = New System.Windows.Forms.Label With {.Name = "lbl_ProfilePipes", .Text = "Pipes:"}
        Me.lbl_ProfilePathType = New System.Windows.Forms.Label With {.Name = "lbl_ProfilePathType", .Text = "Path Type:"}
        Me.pnl_ProfilePipesDDRight = New System.Windows.Forms.Panel With {.Name = "pnl_ProfilePipesDDRight"}
        Me.pnl_ProfilePipeListCommands = New System.Windows.Forms.Panel With {.Name = "pnl_ProfilePipeListCommands"}
        Me.lbl_ProfileMaxMin = New System.Windows.Forms.Label With {.Name = "lbl_ProfileMaxMin", .Text = "Max/Min:"}
        Me.lbl_ProfileAnimate = New System.Windows.Forms.Label With {.Name = "lbl_ProfileAnimate", .Text = "Animate:"}
        Me.lbl_ProfileDesignAlert = New System.Windows.Forms.Label With {.Name = "lbl_ProfileDesignAlert", .Text = "Design Alerts:"}
        Me.cmb_ProfilePathType = New System.Windows.Forms.ComboBox With {.Name = "cmb_ProfilePathType"}
        Me.cmb_ProfileMaxMin = New System.Windows.Forms.ComboBox With {.Name = "cmb_ProfileMaxMin"}
        Me.cmb_ProfilePathType.Items.AddRange({"Pipes", "Sequential Pipe Groups"})
        Me.cmb_ProfileMaxMin.Items.AddRange({"None", "Maximum and Minimum", "Maximum", "Minimum"})
        Me.lbl_GradelinePathType = New System.Windows.Forms.Label With {.Name = "lbl_GradelinePathType", .Text = "Path Type:"}
        Me.pnl_GradelinePipesDDRight = New System.Windows.Forms.Panel With {.Name = "pnl_GradelinePipesDDRight"}
        Me.pnl_GradelinePipesCommands = New System.Windows.Forms.Panel With {.Name = "pnl_GradelinePipesCommands"}
        Me.lbl_GradelineMaxMin = New System.Windows.Forms.Label With {.Name = "lbl_GradelineMaxMin", .Text = "Max/Min:"}
        Me.lbl_GradelineAnimate = New System.Windows.Forms.Label With {.Name = "lbl_GradelineAnimate", .Text = "Animate:"}
        Me.lbl_GradelineDesignAlert = New System.Windows.Forms.Label With {.Name = "lbl_GradelineDesignAlert", .Text = "Design Alerts:"}
        Me.cmb_GradelinePathType = New System.Windows.Forms.ComboBox With {.Name = "cmb_GradelinePathType"}
        Me.cmb_GradelinePathType.Items.AddRange({"Pipes", "Sequential Pipe Groups"})
        Me.lbl_GradelineParametersDDLeft = New System.Windows.Forms.Label With {.Name = "lbl_GradelineParametersDDLeft", .Text = "Parameters:"}
        Me.pnl_SolutionsParametersSelectedDDRight = New System.Windows.Forms.Panel With {.Name = "pnl_SolutionsParametersSelectedDDRight"}
        Me.lbl_SolutionsParameterFilter = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsParameterFilter", .Text = "Parameter Filter:"}
        Me.lbl_SolutionsComponents = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsComponents", .Text = "Pipes:"}
        Me.lbl_SolutionsPipesOrJunctions = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsPipesOrJunctions", .Text = "Pipes / Junctions:"}
        Me.pnl_SolutionsComponentsDDRight = New System.Windows.Forms.Panel With {.Name = "pnl_SolutionsComponentsDDRight"}
        Me.grd_SolutionsComponents = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic With {.Name = "grd_SolutionsComponents", .Size = New Size(400, 150)}
        Me.pnl_SolutionsComponentsCommands = New System.Windows.Forms.Panel With {.Name = "pnl_SolutionsComponentsCommands"}
        Me.cmb_SolutionsComponentsFilter = New System.Windows.Forms.ComboBox With {.Name = "cmb_SolutionsComponentsFilter"}
        Me.lbl_SolutionsParameters = New System.Windows.Forms.Label With {.Name = "lbl_SolutionsParameters", .Text = "Parameters:"}
        Me.cmb_SolutionsParameter = New System.Windows.Forms.ComboBox With {.Name = "cmb_SolutionsParameter"}
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnl_PvSControlValvesDDLeft = New System.Windows.Forms.Panel With {.Name = "pnl_PvSControlValvesDDLeft"}
        Me.lbl_ProfileSteadyState = New System.Windows.Forms.Label With {.Name = "lbl_ProfileSteadyState", .Text = "Steady State:"}
        Me.Panel4 = New System.Windows.Forms.Panel With {.Name = "Panel4"}
        Me.lbl_GradelineSteadyState = New System.Windows.Forms.Label With {.Name = "lbl_GradelineSteadyState", .Text = "Steady State:"}
        Me.pnlBottom = New System.Windows.Forms.Panel With {.Name = "pnlBottom", .Dock = DockStyle.Bottom, .Width = 620}
        Me.lbl_Directions = New System.Windows.Forms.Label With {.Name = "lbl_Directions", .Text = ""}
        Me.txt_SystemFlowStart = New System.Windows.Forms.TextBox With {.Name = "txt_SystemFlowStart"}
        Me.txt_SystemFlowEnd = New System.Windows.Forms.TextBox With {.Name = "txt_SystemFlowEnd"}
        Me.lbl_SystemDataPoints = New System.Windows.Forms.Label With {.Name = "lbl_SystemDataPoints", .Text = "Number of Data Points:"}
        Me.lbl_SystemValveStateChanges = New System.Windows.Forms.Label With {.Name = "lbl_SystemValveStateChanges", .Text = "Valve State Changes:"}
        Me.lbl_SystemJunctions = New System.Windows.Forms.Label With {.Name = "lbl_SystemJunctions", .Text = "Junction:"}
        Me.lbl_SystemFlowRate = New System.Windows.Forms.Label With {.Name = "lbl_SystemFlowRate", .Text = "Flow Rate Start/End:"}
        Me.lbl_SystemPressureType = New System.Windows.Forms.Label With {.Name = "lbl_SystemPressureType", .Text = "Pressure Type:"}
        Me.lbl_SystemFlowType = New System.Windows.Forms.Label With {.Name = "lbl_SystemFlowType", .Text = "Flow Type:"}
        Me.lbl_SystemSearchMethod = New System.Windows.Forms.Label With {.Name = "lbl_SystemSearchMethod", .Text = "Search Method:"}
        Me.pnl_SystemFlowRate = New System.Windows.Forms.Panel With {.Name = "pnl_SystemFlowRate"}
        Me.cmb_SystemFlowType = New System.Windows.Forms.ComboBox With {.Name = "cmb_SystemFlowType"}
        Me.cmb_SystemPressureType = New System.Windows.Forms.ComboBox With {.Name = "cmb_SystemPressureType"}
        Me.cmb_SystemSearchMethod = New System.Windows.Forms.ComboBox With {.Name = "cmb_SystemSearchMethod"}
        Me.cmb_SystemJunctions = New AFTComboBox With {.Name = "cmb_SystemJunctions"}
        Me.lbl_SlurryDataPoints = New System.Windows.Forms.Label With {.Name = "lbl_SlurryDataPoints", .Text = "Number of Data Points:"}
        Me.lbl_SlurryPumpCurve = New System.Windows.Forms.Label With {.Name = "lbl_SlurryPumpCurve", .Text = "Pump Curve:"}
        Me.lbl_SlurryWaterSystemCurve = New System.Windows.Forms.Label With {.Name = "lbl_SlurryWaterSystemCurve", .Text = "Water System Curve:"}
        Me.lbl_XTSParameters = New AFTTableLayoutLabelWithButton With {.Name = "lbl_XTSParameters", .Text = "Parameters:"}
        Me.lbl_XTSTypes = New System.Windows.Forms.Label With {.Name = "lbl_XTSTypes", .Text = "Object Type:"}
        Me.pnl_XTSObjectsRight = New System.Windows.Forms.Panel With {.Name = "pnl_XTSObjectsRight"}
        Me.pnl_XTSObjectsCommands = New System.Windows.Forms.Panel With {.Name = "pnl_XTSObjectsCommands"}
        Me.lbl_XTSDesignAlerts = New System.Windows.Forms.Label With {.Name = "lbl_XTSDesignAlerts", .Text = "Design Alerts:"}
        Me.pnl_XTSObjectsLeft = New System.Windows.Forms.Panel With {.Name = "pnl_XTSObjectsLeft"}
        Me.pnl_XTSTimeRange = New System.Windows.Forms.Panel With {.Name = "pnl_XTSTimeRange"}
        Me.pnl_XTSTimeRangeOption = New System.Windows.Forms.Panel With {.Name = "pnl_XTSTimeRangeOption"}
        Me.lbl_XTSParameterFilter = New System.Windows.Forms.Label With {.Name = "lbl_XTSParameterFilter", .Text = "Parameter Filter:"}
        Me.lbl_XTSTimeRange = New System.Windows.Forms.Label With {.Name = "lbl_XTSTimeRange", .Text = "Time Frame:"}
        Me.cmb_XTSParameterFilter = New System.Windows.Forms.ComboBox With {.Name = "cmb_XTSParameterFilter"}
        Me.pnl_ProfilePipes = New System.Windows.Forms.Panel With {.Name = "pnl_ProfilePipes"}
        Me.pnl_GradelinePipes = New System.Windows.Forms.Panel With {.Name = "pnl_GradelinePipes"}
        Me.pnl_SolutionsPipes = New System.Windows.Forms.Panel With {.Name = "pnl_SolutionsPipes"}
        Me.btn_Close = New System.Windows.Forms.Button With {.Name = "btn_Close", .Text = "Close"}
        Me.pnl_PVSControlValves = New System.Windows.Forms.Panel With {.Name = "pnl_PVSControlValves"}
        Me.pnl_Apply = New System.Windows.Forms.TableLayoutPanel With {.Name = "pnl_Apply"}
        Me.lbl_Error = New System.Windows.Forms.Label With {.Name = "lbl_Error", .Text = "", .ForeColor = Color.Red, .Visible = False}
        Me.tl_Profile = New AFTTableLayout With {.Name = "tl_Profile", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_Gradeline = New AFTTableLayout With {.Name = "tl_Gradeline", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_PvS = New AFTTableLayout With {.Name = "tl_PvS", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_XTS = New AFTTableLayout With {.Name = "tl_XTS", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_System = New AFTTableLayout With {.Name = "tl_System", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_Slurry = New AFTTableLayout With {.Name = "tl_Slurry", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.tl_Solutions = New AFTTableLayout With {.Name = "tl_Solutions", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.pnl_PVS = New System.Windows.Forms.Panel With {.Name = "pnl_PVS", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_SystemCurve = New System.Windows.Forms.Panel With {.Name = "pnl_SystemCurve", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_Profile = New System.Windows.Forms.Panel With {.Name = "pnl_Profile", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_Gradeline = New System.Windows.Forms.Panel With {.Name = "pnl_Gradeline", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_Solutions = New System.Windows.Forms.Panel With {.Name = "pnl_Solutions", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_XTS = New System.Windows.Forms.Panel With {.Name = "pnl_XTS", .Dock = DockStyle.Top, .AutoSize = True}
        Me.pnl_Slurry = New System.Windows.Forms.Panel With {.Name = "pnl_Slurry", .Dock = DockStyle.Top, .AutoSize = True}
        Me.Panel5 = New System.Windows.Forms.Panel With {.Name = "Panel5"}
        Me.pnl_TransientPipe = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipe", .Dock = DockStyle.Top, .AutoSize = True}
        Me.tl_TransientPipe = New AFTTableLayout With {.Name = "tl_TransientPipe", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.lbl_TransientPipeDesignAlerts = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeDesignAlerts", .Text = "Design Alerts:"}
        Me.lbl_TransientPipeParameterY1 = New AFTTableLayoutLabelWithButton With {.Name = "lbl_TransientPipeParameterY1", .Text = "Parameters:"}
        Me.pnl_TransientPipeSelect = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeSelect"}
        Me.pnl_TransientPipeSelectBtns = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeSelectBtns"}
        Me.lbl_TransientPipeSelect = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeSelect", .Text = "Pipe Stations:"}
        Me.pnl_TransientPipeSelected = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeSelected"}
        Me.lbl_TransientPipePipeStation = New System.Windows.Forms.Panel With {.Name = "lbl_TransientPipePipeStation"}
        Me.lbl_TransientPipeTimeFrame = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeTimeFrame", .Text = "Time Frame:"}
        Me.pnl_TransientPipeTimes = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeTimes"}
        Me.pnl_TransientJunction = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunction", .Dock = DockStyle.Top, .AutoSize = True}
        Me.tl_TransientJunctions = New AFTTableLayout With {.Name = "tl_TransientJunctions", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.lbl_TransientJunctionsDesignAlerts = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsDesignAlerts", .Text = "Design Alerts:"}
        Me.lbl_TransientJunctionsParameterY1 = New AFTTableLayoutLabelWithButton With {.Name = "lbl_TransientJunctionsParameterY1", .Text = "Parameters:"}
        Me.lbl_TransientJunctionsTimeFrame = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsTimeFrame", .Text = "Time Frame:"}
        Me.pnl_TransientJunctionsSelect = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsSelect"}
        Me.pnl_TransientJunctionsBtns = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsBtns"}
        Me.pnl_TransientJunctionsSelected = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsSelected"}
        Me.pnl_TransientJunctionsTimeAuto = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsTimeAuto"}
        Me.pnl_ForcesAll = New System.Windows.Forms.Panel With {.Name = "pnl_ForcesAll", .Dock = DockStyle.Top, .AutoSize = True}
        Me.tl_Forces = New AFTTableLayout With {.Name = "tl_Forces", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.lbl_ForcesTimeFrame = New System.Windows.Forms.Label With {.Name = "lbl_ForcesTimeFrame", .Text = "Time Frame:"}
        Me.Panel28 = New System.Windows.Forms.Panel With {.Name = "Panel28"}
        Me.pnl_ForceSelected = New System.Windows.Forms.Panel With {.Name = "pnl_ForceSelected"}
        Me.pnl_Forces = New System.Windows.Forms.Panel With {.Name = "pnl_Forces"}
        Me.lbl_ForcesSets = New System.Windows.Forms.Label With {.Name = "lbl_ForcesSets", .Text = "Force Sets:"}
        Me.pnl_ForcesBtns = New System.Windows.Forms.Panel With {.Name = "pnl_ForcesBtns"}
        Me.btn_ForcesInvert = New System.Windows.Forms.Button With {.Name = "btn_ForcesInvert", .Text = "Invert"}
        Me.btn_ForcesNone = New System.Windows.Forms.Button With {.Name = "btn_ForcesNone", .Text = "None"}
        Me.btn_ForcesAll = New System.Windows.Forms.Button With {.Name = "btn_ForcesAll", .Text = "All"}
        Me.btn_ForcesDetails = New System.Windows.Forms.Button With {.Name = "btn_ForcesDetails", .Text = "Details..."}
        Me.pnl_ForceWarningsList = New System.Windows.Forms.Panel With {.Name = "pnl_ForceWarningsList"}
        Me.pnl_ForcesWarnings = New System.Windows.Forms.Panel With {.Name = "pnl_ForcesWarnings"}
        Me.lbl_ForcesWarningsHeader = New System.Windows.Forms.Label With {.Name = "lbl_ForcesWarningsHeader", .Text = "Warnings:"}
        Me.lbl_ForcesComponents = New System.Windows.Forms.Label With {.Name = "lbl_ForcesComponents", .Text = "Components:"}
        Me.pnl_ForceComponentsChk = New System.Windows.Forms.Panel With {.Name = "pnl_ForceComponentsChk"}
        Me.lbl_PVSNeglectPressure = New System.Windows.Forms.Label With {.Name = "lbl_PVSNeglectPressure", .Visible = False}
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_TransientPipeY1 = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeY1"}
        Me.pnl_TransientPipeY2 = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeY2"}
        Me.RenveviaTableLayout1 = New AFTTableLayout With {.Name = "RenveviaTableLayout1"}
        Me.pnl_TransientJctY2 = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJctY2"}
        Me.pnl_TransientJctY1 = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJctY1"}
        Me.tl_TransientJctTop = New AFTTableLayout With {.Name = "tl_TransientJctTop"}
        Me.Panel11 = New System.Windows.Forms.Panel With {.Name = "Panel11"}
        Me.lbl_TransientJunctions = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctions", .Text = "Selected Junctions:"}
        Me.lbl_TransientJunctionsSelect = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsSelect", .Text = "Junctions:"}
        Me.pnl_ProfileParameterY2 = New System.Windows.Forms.Panel With {.Name = "pnl_ProfileParameterY2"}
        Me.pnl_ProfileParameterY1 = New System.Windows.Forms.Panel With {.Name = "pnl_ProfileParameterY1"}
        Me.pnl_XTSParameterY2 = New System.Windows.Forms.Panel With {.Name = "pnl_XTSParameterY2"}
        Me.pnl_XTSParameterY = New System.Windows.Forms.Panel With {.Name = "pnl_XTSParameterY"}
        Me.tvw_TransientPipeParameters = New GraphDataMultiGraph_Form With {.Name = "tvw_TransientPipeParameters", .Size = New Size(600, 220)}
        Me.tvw_TransientJunctionParameters = New GraphDataMultiGraph_Form With {.Name = "tvw_TransientJunctionParameters", .Size = New Size(600, 220)}
        Me.pnl_ProfileAnimate = New System.Windows.Forms.Panel With {.Name = "pnl_ProfileAnimate"}
        Me.Opt_ProfileAnimateSolver = New System.Windows.Forms.RadioButton With {.Name = "Opt_ProfileAnimateSolver", .Text = "Solver"}
        Me.Opt_ProfileAnimateOutput = New System.Windows.Forms.RadioButton With {.Name = "Opt_ProfileAnimateOutput", .Text = "Output File"}
        Me.opt_ProfileAnimateNone = New System.Windows.Forms.RadioButton With {.Name = "opt_ProfileAnimateNone", .Text = "None"}
        Me.lbl_ProfileAnimationTimeUnits = New System.Windows.Forms.Label With {.Name = "lbl_ProfileAnimationTimeUnits", .Text = "Animation Time Units:"}
        Me.cmb_ProfileAnimationTimeUnits = New AFTUnitComboBox With {.Name = "cmb_ProfileAnimationTimeUnits"}
        Me.pnl_GradelineAnimate = New System.Windows.Forms.Panel With {.Name = "pnl_GradelineAnimate"}
        Me.OPT_GradelineAnimateSolver = New System.Windows.Forms.RadioButton With {.Name = "OPT_GradelineAnimateSolver", .Text = "Solver"}
        Me.OPT_GradelineAnimateOutput = New System.Windows.Forms.RadioButton With {.Name = "OPT_GradelineAnimateOutput", .Text = "Output File"}
        Me.OPT_GradelineAnimateNone = New System.Windows.Forms.RadioButton With {.Name = "OPT_GradelineAnimateNone", .Text = "None"}
        Me.pnl_GradelineMaxMin = New System.Windows.Forms.Panel With {.Name = "pnl_GradelineMaxMin"}
        Me.cmb_GradelineAnimationTimeUnits = New AFTUnitComboBox With {.Name = "cmb_GradelineAnimationTimeUnits"}
        Me.lbl_GradelineAnimationTimeUnits = New System.Windows.Forms.Label With {.Name = "lbl_GradelineAnimationTimeUnits", .Text = "Animation Time Units:"}
        Me.lbl_TransientPipeSelectPipeStationsHeader = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeSelectPipeStationsHeader", .Text = "Select a station and click Add, or double-click it."}
        Me.tl_TransientPipeTimes = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_TransientPipeTimes", .AutoSize = True, .ColumnCount = 4}
        Me.lbl_TransientJunctionTimes = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionTimes", .Text = "Start / Stop Time:"}
        Me.tl_TransientJunctionTimes = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_TransientJunctionTimes", .AutoSize = True, .ColumnCount = 4}
        Me.tvw_ProfileParameters = New GraphDataMultiGraph_Form With {.Name = "tvw_ProfileParameters", .Size = New Size(600, 220)}
        Me.tl_ForcesTimes = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_ForcesTimes", .AutoSize = True, .ColumnCount = 4}
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel With {.Name = "TableLayoutPanel1"}
        Me.TextBox1 = New System.Windows.Forms.TextBox With {.Name = "TextBox1"}
        Me.TextBox2 = New System.Windows.Forms.TextBox With {.Name = "TextBox2"}
        Me.lbl_ForcesYUnitsY2 = New System.Windows.Forms.Label With {.Name = "lbl_ForcesYUnitsY2", .Text = "Y2 Force Units:"}
        Me.Panel3 = New System.Windows.Forms.Panel With {.Name = "Panel3"}
        Me.Label1 = New System.Windows.Forms.Label With {.Name = "Label1", .Text = "Label1"}
        Me.Label2 = New System.Windows.Forms.Label With {.Name = "Label2", .Text = "Label2"}
        Me.mnu_Generate = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mnu_Generate"}
        Me.mnuGenerateReset = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mnuGenerateReset", .Text = "Generate (Reset Formatting)"}
        Me.mnuGenerate = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mnuGenerate", .Text = "Generate"}
        Me.tl_PvSFlowRateUser = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_PvSFlowRateUser", .AutoSize = True, .ColumnCount = 4}
        Me.lbl_PvSFlowRateUser = New System.Windows.Forms.Label With {.Name = "lbl_PvSFlowRateUser", .Text = "Flow Rate Start/End:", .AutoSize = True}
        Me.pnl_SolutionsParameter = New System.Windows.Forms.Panel With {.Name = "pnl_SolutionsParameter"}
        Me.Panel6 = New System.Windows.Forms.Panel With {.Name = "Panel6"}
        Me.Panel7 = New System.Windows.Forms.Panel With {.Name = "Panel7"}
        Me.Panel8 = New System.Windows.Forms.Panel With {.Name = "Panel8"}
        Me.Panel10 = New System.Windows.Forms.Panel With {.Name = "Panel10"}
        Me.Label3 = New System.Windows.Forms.Label With {.Name = "Label3", .Text = "Label3"}
        Me.Label5 = New System.Windows.Forms.Label With {.Name = "Label5", .Text = "Label5"}
        Me.tvw_XTSParameters = New GraphDataMultiGraph_Form With {.Name = "tvw_XTSParameters", .Size = New Size(260, 200)}
        Me.lbl_XTSTimes = New System.Windows.Forms.Label With {.Name = "lbl_XTSTimes", .Text = "Start / Stop Time:"}
        Me.tl_XTSTimes = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_XTSTimes", .AutoSize = True, .ColumnCount = 4}
        Me.lbl_Stacked = New System.Windows.Forms.Label With {.Name = "lbl_Stacked", .Text = "lbl Stacked", .Visible = False}
        Me.tab_PFA = New DevExpress.XtraTab.XtraTabPage With {.Name = "tab_PFA", .Text = "Pulsation", .AutoScroll = True}
        Me.Panel9 = New System.Windows.Forms.Panel With {.Name = "Panel9", .Dock = DockStyle.Top, .AutoSize = True}
        Me.RenveviaTableLayout4 = New AFTTableLayout With {.Name = "RenveviaTableLayout4", .Dock = DockStyle.Top, .Width = 560, .AutoSize = True, .ColumnCount = 4, .GrowStyle = TableLayoutPanelGrowStyle.AddRows}
        Me.lbl_PFAPipeStationSelect = New System.Windows.Forms.Label With {.Name = "lbl_PFAPipeStationSelect", .Text = "Pipe Stations:"}
        Me.pnl_PFAPipeStationSelected = New System.Windows.Forms.Panel With {.Name = "pnl_PFAPipeStationSelected"}
        Me.lbl_PFAPipeStationSelectedStationHeader = New System.Windows.Forms.Label With {.Name = "lbl_PFAPipeStationSelectedStationHeader", .Text = "Station", .AutoSize = True}
        Me.lbl_PFAPipeStationSelectedPipeHeader = New System.Windows.Forms.Label With {.Name = "lbl_PFAPipeStationSelectedPipeHeader", .Text = "Pipe", .AutoSize = True}
        Me.lbl_PFAPressureUnits = New System.Windows.Forms.Label With {.Name = "lbl_PFAPressureUnits", .Text = "Pressure Units:"}
        Me.lbl_PFAPipeStationExisting = New System.Windows.Forms.Label With {.Name = "lbl_PFAPipeStationExisting", .Text = "Select a station and click Add, or double-click it."}
        Me.lbl_PFAPipeStationSelected = New System.Windows.Forms.Label With {.Name = "lbl_PFAPipeStationSelected", .Text = "Selected Stations:"}
        Me.pnl_PFAPipeStationSelect = New System.Windows.Forms.Panel With {.Name = "pnl_PFAPipeStationSelect"}
        Me.pnl_PFAPipeStationSelectCmds = New System.Windows.Forms.Panel With {.Name = "pnl_PFAPipeStationSelectCmds"}
        Me.btn_PFAPipeStationSelectRemoveAll = New System.Windows.Forms.Button With {.Name = "btn_PFAPipeStationSelectRemoveAll", .Text = "Remove All"}
        Me.btn_PFAPipeStationSelectRemove = New System.Windows.Forms.Button With {.Name = "btn_PFAPipeStationSelectRemove", .Text = "Remove"}
        Me.btn_PFAPipeStationSelectAdd = New System.Windows.Forms.Button With {.Name = "btn_PFAPipeStationSelectAdd", .Text = "Add"}
        Me.pnl_PFAPipeStationSelectedList = New System.Windows.Forms.Panel With {.Name = "pnl_PFAPipeStationSelectedList"}
        Me.mnuSeparator = New System.Windows.Forms.ToolStripSeparator With {.Name = "mnuSeparator"}
        Me.mnuGenerateToCSVFile = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mnuGenerateToCSVFile", .Text = "Generate to CSV File..."}
        Me.btn_PFAPipeStationSelectAddAll = New System.Windows.Forms.Button With {.Name = "btn_PFAPipeStationSelectAddAll", .Text = "Add All"}
        Me.btn_PFA_Group = New System.Windows.Forms.Button With {.Name = "btn_PFA_Group", .Text = "Add Group"}
        Me.cmGroups = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "cmGroups"}
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem2", .Text = "Tool Strip Menu Item2"}
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem3", .Text = "Tool Strip Menu Item3"}
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem With {.Name = "ToolStripMenuItem4", .Text = "Tool Strip Menu Item4"}
        Me.Label4 = New System.Windows.Forms.Label With {.Name = "Label4", .Text = "Label4"}
        Me.lbl_PvSShowCompositePumpCurves = New System.Windows.Forms.Label With {.Name = "lbl_PvSShowCompositePumpCurves", .Text = "Show Composite Pump Curve", .AutoSize = True}
        Me.tvw_PVSMultiPump = New GraphDataMultiPump_Form With {.Name = "tvw_PVSMultiPump", .Size = New Size(420, 200)}
        Me.tl_PVSTop = New AFTTableLayout With {.Name = "tl_PVSTop"}
        Me.pnl_PvSXUnits = New System.Windows.Forms.Panel With {.Name = "pnl_PvSXUnits"}
        Me.cmb_PVSFlowType = New System.Windows.Forms.ComboBox With {.Name = "cmb_PVSFlowType"}
        Me.pnl_PvSYUnits = New System.Windows.Forms.Panel With {.Name = "pnl_PvSYUnits"}
        Me.cmb_PvSPressureType = New System.Windows.Forms.ComboBox With {.Name = "cmb_PvSPressureType"}
        Me.lbl_PvSFlowType = New System.Windows.Forms.Label With {.Name = "lbl_PvSFlowType", .Text = "Flow Type:", .AutoSize = True}
        Me.lbl_PvSPressureType = New System.Windows.Forms.Label With {.Name = "lbl_PvSPressureType", .Text = "Pressure Type:", .AutoSize = True}
        Me.cmb_PvSCurveType = New System.Windows.Forms.ComboBox With {.Name = "cmb_PvSCurveType"}
        Me.lbl_PVSCurveType = New System.Windows.Forms.Label With {.Name = "lbl_PVSCurveType", .Text = "Curve Type:", .AutoSize = True}
        Me.lbl_PVSPORAOR = New System.Windows.Forms.Label With {.Name = "lbl_PVSPORAOR", .Text = "POR / AOR:", .AutoSize = True}
        Me.pnl_PVSPORAORChecks = New System.Windows.Forms.Panel With {.Name = "pnl_PVSPORAORChecks"}
        Me.btn_ProfileScenario = New AFTButtonSplit With {.Name = "btn_ProfileScenario", .Text = "Scenarios", .Width = 90}
        Me.pnl_TransientPipeScenarios = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeScenarios"}
        Me.pnl_TransientPipeScenario = New System.Windows.Forms.Panel With {.Name = "pnl_TransientPipeScenario"}
        Me.lbl_TransientPipeScenarios = New System.Windows.Forms.Label With {.Name = "lbl_TransientPipeScenarios", .Text = "Current Only"}
        Me.lbl_ProfileScenario = New System.Windows.Forms.Label With {.Name = "lbl_ProfileScenario", .Text = "Current Only"}
        Me.pnl_TransientJunctionsScenarios = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJunctionsScenarios"}
        Me.btn_TransientJunctionsScenario = New AFTButtonSplit With {.Name = "btn_TransientJunctionsScenario", .Text = "Scenarios", .Width = 90}
        Me.pnl_TransientJctScenario = New System.Windows.Forms.Panel With {.Name = "pnl_TransientJctScenario"}
        Me.lbl_TransientJunctionsScenario = New System.Windows.Forms.Label With {.Name = "lbl_TransientJunctionsScenario", .Text = "Current Only"}
        Me.pnl_ForcesScenarios = New System.Windows.Forms.Panel With {.Name = "pnl_ForcesScenarios"}
        Me.btn_ForcesScenario = New AFTButtonSplit With {.Name = "btn_ForcesScenario", .Text = "Scenarios", .Width = 90}
        Me.pnl_ForcesScenario = New System.Windows.Forms.Panel With {.Name = "pnl_ForcesScenario"}
        Me.lbl_ForcesScenario = New System.Windows.Forms.Label With {.Name = "lbl_ForcesScenario", .Text = "Current Only"}
        Me.pnl_ProfileScenarios = New System.Windows.Forms.Panel With {.Name = "pnl_ProfileScenarios"}
        Me.pnl_ProfileScenario = New System.Windows.Forms.Panel With {.Name = "pnl_ProfileScenario"}
        Me.lbl_SlurryError = New System.Windows.Forms.Label With {.Name = "lbl_SlurryError", .Text = ""}
        Me.tl_SlurryRange = New System.Windows.Forms.TableLayoutPanel With {.Name = "tl_SlurryRange", .AutoSize = True, .ColumnCount = 4}
        Me.btn_TransientPipeScenarios = New AFTButtonSplit With {.Name = "btn_TransientPipeScenarios", .Text = "Scenarios", .Width = 90}
        Me.mnuMultiScenario = New System.Windows.Forms.ContextMenuStrip(Me.components) With {.Name = "mnuMultiScenario"}
        Me.mSelectScenario = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mSelectScenario", .Text = "Select Scenario"}
        Me.mCurrentScenarioOnly = New System.Windows.Forms.ToolStripMenuItem With {.Name = "mCurrentScenarioOnly", .Text = "Current Scenario Only"}
        Me.pnl_XTSScenarios = New System.Windows.Forms.Panel With {.Name = "pnl_XTSScenarios"}
        Me.btn_XTSScenario = New AFTButtonSplit With {.Name = "btn_XTSScenario", .Text = "Scenarios"}
        Me.pnl_XTSScenario = New System.Windows.Forms.Panel With {.Name = "pnl_XTSScenario"}
        Me.lbl_XTSScenario = New System.Windows.Forms.Label With {.Name = "lbl_XTSScenario", .Text = "Current Only"}
        Me.SuspendLayout()
        Place(Me.tl_XTSTimes, Me.txt_XTSTimeRangeStart, Me.txt_XTSTimeRangeStop)
        Place(Me.tl_TransientPipeTimes, Me.txt_TransientPipeStartTime, Me.txt_TransientPipeStoptime)
        Place(Me.tl_TransientJunctionTimes, Me.txt_TransientJunctionsStartTime, Me.txt_TransientJunctionsStoptime)
        Place(Me.tl_ForcesTimes, Me.txt_StartTimeForce, Me.txt_Stoptimeforce)
        Place(Me.tl_PvSFlowRateUser, Me.lbl_PvSFlowRateUser, Me.txt_PvSFlowStart, Me.txt_PvSFlowEnd, Me.lbl_PvSFlowStartUnits)
        Place(Me.tl_SlurryRange, Me.lbl_SlurryStart, Me.txt_SlurryStart, Me.txt_SlurryEnd)
        ' The transient pipe, transient junction, profile and forces pages: each label beside its control in
        ' the page's table (PlaceRows), the lists' buttons and the time frame options in their panels; the
        ' parameter combos of older graph sets (GraphParamsLoad fills them, the parameter trees draw the
        ' graphs) stay in their hidden panels, as ReInit hides the profile page's
        PutButtons(Me.pnl_TransientPipeSelectBtns, Me.btn_TransientPipeSelectAddPipe, Me.btn_TransientPipeSelectRemovePipe, Me.btn_TransientPipeSelectClearPipes)
        ' the selected stations' list under its Pipe and Station headings
        Put(Me.lbl_TransientPipePipeStation, Me.lbl_TransientPipePipe, 3, 2)
        Put(Me.lbl_TransientPipePipeStation, Me.lbl_TransientPipeSection, 52, 2)
        Put(Me.lbl_TransientPipePipeStation, Me.lst_TransientPipeSections, 0, 20)
        Me.lbl_TransientPipePipeStation.Size = New Size(222, 130)
        Place(Me.pnl_TransientPipeTimeFrame, Me.opt_TransientPipeStartStoptimeAllTimes, Me.opt_TransientPipeStartStoptimeUserSpecified)
        Place(Me.pnl_TransientPipeY1, Me.cmb_TransientPipeParameters, Me.cmb_TransientPipeYUnits, Me.lbl_TransientPipeDesignAlerts, Me.CHK_TransientPipeDesignAlerts)
        Place(Me.pnl_TransientPipeY2, Me.lbl_TransientPipeParameterY2, Me.cmb_TransientPipeParametersY2, Me.cmb_TransientPipeYUnitsY2)
        Me.pnl_TransientPipeY1.Visible = False : Me.pnl_TransientPipeY2.Visible = False
        PlaceRows(Me.tl_TransientPipe, {
            New Control() {Nothing, Me.lbl_TransientPipeSelect, Nothing, Me.lbl_TransientPipeSectionHeader},
            New Control() {Nothing, Me.TVW_TransientPipeSelect, Me.pnl_TransientPipeSelectBtns, Me.lbl_TransientPipePipeStation},
            New Control() {Nothing, Me.lbl_TransientPipeSelectPipeStationsHeader},
            New Control() {Me.lbl_TransientPipeParameterY1},
            New Control() {Me.tvw_TransientPipeParameters},
            New Control() {Me.lbl_TransientPipeXUnits, Me.cmb_TransientPipeXUnits},
            New Control() {Me.lbl_TransientPipeTimeFrame, Me.pnl_TransientPipeTimeFrame},
            New Control() {Me.lbl_TransientPipeTimes, Me.tl_TransientPipeTimes},
            New Control() {Me.pnl_TransientPipeScenario, Me.pnl_TransientPipeScenarios},
            New Control() {Me.pnl_TransientPipeY1, Me.pnl_TransientPipeY2}})
        Place(Me.pnl_TransientPipeScenario, Me.btn_TransientPipeScenarios)
        Place(Me.pnl_TransientPipeScenarios, Me.lbl_TransientPipeScenarios)
        Me.pnl_TransientPipe.Controls.Add(Me.tl_TransientPipe)
        Me.tab_TransientPipe.Controls.Add(Me.pnl_TransientPipe)
        PutButtons(Me.pnl_TransientJunctionsBtns, Me.btn_TransientJunctionsAddJunction, Me.btn_TransientJunctionsRemoveJunction, Me.btn_TransientJunctionsClearJunctions)
        Place(Me.pnl_TransientJunctionsTimeFrame, Me.opt_TransientJunctionsTimeAllTimes, Me.opt_TransientJunctionsTimeUserSpecified)
        Place(Me.pnl_TransientJctY1, Me.cmb_TransientJunctionsParameter, Me.cmb_TransientJunctionsYUnits, Me.lbl_TransientJunctionsDesignAlerts, Me.chk_TransientJunctionsDesignAlerts)
        Place(Me.pnl_TransientJctY2, Me.lbl_TransientJunctionsParameterY2, Me.cmb_TransientJunctionsParameterY2, Me.cmb_TransientJunctionsY2Units)
        Me.pnl_TransientJctY1.Visible = False : Me.pnl_TransientJctY2.Visible = False
        Place(Me.pnl_TransientJctScenario, Me.btn_TransientJunctionsScenario)
        Place(Me.pnl_TransientJunctionsScenarios, Me.lbl_TransientJunctionsScenario)
        PlaceRows(Me.tl_TransientJunctions, {
            New Control() {Nothing, Me.lbl_TransientJunctionsSelect, Nothing, Me.lbl_TransientJunctions},
            New Control() {Nothing, Me.lst_TransientJunctionsSelect, Me.pnl_TransientJunctionsBtns, Me.lst_TransientJunctions},
            New Control() {Me.lbl_TransientJunctionsParameterY1},
            New Control() {Me.tvw_TransientJunctionParameters},
            New Control() {Me.lbl_TransientJunctionsXUnits, Me.cmb_TransientJunctionsXUnits},
            New Control() {Me.lbl_TransientJunctionsTimeFrame, Me.pnl_TransientJunctionsTimeFrame},
            New Control() {Me.lbl_TransientJunctionTimes, Me.tl_TransientJunctionTimes},
            New Control() {Me.pnl_TransientJctScenario, Me.pnl_TransientJunctionsScenarios},
            New Control() {Me.pnl_TransientJctY1, Me.pnl_TransientJctY2}})
        Me.pnl_TransientJunction.Controls.Add(Me.tl_TransientJunctions)
        Me.tab_TransientJct.Controls.Add(Me.pnl_TransientJunction)
        ' The force pairs' grid and its commands show in a pop-up from Details (Button7_Click), which puts
        ' the panel back hidden when it closes; the warnings show only when there are some
        Place(Me.Panel28, Me.opt_DisplayPairs_ShowAll, Me.opt_DisplayPairs_ShowApplied, Me.btn_SelectGridPair_All, Me.btn_SelectGridPair_None, Me.btn_SelectGridPair_Invert, Me.Button1)
        Me.Panel28.Dock = DockStyle.Top : Me.GRD_ForcesGraphData.Dock = DockStyle.Fill
        Me.pnl_ForceGrid.Controls.AddRange(New Control() {Me.GRD_ForcesGraphData, Me.Panel28})
        Me.pnl_ForceGrid.Visible = False : Me.pnl_ForceGrid.Dock = DockStyle.Top
        Place(Me.pnl_ForcesBtns, Me.btn_ForcesAll, Me.btn_ForcesNone, Me.btn_ForcesInvert, Me.btn_ForcesDetails)
        Place(Me.pnl_ForceComponentsChk, Me.chk_ForcesComponentsMomentum, Me.chk_ForcesComponentsFriction, Me.btn_ForcesComponentsIncludeFrictionHelp, Me.btn_ForcesComponentsDefault)
        Place(Me.frm_TimeFrameForce, Me.opt_StartStoptimeForce_AllTimes, Me.opt_StartStoptimeForce_UserSpecified)
        Place(Me.pnl_ForcesWarnings, Me.lbl_ForcesWarningsHeader, Me.btn_ForcesWarningHelp)
        Place(Me.pnl_ForceWarningsList, Me.lst_ForceWarnings)
        Place(Me.pnl_ForcesScenario, Me.btn_ForcesScenario)
        Place(Me.pnl_ForcesScenarios, Me.lbl_ForcesScenario)
        PlaceRows(Me.tl_Forces, {
            New Control() {Me.lbl_ForcesSets, Me.chklst_Forces},
            New Control() {Nothing, Me.pnl_ForcesBtns},
            New Control() {Me.lbl_ForcesComponents, Me.pnl_ForceComponentsChk},
            New Control() {Me.lbl_ForcesXUnits, Me.cmb_XUnits_Forces},
            New Control() {Me.lbl_ForcesYUnits, Me.cmb_YUnits_Forces},
            New Control() {Me.lbl_ForcesYUnitsY2, Me.cmb_YUnits_ForcesY2},
            New Control() {Me.lbl_ForcesTimeFrame, Me.frm_TimeFrameForce},
            New Control() {Me.lbl_ForcesTimes, Me.tl_ForcesTimes},
            New Control() {Me.pnl_ForcesWarnings, Me.pnl_ForceWarningsList},
            New Control() {Me.pnl_ForcesScenario, Me.pnl_ForcesScenarios}})
        Me.pnl_ForcesAll.Controls.Add(Me.pnl_ForceGrid)
        Me.pnl_ForcesAll.Controls.Add(Me.tl_Forces)
        Me.tab_Forces.Controls.Add(Me.pnl_ForcesAll)
        Place(Me.tl_XTS, Me.cmb_XTSYUnits, Me.chklst_XTSObjects, Me.cmb_XTSTypes, Me.cmb_XTSParameterY, Me.cmb_XTSParameterY2, Me.cmb_XTSY2Units, Me.cmb_XTSXUnits, Me.opt_XTSTimeRange_UserSpecified, Me.opt_XTSTimeRange_AllTimes, Me.chk_XTSDesignAlerts, Me.btn_XTSObjects_Special, Me.btn_XTSObjects_All, Me.btn_XTSObjects_None, Me.btn_XTSObjects_Invert, Me.btn_XTSObjects_Workspace, Me.lbl_XTSObjects, Me.lbl_XTSParameterY2, Me.lbl_XTSXUnits, Me.lbl_XTSParameters, Me.lbl_XTSTypes, Me.lbl_XTSDesignAlerts, Me.lbl_XTSParameterFilter, Me.lbl_XTSTimeRange, Me.cmb_XTSParameterFilter, Me.tvw_XTSParameters, Me.lbl_XTSTimes, Me.tl_XTSTimes, Me.btn_XTSScenario, Me.lbl_XTSScenario, Me.tl_XTSTimes)
        Me.pnl_XTS.Controls.Add(Me.tl_XTS)
        Me.tab_XTS.Controls.Add(Me.pnl_XTS)
        ' The pulsation page as the transient pipe page: the pipe stations' tree, its buttons (Add All adds
        ' a pipe's stations, Add Group those of a Workspace group's pipes) and the selected stations' list
        ' under its Pipe and Station headings, then the units of the amplitude
        PutButtons(Me.pnl_PFAPipeStationSelectCmds, Me.btn_PFAPipeStationSelectAdd, Me.btn_PFAPipeStationSelectAddAll, Me.btn_PFAPipeStationSelectRemove, Me.btn_PFAPipeStationSelectRemoveAll, Me.btn_PFA_Group)
        Put(Me.pnl_PFAPipeStationSelectedList, Me.lbl_PFAPipeStationSelectedPipeHeader, 3, 2)
        Put(Me.pnl_PFAPipeStationSelectedList, Me.lbl_PFAPipeStationSelectedStationHeader, 52, 2)
        Put(Me.pnl_PFAPipeStationSelectedList, Me.lst_PFAPipeStationSelected, 0, 20)
        Me.pnl_PFAPipeStationSelectedList.Size = New Size(222, 130)
        PlaceRows(Me.RenveviaTableLayout4, {
            New Control() {Nothing, Me.lbl_PFAPipeStationSelect, Nothing, Me.lbl_PFAPipeStationSelected},
            New Control() {Nothing, Me.tvw_PFAPipeStationSelect, Me.pnl_PFAPipeStationSelectCmds, Me.pnl_PFAPipeStationSelectedList},
            New Control() {Nothing, Me.lbl_PFAPipeStationExisting},
            New Control() {Me.lbl_PFAPressureUnits, Me.cmb_PFAPressureUnits},
            New Control() {Me.lbl_PFAFlowUnits, Me.cmb_PFAFlowUnits}})
        Me.Panel9.Controls.Add(Me.RenveviaTableLayout4)
        Me.tab_PFA.Controls.Add(Me.Panel9)
        Place(Me.tl_Slurry, Me.cmb_SlurryXUnits, Me.cmb_SlurryYUnits, Me.cmb_SlurryFlowParameter, Me.lbl_SlurryOperatingPoint, Me.lbl_SlurryVsm, Me.lbl_SlurryInverseTime, Me.chk_SlurryShowWaterCurve, Me.cmb_SlurryPressureParameter, Me.cmb_SlurryDataPoints, Me.lbl_SlurryStartSystemCurve, Me.lbl_SlurryOperatingPointHeader, Me.lbl_SlurryVsmHeader, Me.lbl_DataPointsSlurrySystem, Me.chk_SlurryShowPumpCurve, Me.lbl_SlurryFlowParameter, Me.lbl_SlurryPressureParameter, Me.lbl_SlurryDataPoints, Me.lbl_SlurryPumpCurve, Me.lbl_SlurryWaterSystemCurve, Me.lbl_SlurryError, Me.tl_SlurryRange, Me.tl_SlurryRange)
        Me.pnl_Slurry.Controls.Add(Me.tl_Slurry)
        Me.tab_SlurrySystem.Controls.Add(Me.pnl_Slurry)
        ' The pump vs. system page: each label beside its control in a fixed cell (a hidden pair leaves
        ' its cells empty); the lists' All/None buttons and the POR/AOR boxes in their panels
        Place(Me.pnl_PVSPumpsListCommands, Me.btn_PvSSelectAllPumps, Me.btn_PvSSelectNonePumps)
        Place(Me.pnl_PVSControlValvesListCommands, Me.btn_PvSSelectAllControlValves, Me.btn_PvSSelectNoneControlValves)
        Place(Me.pnl_PVSPORAORChecks, Me.chk_PVSAOR, Me.chk_PVSPOR)
        Place(Me.pnl_PvSControlValvesDDLeft, Me.lbl_PvSControlValves)
        ' The flow range options in their panel, from which the window reads the choice, at their text's
        ' size: User Specified under the flow units, past the column of the 220 wide lists and margins
        For Each Opt In {Tuple.Create(Me.opt_PvSFlowRangeAutomatic, 0), Tuple.Create(Me.opt_PvSFlowRangeUser, 226)}
            Put(Me.pnl_PvSFlowRange, Opt.Item1, Opt.Item2, 0, Opt.Item1.PreferredSize.Width, Opt.Item1.PreferredSize.Height)
        Next
        Me.pnl_PvSFlowRange.Size = New Size(Me.opt_PvSFlowRangeUser.Right, Me.opt_PvSFlowRangeUser.Bottom)
        Place(Me.pnl_PVSControlValves, Me.chklst_PvSControlValves)
        PlaceRows(Me.tl_PvS, {
            New Control() {Me.lbl_PVSCurveType, Me.cmb_PvSCurveType},
            New Control() {Me.lbl_PvSGenerationMethod, Me.cmb_PvSGenerationMethod},
            New Control() {Me.lbl_PvSFlowType, Me.cmb_PVSFlowType, Me.cmb_PvSXUnits, Me.btn_PvSCurveGenerationHelp},
            New Control() {Me.lbl_PvSPressureType, Me.cmb_PvSPressureType, Me.cmb_PvSYUnits, Me.lbl_PVSNeglectPressure},
            New Control() {Me.lbl_PvSPumps, Me.lst_PvSSinglePumps, Nothing, Me.lbl_PVSPORAOR},
            New Control() {Nothing, Me.chklst_PvSMultiplePumps, Nothing, Me.pnl_PVSPORAORChecks},
            New Control() {Nothing, Me.pnl_PVSPumpsListCommands},
            New Control() {New System.Windows.Forms.Label With {.Name = "lbl_PvSMultiPump", .Text = "Curves:", .AutoSize = True}, Me.tvw_PVSMultiPump},
            New Control() {Me.lbl_PvSFlowRange, Me.pnl_PvSFlowRange},
            New Control() {Nothing, Me.tl_PvSFlowRateUser},
            New Control() {Me.lbl_PvSDataPoints, Me.cmb_PvSDataPoints, Me.pnl_PvSControlValvesDDLeft, Me.pnl_PVSControlValvesListCommands},
            New Control() {Me.chk_PvSShowIndividualPumpCurves, Me.lbl_PvSShowIndividualPumpCurves, Me.pnl_PVSControlValves},
            New Control() {Me.chk_PvSShowCompositePumpCurves, Me.lbl_PvSShowCompositePumpCurves, Nothing},
            New Control() {Me.chk_PvSShowCompositeEfficiencyCurve, Me.lbl_PvSShowCompositeEfficiencyCurve, Nothing},
            New Control() {Me.chk_PvSValveStateChanges, Me.lbl_PvSValveStateChanges, Nothing}})
        ' The control valves list (three lines high) stands beside the show options, under its caption and All/None
        Me.tl_PvS.SetRowSpan(Me.pnl_PVSControlValves, 4) : Me.tl_PvS.SetColumnSpan(Me.pnl_PVSControlValves, 2)
        Me.pnl_PVS.Controls.Add(Me.tl_PvS)
        ' ResizeMe lets the bottom panel overlap a page's last 33 pixels (its 10 and the title bar's
        ' height, which it counts in the form's): the pages keep them empty
        For Each Page As Panel In New Panel() {Me.pnl_PVS, Me.pnl_TransientPipe, Me.pnl_TransientJunction, Me.pnl_Profile, Me.pnl_ForcesAll, Me.Panel9}
            Page.Padding = New Padding(0, 0, 0, 40)
        Next
        Me.tab_PvS.Controls.Add(Me.pnl_PVS)
        Place(Me.tl_System, Me.cmb_SystemYUnits, Me.cmb_SystemXUnits, Me.chk_SystemValveStateChanges, Me.cmb_SystemDataPoints, Me.LBL_SystemFlowUnits, Me.txt_SystemFlowStart, Me.txt_SystemFlowEnd, Me.lbl_SystemDataPoints, Me.lbl_SystemValveStateChanges, Me.lbl_SystemJunctions, Me.lbl_SystemFlowRate, Me.lbl_SystemPressureType, Me.lbl_SystemFlowType, Me.lbl_SystemSearchMethod, Me.cmb_SystemFlowType, Me.cmb_SystemPressureType, Me.cmb_SystemSearchMethod, Me.cmb_SystemJunctions)
        Me.pnl_SystemCurve.Controls.Add(Me.tl_System)
        Me.tab_SystemCurve.Controls.Add(Me.pnl_SystemCurve)
        Place(Me.tl_Solutions, Me.chklst_SolutionsParameters, Me.cmb_SolutionsXUnits, Me.cmb_SolutionsYUnits, Me.chklst_SolutionsComponents, Me.btn_SolutionsComponentsSelectListSelected_Special, Me.btn_SolutionsComponentsSelectListSelected_All, Me.btn_SolutionsComponentsSelectListSelected_None, Me.btn_SolutionsComponentsSelectListSelected_Invert, Me.btn_SolutionsComponentsSelectListSelected_Workspace, Me.lbl_SolutionsXUnits, Me.lbl_SolutionsYUnits, Me.lbl_SolutionsParameterFilter, Me.lbl_SolutionsComponents, Me.lbl_SolutionsPipesOrJunctions, Me.grd_SolutionsComponents, Me.cmb_SolutionsComponentsFilter, Me.lbl_SolutionsParameters, Me.cmb_SolutionsParameter)
        Me.pnl_Solutions.Controls.Add(Me.tl_Solutions)
        Me.tab_Solutions.Controls.Add(Me.pnl_Solutions)
        Place(Me.pnl_ProfilePipeListCommands, Me.btn_ProfilePipesSelectList_All, Me.btn_ProfilePipesSelectList_None, Me.btn_ProfilePipesSelectList_Invert, Me.btn_ProfilePipesSelectList_Special, Me.btn_ProfilePipesSelectList_Workspace)
        Place(Me.pnl_ProfileAnimate, Me.opt_ProfileAnimateNone, Me.Opt_ProfileAnimateOutput, Me.Opt_ProfileAnimateSolver)
        Place(Me.pnl_ProfileParameterY1, Me.cmb_ProfileParameters, Me.cmb_ProfileYUnits)
        Place(Me.pnl_ProfileParameterY2, Me.cmb_ProfileParametersY2, Me.cmb_ProfileY2Units)
        Place(Me.pnl_ProfileScenario, Me.btn_ProfileScenario)
        Place(Me.pnl_ProfileScenarios, Me.lbl_ProfileScenario)
        PlaceRows(Me.tl_Profile, {
            New Control() {Me.lbl_ProfilePathType, Me.cmb_ProfilePathType},
            New Control() {Me.lbl_ProfilePipes, Me.chklst_ProfilePipes},
            New Control() {Nothing, Me.GRD_ProfilePipes},
            New Control() {Nothing, Me.pnl_ProfilePipeListCommands},
            New Control() {Me.lbl_ProfileParameter, Me.pnl_ProfileParameterY1},
            New Control() {Me.lbl_ProfileParameterY2, Me.pnl_ProfileParameterY2},
            New Control() {Me.tvw_ProfileParameters},
            New Control() {Me.lbl_ProfileMaxMin, Me.cmb_ProfileMaxMin},
            New Control() {Me.lbl_ProfileSteadyState, Me.chk_ProfileSteadyState},
            New Control() {Me.lbl_ProfileDesignAlert, Me.chk_ProfileDesignAlerts},
            New Control() {Me.lbl_ProfileXUnits, Me.cmb_ProfileXUnits},
            New Control() {Me.lbl_ProfileAnimate, Me.pnl_ProfileAnimate},
            New Control() {Me.lbl_ProfileAnimationTimeUnits, Me.cmb_ProfileAnimationTimeUnits},
            New Control() {Me.pnl_ProfileScenario, Me.pnl_ProfileScenarios}})
        Me.pnl_Profile.Controls.Add(Me.tl_Profile)
        Me.tab_Profile.Controls.Add(Me.pnl_Profile)
        Place(Me.tl_Gradeline, Me.cmb_GradelineXUnits, Me.cmb_GradelineYUnits, Me.lbl_GradelineXUnits, Me.lbl_GradelineYUnits, Me.chk_GradelineSteadyState, Me.chklst_GradelineParameters, Me.chklst_GradelinePipes, Me.chk_GradelineDesignAlerts, Me.chk_GradelineMin, Me.chk_GradelineMax, Me.btn_GradelineSelectList_Workspace, Me.btn_GradelineSelectList_Special, Me.GRD_GradelinePipes, Me.btn_GradelineSelectList_Invert, Me.btn_GradelineSelectList_All, Me.btn_GradelineSelectList_None, Me.lbl_GradelinePathType, Me.lbl_GradelineMaxMin, Me.lbl_GradelineAnimate, Me.lbl_GradelineDesignAlert, Me.cmb_GradelinePathType, Me.lbl_GradelineParametersDDLeft, Me.lbl_GradelineSteadyState, Me.OPT_GradelineAnimateSolver, Me.OPT_GradelineAnimateOutput, Me.OPT_GradelineAnimateNone, Me.cmb_GradelineAnimationTimeUnits, Me.lbl_GradelineAnimationTimeUnits)
        Me.pnl_Gradeline.Controls.Add(Me.tl_Gradeline)
        Me.tab_Gradeline.Controls.Add(Me.pnl_Gradeline)
        'The tabs in the order of formusageEnum: ShowGraphTypes takes the selected tab's index as the graph kind
        Me.tab_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tab_PvS, Me.tab_SystemCurve, Me.tab_TransientPipe, Me.tab_TransientJct, Me.tab_Profile, Me.tab_Gradeline, Me.tab_Solutions, Me.tab_XTS, Me.tab_SlurrySystem, Me.tab_Forces, Me.tab_PFA})
        ' Apply in its panel (ResizeMe centres it) and Close at the right, above the error text
        Me.pnl_Apply.Controls.Add(Me.btn_Apply)
        Me.pnl_Apply.Size = New Size(100, 29)
        Me.btn_Close.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.Panel3.Size = New Size(680, 40)
        Put(Me.Panel3, Me.pnl_Apply, 290, 6)
        Put(Me.Panel3, Me.btn_Close, 590, 8)
        Me.Panel3.Dock = DockStyle.Top : Me.Panel3.Height = 40
        Me.pnlBottom.Controls.AddRange(New Control() {Me.lbl_Error, Me.lbl_Stacked, Me.Panel3})
        Me.lbl_Directions.Dock = DockStyle.Fill
        Me.lbl_Directions.Text = "The graph data can be selected once the model has been run."
        Me.mnu_Generate.Items.AddRange(New ToolStripItem() {Me.mnuGenerate, Me.mnuGenerateReset, Me.mnuSeparator, Me.mnuGenerateToCSVFile})
        Me.cmGroups.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.mnuMultiScenario.Items.AddRange(New ToolStripItem() {Me.mSelectScenario, Me.mCurrentScenarioOnly})
        Me.Controls.AddRange(New Control() {Me.tab_Specs, Me.pnlBottom, Me.lbl_Directions})
        '
        'The handlers that name their control but carry no Handles clause
        '
        AddHandler Me.chklst_PvSMultiplePumps.SelectedIndexChanged, AddressOf chklst_PvSMultiplePumps_SelectedIndexChanged
        AddHandler Me.cmb_ProfileParameters.SelectedIndexChanged, AddressOf cmb_ProfileParameters_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsParameter.SelectedIndexChanged, AddressOf cmb_TransientJunctionsParameter_SelectedIndexChanged
        AddHandler Me.cmb_TransientPipeParameters.SelectedIndexChanged, AddressOf cmb_TransientPipeParameters_SelectedIndexChanged
        AddHandler Me.cmb_XTSParameterY.SelectedIndexChanged, AddressOf cmb_XTSParameterY_SelectedIndexChanged
        AddHandler Me.GRD_GradelinePipes.AfterEdit, AddressOf GRD_GradelinePipes_AfterEdit
        AddHandler Me.GRD_GradelinePipes.BeforeEdit, AddressOf GRD_GradelinePipes_BeforeEdit
        AddHandler Me.cmb_PvSCurveType.SelectedIndexChanged, AddressOf cmb_PvSCurveType_SelectedIndexChanged
        AddHandler Me.cmb_PVSFlowType.SelectedIndexChanged, AddressOf cmb_PVSFlowType_SelectedIndexChanged
        AddHandler Me.cmb_PvSPressureType.SelectedIndexChanged, AddressOf cmb_PvSPressureType_SelectedIndexChanged
        AddHandler Me.cmb_ProfilePathType.SelectedIndexChanged, AddressOf cmb_ProfilePathType_SelectedIndexChanged
        AddHandler Me.cmb_XTSParameterFilter.SelectedIndexChanged, AddressOf cmb_XTSParameterFilter_SelectedIndexChanged
        AddHandler Me.cmb_ProfileYUnits.SelectedIndexChanged, AddressOf cmb_ProfileYUnits_SelectedIndexChanged
        AddHandler Me.txt_PvSFlowEnd.TextChanged, AddressOf txt_PvSFlowEnd_TextChanged
        AddHandler Me.txt_PvSFlowStart.TextChanged, AddressOf txt_PvSFlowStart_TextChanged
        AddHandler Me.chk_ProfileSteadyState.CheckedChanged, AddressOf chk_ProfileSteadyState_CheckedChanged
        AddHandler Me.chk_ProfileDesignAlerts.CheckedChanged, AddressOf chk_ProfileDesignAlerts_CheckedChanged
        AddHandler Me.chk_GradelineDesignAlerts.CheckedChanged, AddressOf chk_GradelineDesignAlerts_CheckedChanged
        AddHandler Me.cmb_SystemSearchMethod.SelectedIndexChanged, AddressOf cmb_SystemSearchMethod_SelectedIndexChanged
        AddHandler Me.txt_SystemFlowStart.TextChanged, AddressOf txt_SystemFlowStart_TextChanged
        AddHandler Me.txt_SystemFlowEnd.TextChanged, AddressOf txt_SystemFlowEnd_TextChanged
        AddHandler Me.cmb_SystemJunctions.SelectedIndexChanged, AddressOf cmb_SystemJunctions_SelectedIndexChanged
        AddHandler Me.chk_SystemValveStateChanges.CheckedChanged, AddressOf chk_SystemValveStateChanges_CheckedChanged
        AddHandler Me.cmb_SystemDataPoints.SelectedIndexChanged, AddressOf cmb_SystemDataPoints_SelectedIndexChanged
        AddHandler Me.cmb_SolutionsParameter.SelectedIndexChanged, AddressOf cmb_SolutionsParameter_SelectedIndexChanged
        AddHandler Me.cmb_SlurryPressureParameter.SelectedIndexChanged, AddressOf cmb_SlurryPressureParameter_SelectedIndexChanged
        AddHandler Me.cmb_SlurryFlowParameter.SelectedIndexChanged, AddressOf cmb_SlurryFlowParameter_SelectedIndexChanged
        AddHandler Me.txt_SlurryStart.TextChanged, AddressOf txt_SlurryStart_TextChanged
        AddHandler Me.txt_SlurryEnd.TextChanged, AddressOf txt_SlurryEnd_TextChanged
        AddHandler Me.cmb_SlurryDataPoints.SelectedIndexChanged, AddressOf cmb_SlurryDataPoints_SelectedIndexChanged
        AddHandler Me.chk_SlurryShowWaterCurve.CheckedChanged, AddressOf chk_SlurryShowWaterCurve_CheckedChanged
        AddHandler Me.chk_SlurryShowPumpCurve.CheckedChanged, AddressOf chk_SlurryShowPumpCurve_CheckedChanged
        AddHandler Me.chklst_XTSObjects.ItemCheck, AddressOf chklst_XTSObjects_ItemCheck
        AddHandler Me.txt_XTSTimeRangeStart.TextChanged, AddressOf txt_XTSTimeRangeStart_TextChanged
        AddHandler Me.txt_XTSTimeRangeStop.TextChanged, AddressOf txt_XTSTimeRangeStop_TextChanged
        AddHandler Me.chk_XTSDesignAlerts.CheckedChanged, AddressOf chk_XTSDesignAlerts_CheckedChanged
        AddHandler Me.chklst_Forces.MouseMove, AddressOf chklst_Forces_MouseMove
        AddHandler Me.pnl_Profile.Paint, AddressOf pnl_Profile_Paint
        AddHandler Me.tab_Specs.Click, AddressOf tab_Specs_Click
        AddHandler Me.tab_Specs.SelectedPageChanged, AddressOf TAB_Specs_SelectedIndexChanged
        AddHandler Me.btn_ProfilePipesSelectList_Workspace.Click, AddressOf BTN_SelectListProfile_Workspace_Click
        AddHandler Me.pnl_TransientJunction.Paint, AddressOf pnl_TransientJunction_Paint
        AddHandler Me.lbl_TransientPipeSelect.Click, AddressOf lbl_TransientPipeSelect_Click
        AddHandler Me.Button1.Click, AddressOf Button1_Click
        AddHandler Me.mnuGenerateReset.Click, AddressOf mnuGenerateReset_Click
        AddHandler Me.mnuGenerate.Click, AddressOf mnuGenerate_Click
        AddHandler Me.btn_Apply.Click, AddressOf btnApply_Click
        Me.btn_Apply.SplitMenuStrip = Me.mnu_Generate
        AddHandler Me.tvw_ProfileParameters.Load, AddressOf tvw_ProfileParameters_Load
        AddHandler Me.lbl_Error.Click, AddressOf lbl_Error_Click
        AddHandler Me.lbl_Error.Paint, AddressOf lbl_Error_Paint
        AddHandler Me.lbl_Stacked.Click, AddressOf lbl_Stacked_Click
        AddHandler Me.lbl_Stacked.Paint, AddressOf lbl_Stacked_Paint
        AddHandler Me.tvw_PFAPipeStationSelect.AfterSelect, AddressOf tvw_PFAPipeStationSelect_AfterSelect
        AddHandler Me.tvw_PFAPipeStationSelect.DoubleClick, AddressOf tvw_PFAPipeStationSelect_DoubleClick
        AddHandler Me.tvw_PFAPipeStationSelect.NodeMouseDoubleClick, AddressOf tvw_PFAPipeStationSelect_NodeMouseDoubleClick
        AddHandler Me.btn_PFAPipeStationSelectAdd.Click, AddressOf btn_PFAPipeStationSelectAdd_Click
        AddHandler Me.lst_PFAPipeStationSelected.SelectedIndexChanged, AddressOf lst_PFAPipeStationSelected_SelectedIndexChanged
        AddHandler Me.btn_PFAPipeStationSelectRemove.Click, AddressOf btn_PFAPipeStationSelectRemove_Click
        AddHandler Me.btn_PFAPipeStationSelectRemoveAll.Click, AddressOf btn_PFAPipeStationSelectRemoveAll_Click
        AddHandler Me.mnuGenerateToCSVFile.Click, AddressOf mnuGenerateToCSVFile_Click
        AddHandler Me.btn_PFAPipeStationSelectAddAll.Click, AddressOf btn_PFAPipeStationSelectAddAll_Click
        AddHandler Me.btn_PFA_Group.Click, AddressOf btn_PFA_Group_Click
        AddHandler Me.cmb_PvSXUnits.SelectedIndexChanged, AddressOf cmb_PvSXUnits_SelectedIndexChanged
        AddHandler Me.btn_ForcesComponentsIncludeFrictionHelp.Click, AddressOf btn_ForcesComponentsIncludeFrictionHelp_Click
        AddHandler Me.btn_ForcesWarningHelp.Click, AddressOf btn_ForcesWarningHelp_Click
        AddHandler Me.tab_Forces.VisibleChanged, AddressOf tab_Forces_VisibleChanged
        AddHandler Me.GRD_ForcesGraphData.MouseWheel, AddressOf GRD_ForcesGraphData_MouseWheel
        AddHandler Me.GRD_GradelinePipes.MouseWheel, AddressOf GRD_GradelinePipes_MouseWheel
        AddHandler Me.GRD_ProfilePipes.MouseWheel, AddressOf GRD_ProfilePipes_MouseWheel
        AddHandler Me.chklst_ProfilePipes.ItemCheck, AddressOf chklst_ProfilePipes_ItemCheck
        AddHandler Me.chklst_ProfilePipes.Drawitem, AddressOf chklst_ProfilePipes_Drawitem
        AddHandler Me.btn_Close.Click, AddressOf btnClose_Click
        AddHandler Me.btn_ProfilePipesSelectList_All.Click, AddressOf BTN_SelectListProfile_All_Click
        AddHandler Me.btn_ProfilePipesSelectList_None.Click, AddressOf BTN_SelectListProfile_None_Click
        AddHandler Me.btn_ProfilePipesSelectList_Invert.Click, AddressOf BTN_SelectListProfile_Invert_Click
        AddHandler Me.btn_ProfilePipesSelectList_Special.Click, AddressOf BTN_SelectListProfile_Special_Click
        AddHandler Me.opt_ProfileAnimateNone.CheckedChanged, AddressOf opt_ProfileAnimateCheckChanged
        AddHandler Me.Opt_ProfileAnimateOutput.CheckedChanged, AddressOf opt_ProfileAnimateCheckChanged
        AddHandler Me.Opt_ProfileAnimateSolver.CheckedChanged, AddressOf opt_ProfileAnimateCheckChanged
        AddHandler Me.cmb_ProfileXUnits.SelectedIndexChanged, AddressOf CMB_XUnits_ProfilePath_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsXUnits.SelectedIndexChanged, AddressOf CMB_XUnits_TransientJct_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsYUnits.SelectedIndexChanged, AddressOf CMB_YUnits_TransientJct_SelectedIndexChanged
        ' The forces page: the set list's buttons act on the pairs' grid, which the list mirrors
        AddHandler Me.btn_ForcesAll.Click, AddressOf Button2_Click
        AddHandler Me.btn_ForcesNone.Click, AddressOf Button4_Click
        AddHandler Me.btn_ForcesInvert.Click, AddressOf Button5_Click
        AddHandler Me.btn_ForcesDetails.Click, AddressOf Button7_Click
        AddHandler Me.btn_SelectGridPair_All.Click, AddressOf BTN_SelectGridPair_All_Click
        AddHandler Me.btn_SelectGridPair_None.Click, AddressOf BTN_SelectGridPair_None_Click
        AddHandler Me.btn_SelectGridPair_Invert.Click, AddressOf BTN_SelectGridPair_Invert_Click
        AddHandler Me.opt_DisplayPairs_ShowAll.CheckedChanged, AddressOf OPT_DisplayPairs_ShowAll_CheckedChanged
        AddHandler Me.opt_DisplayPairs_ShowApplied.CheckedChanged, AddressOf OPT_DisplayPairs_ShowApplied_CheckedChanged
        AddHandler Me.opt_StartStoptimeForce_AllTimes.CheckedChanged, AddressOf OPT_StartStopTimeForce_AllTimes_CheckedChanged
        AddHandler Me.opt_StartStoptimeForce_UserSpecified.CheckedChanged, AddressOf OPT_StartStopTimeForce_UserSpecified_CheckedChanged
        AddHandler Me.btn_ForcesComponentsDefault.Click, AddressOf BTN_ForceDefault_Click
        AddHandler Me.chklst_Forces.ItemCheck, AddressOf AftCheckedListBox1_ItemCheck
        AddHandler Me.chklst_Forces.MouseLeave, AddressOf AftCheckedListBox1_MouseLeave
        AddHandler Me.GRD_ForcesGraphData.AfterEdit, AddressOf GRD_ForcePairGraphData_AfterEdit
        AddHandler Me.cmb_XUnits_Forces.SelectedIndexChanged, AddressOf CMB_XUnits_Forces_SelectedIndexChanged
        AddHandler Me.cmb_YUnits_Forces.SelectedIndexChanged, AddressOf CMB_YUnits_Forces_SelectedIndexChanged
        Me.ClientSize = New Size(680, 660)
        Me.Name = "GraphData_Form"
        Me.Text = "Select Graph Data"
        Me.ResumeLayout(False)
    End Sub

    ' Puts a list's buttons one under the other
    Private Sub PutButtons(ByVal Panel As Panel, ByVal ParamArray Buttons() As Button)
        For i As Integer = 0 To Buttons.Length - 1
            ' Each button sits 29 pixels below the one before, so three buttons start at 3, 32 and
            ' 61.
            Put(Panel, Buttons(i), 3, 3 + 29 * i)
        Next
        ' Three buttons give the panel a height of 6 + 29 * 3 = 93.
        Panel.Size = New Size(81, 6 + 29 * Buttons.Length)
    End Sub

    ' Puts each row's controls into the table's cells, left to right (Nothing leaves a cell empty): a
    ' label takes its text's width; a check box stands at the right of its column, beside its label;
    ' the second of two controls takes the rest of its row, a control alone the whole row.
    Private Sub PlaceRows(ByVal Table As TableLayoutPanel, ByVal Rows As Control()())
        For Row As Integer = 0 To Rows.Length - 1
            For Col As Integer = 0 To Rows(Row).Length - 1
                Dim Ctl As Control = Rows(Row)(Col)
                If Ctl Is Nothing Then Continue For
                ' TabIndex follows the four-wide grid order, so row 2, column 1 gets 9.
                Ctl.TabIndex = Row * 4 + Col
                Table.Controls.Add(Ctl, Col, Row)
                If TypeOf Ctl Is Label Then Ctl.AutoSize = True
                If TypeOf Ctl Is TableLayoutPanel Then CType(Ctl, TableLayoutPanel).AutoSizeMode = AutoSizeMode.GrowAndShrink
                If TypeOf Ctl Is AFTTableLayoutLabelWithButton Then Ctl.AutoSize = False : Ctl.Height = 26
                If TypeOf Ctl Is CheckBox AndAlso Col = 0 Then Ctl.Anchor = AnchorStyles.Right
                ' A list box keeps its single column; any other second control spans columns 1 to
                ' 3.
                If Col = 1 AndAlso Rows(Row).Length = 2 AndAlso Not TypeOf Ctl Is ListBox Then Table.SetColumnSpan(Ctl, 3)
                If Rows(Row).Length = 1 Then Table.SetColumnSpan(Ctl, 4)
            Next
        Next
    End Sub

End Class

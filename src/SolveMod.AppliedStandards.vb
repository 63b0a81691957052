' Fills a ListBox with one section per engineering standard that the current model applies, each
' made of a heading line and indented lines for the relief valves or pumps it affects. The
' sections are written in a fixed order: API 526 relief valves, positive displacement acceleration
' head, ANSI/HI operating regions, API 610 operating regions, API 674 pulsation checks, HI
' viscosity corrections and slurry derating. Most sections walk the junction rows again from the
' first row. They read valve and pump settings from GlobalDeclarations.JctObj and get display text
' from LanguageObj.GetLangString. ReliefCount is reset before each section and used to write that
' section's heading only when the first qualifying junction is found, so a standard with no
' qualifying junction adds nothing.
Option Strict Off
Option Explicit On
Imports System.Text

Partial Module SolveMod
	
    '--------------------------------------------------------------
    ' This procedure contains common code for displaying information about the applied standards
    '---------------------------------------------------------------
    Friend Sub DispAppliedStandards(ByRef LocalListBox As Windows.Forms.ListBox)

        Dim LocalString As String
        Dim LocalPipeIndex As Integer
        Dim UseScenario As Boolean
        Dim ReliefCount As Integer
        Dim JctIndex As Integer
        Dim JR As Integer
        Dim JP As Integer
        Dim PumpVal As Double
        Dim Indent As String

        ' The box is emptied first, so each call rebuilds the whole listing, and any earlier lines
        ' would otherwise be repeated below the new ones.
        LocalListBox.Items.Clear()

        ' Three spaces mark a junction line under a heading. Per-pipe acceleration head lines get
        ' two of these, six spaces, to nest under their pump's total.
        Indent = "   "

        ' The relief valve loop is skipped entirely when the model has no relief components, which
        ' saves a pass over every junction row.
        UseScenario = ComponentData.NumberOfComponentTypes(eComponentType.relief) > 0

        ' write relief valves
        If UseScenario Then
            Dim ValveCount As Integer
            ReliefCount = 0
            ' Rows run from 1 to MaxJctIndex. Each row number is passed through JctIndexFromRow,
            ' and the result indexes JctObj, so lines come out in row order and not in index
            ' order.
            ValveCount = GlobalDeclarations.MaxJctIndex
            For JR = 1 To ValveCount
                Dim LocalStrBdr As New StringBuilder
                JctIndex = JctIndexFromRow(JR)
                ' Junctions whose ShowInOutput is zero are excluded here. The same test guards
                ' every per-junction section below.
                If GlobalDeclarations.JctObj(JctIndex).JctType = eComponentType.relief And GlobalDeclarations.JctObj(JctIndex).ShowInOutput <> 0 Then
                    With GlobalDeclarations.JctObj(JctIndex).JReliefValve
                        ' Only valves using the ModeratingELV loss method whose effective area
                        ' comes from the API 526 source are listed. Other relief valves produce no
                        ' line and do not count toward the heading.
                        If .LossType = eLossMethod.ModeratingELV _
                                And .CdADataSource = Junction_Mod.effectiveorfareaSourceEnum.API526 Then
                            ReliefCount = ReliefCount + 1
                            ' ReliefCount reaches 1 only for the first listed valve, so the
                            ' heading is written once and comes just before that valve's line.
                            If ReliefCount = 1 Then
                                AddBlankLineIfNeeded(LocalListBox)
                                LocalListBox.Items.Add("===== API 526-2017 Flanged Steel Pressure-relief Valves =====")
                                LocalString = "i"
                            End If
                            ' The arguments after the template are passed in the order of its
                            ' xxxx, yyyy and zzzz markers: the valve's number and name, its API
                            ' 526 letter designation text and its flow area. The remaining three
                            ' arguments are empty.
                            LocalStrBdr.Append(Indent) _
                            .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, _
                            "Relief Valve xxxx uses Letter Desigination yyyy. Effective Orifice Area: zzzz inches^2", _
                            GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                            Junction_Mod.Get_API526_DesignationText(.API526Designation), _
                            CommonStrings.ToSTR(.FlowArea), "", "", ""))
                            If LocalStrBdr.Length > 0 Then
                                LocalListBox.Items.Add(LocalStrBdr.ToString)
                            End If
                        End If
                    End With
                End If
            Next JR
        End If
	
        ' write pump acceleration head information
        If ComponentData.NumberOfComponentTypes(eComponentType.pump) > 0 Then
            Dim PumpCount As Integer
            ' ReliefCount now counts listed pumps for this section. It must be reset here because
            ' the relief valve pass may have left it above zero, and then the heading test below
            ' would never see 1.
            ReliefCount = 0
            PumpCount = GlobalDeclarations.MaxJctIndex
            For JR = 1 To PumpCount
                JctIndex = JctIndexFromRow(JR)
                Dim LocalStr As New StringBuilder
                If GlobalDeclarations.JctObj(JctIndex).JctType = eComponentType.pump And GlobalDeclarations.JctObj(JctIndex).ShowInOutput <> 0 Then
                    With GlobalDeclarations.JctObj(JctIndex).JPump
                        ' Only positive displacement pumps with acceleration head calculation
                        ' turned on and not marked as submerged qualify. A pump with an empty
                        ' PDAccHeadPipeList is also skipped and does not count.
                        If .PumpCategory = ePumpCategory.Positive_Displacement And .CalcPDAccHead And Not .SubmergedPump Then
                            If .PDAccHeadPipeList.Count > 0 Then
                                ReliefCount = ReliefCount + 1
                                If ReliefCount = 1 Then
                                    AddBlankLineIfNeeded(LocalListBox)
                                    LocalListBox.Items.Add("===== ANSI/HI 6.1-6.5-2015 Reciprocating Power Pumps - Nomenclature, Definitions, Application, and Operation =====")
                                    ' The units are chosen once, when the first qualifying pump is
                                    ' found, and LocalString keeps them for every later pump in
                                    ' the section. When summary parameter 47 is displayed, its
                                    ' display units are found by scanning the display order for
                                    ' ParamID 47. Otherwise the first preferred unit is used.
                                    If ComponentData.PumpSumOutputParams(47).DisplayStatus > 0 Then
                                        For JP = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
                                            If ComponentData.OutputData.DisplayOrderPumpSum(JP).ParamID = 47 Then
                                                LocalString = ComponentData.OutputData.DisplayOrderPumpSum(JP).OutputDisplayUnits
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        LocalString = ComponentData.ParameterData.PreferredUnits(0)
                                    End If
                                End If
                                ' The total is shown as a number only when it exceeds the value
                                ' returned by GetSpecialOutputFlags(0, True). Otherwise the
                                ' "cannot be calculated" text is written, and the error lines from
                                ' the per-pipe loop below follow it.
                                If .OutputAccHeadTotal > GetSpecialOutputFlags(0, True) Then
                                    ' The stored head is multiplied by the factor for the chosen
                                    ' units. For example, a total of 20 with a factor of 0.3 gives
                                    ' PumpVal 6.
                                    PumpVal = .OutputAccHeadTotal * Convert_From_Feet(LocalString)
                                    ' The value is passed to FormattedNumber as its own maximum
                                    ' and minimum, because the total stands alone and there is no
                                    ' range to match.
                                    LocalStr.Append(Indent) _
                                    .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                    "Total acceleration head for Pump xxxx is yyyy zzzz", _
                                    GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                    FormattedNumber(PumpVal, PumpVal, PumpVal, ComponentData.OutputData.Digits), _
                                    LocalString, "", "", ""))
                                    If LocalStr.Length > 0 Then
                                        LocalListBox.Items.Add(LocalStr.ToString)
                                    End If
                                Else
                                    LocalStr.Append(Indent) _
                                       .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                       "Total acceleration head for Pump xxxx cannot be calculated. See error below.", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        FormattedNumber(PumpVal, PumpVal, PumpVal, ComponentData.OutputData.Digits), _
                                        LocalString, "", "", ""))
                                    If LocalStr.Length > 0 Then
                                        LocalListBox.Items.Add(LocalStr.ToString)
                                    End If
                                End If
                                ' Both bounds start at zero, so PumpMax is never below 0 and
                                ' PumpMin never above 0. For pipe heads of 3 and 7, the range is
                                ' max 7, min 0. The same pair is passed with every pipe value so
                                ' that all pipe lines of a pump are formatted against one range.
                                Dim PumpMax As Double = 0.0
                                Dim PumpMin As Double = 0.0
                                ' PDAccHeadPipeList is read with indexes 1 through Count. The
                                ' values are converted the same way as in the line loop below, so
                                ' the range matches the numbers that are printed.
                                For JP = 1 To .PDAccHeadPipeList.Count
                                    PumpVal = .PDAccHeadPipeList(JP).PDAccHead * Convert_From_Feet(LocalString)
                                    If PumpVal > PumpMax Then PumpMax = PumpVal
                                    If PumpVal < PumpMin Then PumpMin = PumpVal
                                Next JP

                                For JP = 1 To .PDAccHeadPipeList.Count
                                    Dim LocalStr3 As String = "Pipe xxxx acceleration head"
                                    ' The builder still holds the pump total line written above.
                                    ' Without this Clear, every pipe line would start with that
                                    ' text.
                                    LocalStr.Clear()
                                    ' A positive PipeTag marks an entry with a pipe result. Such
                                    ' an entry is written only when PipeIndexFromTag returns an
                                    ' index above zero, so an unresolved tag produces no line.
                                    If .PDAccHeadPipeList(JP).PipeTag > 0 Then
                                        LocalPipeIndex = PipeIndexFromTag(.PDAccHeadPipeList(JP).PipeTag)
                                        If LocalPipeIndex > 0 Then
                                            PumpVal = .PDAccHeadPipeList(JP).PDAccHead * Convert_From_Feet(LocalString)
                                            LocalStr.Append(Indent) _
                                            .Append(Indent) _
                                            .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                            LocalStr3, _
                                            GlobalDeclarations.PipeObj(LocalPipeIndex).NumberAndName(False, 1, True), _
                                            "", "", "", "", "")) _
                                            .Append(" ") _
                                            .Append(FormattedNumber(PumpVal, PumpMax, PumpMin, ComponentData.OutputData.Digits)) _
                                            .Append(" ") _
                                            .Append(LocalString)
                                            LocalListBox.Items.Add(LocalStr.ToString)
                                        End If
                                    Else
                                        ' For an entry without a positive tag, its PDAccHead value
                                        ' is converted with CInt and used as a junction index. The
                                        ' non-positive tag is passed to GetPDPumpAccHeadErrorText,
                                        ' which chooses the message template that names that
                                        ' junction.
                                        Dim JcIndex As Integer = CInt(.PDAccHeadPipeList(JP).PDAccHead)
                                        Dim LocalError As String = GetPDPumpAccHeadErrorText(.PDAccHeadPipeList(JP).PipeTag)
                                        LocalStr.Append(Indent) _
                                        .Append(Indent) _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        LocalError, _
                                        GlobalDeclarations.JctObj(JcIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", ""))
                                        LocalListBox.Items.Add(LocalStr.ToString)
                                    End If
                                Next JP
                            End If
                        End If
                    End With
                End If
            Next JR
        End If

        ' write pump POR current configuration, if ISO 9906 is used
        If ComponentData.NumberOfComponentTypes(eComponentType.pump) > 0 Then
            ' Pumps whose current configuration takes its operating region from the 610 standard
            ' are not written in this pass. Their junction indexes are collected here so they can
            ' appear together under their own heading after all the ANSI/HI lines.
            Dim LocalList As LinkedList(Of Integer)
            Dim PumpCount As Integer
            Dim UseMetric As Boolean
            ReliefCount = 0
            ' UseMetric becomes True when IsEnglishDefaultUnits returns True. The True branches
            ' below write the US Customary specific speed ranges, and the False branches write the
            ' Metric ones.
            If Units_Mod.IsEnglishDefaultUnits Then
                UseMetric = True
            Else
                UseMetric = False
            End If
            LocalList = New LinkedList(Of Integer)
            PumpCount = GlobalDeclarations.MaxJctIndex
            For JR = 1 To PumpCount
                JctIndex = JctIndexFromRow(JR)
                Dim LocalStr2 As New StringBuilder
                If GlobalDeclarations.JctObj(JctIndex).JctType = eComponentType.pump And GlobalDeclarations.JctObj(JctIndex).ShowInOutput <> 0 Then
                    ' PumpConfig is indexed by CurrentConfig, so a pump with CurrentConfig of zero
                    ' or less is skipped before any configuration is read. Pumps stored in
                    ' LocalList have passed this test too.
                    If GlobalDeclarations.JctObj(JctIndex).JPump.CurrentConfig > 0 Then
                        With GlobalDeclarations.JctObj(JctIndex).JPump.PumpConfig(GlobalDeclarations.JctObj(JctIndex).JPump.CurrentConfig)
                            ' Each of the four specific speed sources writes the same two
                            ' templates and differs only in the literal range text. Only the unit
                            ' system label is translated. PORLower and PORUpper fill the xxxx and
                            ' yyyy markers of the second template.
                            Select Case .PORSourceType
                                Case ePORSource.SpecifiedSpeed_POR
                                    ReliefCount = ReliefCount + 1
                                    If UseMetric Then
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" <=4500 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "US Customary", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    Else
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" <=90 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Metric", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    End If
                                Case ePORSource.MeasuredOrEstimated_SpeedRange1_POR
                                    ReliefCount = ReliefCount + 1
                                    If UseMetric Then
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >4500 and <=7000 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "US Customary", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    Else
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >90 and <=140 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Metric", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    End If
                                Case ePORSource.MeasuredOrEstimated_SpeedRange2_POR
                                    ReliefCount = ReliefCount + 1
                                    If UseMetric Then
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >7000 and <=10000 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "US Customary", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    Else
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >140 and <=200 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Metric", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    End If
                                Case ePORSource.MeasuredOrEstimated_SpeedRange3_POR
                                    ReliefCount = ReliefCount + 1
                                    If UseMetric Then
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >10000 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "US Customary", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    Else
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Pump xxxx set to specific speed", _
                                        GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                        "", "", "", "", "")) _
                                        .Append(" >200 (") _
                                        .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Metric", _
                                        "", "", "", "", "", "")) _
                                        .Append("), ")
                                        LocalStr2.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "with lower POR xxxx% and upper POR yyyy% of BEP", _
                                        .PORLower, .PORUpper, "", "", "", ""))
                                    End If
                                ' Std_610 adds the pump to LocalList but leaves ReliefCount and
                                ' LocalStr2 unchanged, so this pass writes nothing for it. Any
                                ' other source also writes nothing.
                                Case ePORSource.Std_610
                                    LocalList.AddLast(JctIndex)
                            End Select
                            ' ReliefCount rises only for the four written cases, so the heading
                            ' comes just before the first pump line. Because it is checked after
                            ' the Select, the heading still goes above that pump's text.
                            If ReliefCount = 1 And LocalStr2.Length > 0 Then
                                AddBlankLineIfNeeded(LocalListBox)
                                LocalListBox.Items.Add("===== ANSI/HI 9.6.3-2017 - Rotodynamic Pumps - Guideline for Operating Regions =====")
                            End If
                            If LocalStr2.Length > 0 Then
                                ' The indent is added here, not put into the builder, so the line
                                ' gets the same three-space indent as the other sections.
                                LocalListBox.Items.Add(Indent & LocalStr2.ToString)
                            End If
                        End With
                    End If
                End If
            Next JR

            ' write pump standard (if API 610 or ISO 13709) for parameters that use an array, like POR
            ' current configuration, coded in ANSI/HI format
            If LocalList.Count > 0 Then
                ' The count is reset so that the 610 heading depends only on pumps from LocalList
                ' and not on how many ANSI/HI pumps were written before.
                ReliefCount = 0
                Dim LinkIndex As Integer
                For Each LinkIndex In LocalList
                    Dim LocalStr4 As New StringBuilder
                    Dim LocalErrorStr As String = ""
                    ' Entries in LocalList already passed the type, ShowInOutput and configuration
                    ' checks in the previous loop. Repeating the first two does not change which
                    ' pumps are written.
                    If GlobalDeclarations.JctObj(LinkIndex).JctType = eComponentType.pump And GlobalDeclarations.JctObj(LinkIndex).ShowInOutput <> 0 Then
                        With GlobalDeclarations.JctObj(LinkIndex).JPump.PumpConfig(GlobalDeclarations.JctObj(LinkIndex).JPump.CurrentConfig)
                            Select Case .PORSourceType
                                Case ePORSource.Std_610
                                    ReliefCount = ReliefCount + 1
                                    ' LocalErrorStr holds the template text. It stays empty for
                                    ' any source other than Std_610, and then no line and no
                                    ' heading is written for that pump.
                                    LocalErrorStr = "Pump xxxx is using ANSI/API 610 (ISO 13709) with a lower POR yyyy% and upper POR zzzz% of BEP"
                            End Select
                            If ReliefCount = 1 And LocalErrorStr.Length > 0 Then
                                AddBlankLineIfNeeded(LocalListBox)
                                LocalListBox.Items.Add("===== ANSI/API 610 11th edition (2010) (ISO 13709:2009) - Centrifugal Pumps for Petroleum, Petrochemical and Natural Gas Industries =====")
                            End If
                            If LocalErrorStr.Length > 0 Then
                                ' The pump's name fills xxxx, and the configuration's lower and
                                ' upper POR fill yyyy and zzzz.
                                LocalStr4.Append(Indent) _
                                .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                LocalErrorStr, _
                                GlobalDeclarations.JctObj(LinkIndex).NumberAndName(False, 1, True), _
                                .PORLower, .PORUpper, "", "", ""))
                                LocalListBox.Items.Add(LocalStr4.ToString)
                            End If
                        End With
                    End If
                Next LinkIndex
            End If
        End If

        ' write pump standard (if API 674) for parameters that assume PULSATION CONTROL device
        ReliefCount = 0
        ' This section does not depend on any junction. It is written only when pfaAccess is
        ' pfaAccessUse and the active scenario's type is Design. It then adds its heading and two
        ' fixed statements about pipe stations and pump inlets.
        If GlobalDeclarations.FORMMDI.pfaAccess = GlobalDeclarations.pfaAccessEnum.pfaAccessUse Then
            If ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = eScnType.Design Then
                AddBlankLineIfNeeded(LocalListBox)
                LocalListBox.Items.Add("===== API 674-2014 Errata - Positive Displacement Pumps - Reciprocating =====")
                Dim LocalStr4 As New StringBuilder
                LocalStr4.Append(Indent) _
                .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, _
                            "All pipe stations were examined for maximum peak-to-peak pressures.", _
                            "", "", "", "", "", ""))
                LocalListBox.Items.Add(LocalStr4.ToString)
                ' The builder is cleared so the second statement is not appended after the first.
                LocalStr4.Clear()
                LocalStr4.Append(Indent) _
                .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                        "All pump inlets were examined for minimum inlet pressure margin above vapor pressure.", _
                        "", "", "", "", "", ""))
                LocalListBox.Items.Add(LocalStr4.ToString)
            End If
        End If

        ' write pump standard (if ANSI/HI 9.6.7) for parameters that assume the solver is using the impeller viscosity corrections.
        ' Assume solver is using corrections if SlurryDerateMethod = Off, ViscosityCorrection = On, and MaxEfficencyType is on
        If ComponentData.NumberOfComponentTypes(eComponentType.pump) > 0 Then
            Dim PumpCount As Integer
            ' The count is reset before the viscosity pass, so this heading again appears only
            ' above the first qualifying pump.
            ReliefCount = 0
            PumpCount = GlobalDeclarations.MaxJctIndex
            For JR = 1 To PumpCount
                JctIndex = JctIndexFromRow(JR)
                Dim LocalStr5 As New StringBuilder
                If GlobalDeclarations.JctObj(JctIndex).JctType = eComponentType.pump And GlobalDeclarations.JctObj(JctIndex).ShowInOutput <> 0 Then
                    With GlobalDeclarations.JctObj(JctIndex).JPump
                        ' A pump qualifies when HI viscosity correction is selected,
                        ' SlurryDerateMethod is zero or less, and MaxEfficiencyType is at or above
                        ' FROM_HI_ESTIMATE, which relies on the order of that enum's values. The
                        ' Select below adds BEP text only for its three listed types, so any other
                        ' qualifying type stops after the rated speed.
                        If .ViscosityCorrection = ePumpViscosityDeratingType.HIViscosityCorrection And .SlurryDerateMethod <= 0 And .MaxEfficiencyType >= ePumpMaxEfficiencyType.FROM_HI_ESTIMATE Then
                            ReliefCount = ReliefCount + 1
                            Dim LocalErrorStr2 As String = "Pump xxxx is using viscosity corrections."
                            LocalStr5.Append(Indent) _
                                .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                LocalErrorStr2, _
                                GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                "", "", "", "", ""))
                            ' The rated speed is written with ToString as it is stored, not
                            ' through FormattedNumber, so its digits do not follow the output
                            ' Digits setting.
                            LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                "Rated speed", _
                                "", "", "", "", "", "") _
                                & " = " _
                                & .RatedPumpSpeedRPM.ToString _
                                & " " _
                                & LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                "rpm", _
                                "", "", "", "", "", "")) _
                                .Append(".")
                            ' FROM_HI_ESTIMATE states that the calculated flow is taken as BEP.
                            ' The other two types print MaxEfficiencyFlow with the text for a
                            ' user-specified or a calculated BEP, followed by the units value as
                            ' CStr gives it.
                            Select Case .MaxEfficiencyType
                                Case ePumpMaxEfficiencyType.FROM_HI_ESTIMATE
                                    LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Calculated flow is assumed at BEP.", "", "", "", "", "", ""))
                                Case ePumpMaxEfficiencyType.FROM_DATA_SHEET
                                    LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "User specified BEP flow rate", _
                                        "", "", "", "", "", "")) _
                                        .Append(" = ") _
                                        .Append(.MaxEfficiencyFlow.ToString) _
                                        .Append(" ") _
                                        .Append(CStr(.MaxEfficiencyFlowUnits))
                                Case ePumpMaxEfficiencyType.USE_HI_CALCULATION
                                    LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                        "Calculated BEP flow rate", _
                                        "", "", "", "", "", "")) _
                                        .Append(" = ") _
                                        .Append(.MaxEfficiencyFlow.ToString) _
                                        .Append(" ") _
                                        .Append(CStr(.MaxEfficiencyFlowUnits))
                            End Select
                        End If
                    End With
                    ' This test runs inside the pump branch after the With, so the heading goes
                    ' before the first pump's line. Pumps that do not qualify leave LocalStr5
                    ' empty and are never counted.
                    If ReliefCount = 1 And LocalStr5.Length > 0 Then
                        AddBlankLineIfNeeded(LocalListBox)
                        LocalListBox.Items.Add("===== ANSI/HI 9.6.7-2015 Rotodynamic Pumps - Guideline for Effects of Liquid Viscosity on Performance =====")
                    End If
                    If LocalStr5.Length > 0 Then
                        LocalListBox.Items.Add(LocalStr5.ToString)
                    End If
                End If
            Next JR
        End If

        ' write pump standard (if ANSI/HI 12.1-12.6) for parameters that assume slurry de-rating is active.
        If ComponentData.NumberOfComponentTypes(eComponentType.pump) > 0 _
            And Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling Then
            Dim PumpCount As Integer
            ReliefCount = 0
            PumpCount = GlobalDeclarations.MaxJctIndex
            For JR = 1 To PumpCount
                JctIndex = JctIndexFromRow(JR)
                Dim LocalStr5 As New StringBuilder
                If GlobalDeclarations.JctObj(JctIndex).JctType = eComponentType.pump And GlobalDeclarations.JctObj(JctIndex).ShowInOutput <> 0 Then
                    With GlobalDeclarations.JctObj(JctIndex).JPump
                        ' A pump qualifies only with no viscosity correction and the settling
                        ' derating method. Because of this, a pump can appear in the viscosity
                        ' section or this one, but never both.
                        If .ViscosityCorrection = ePumpViscosityDeratingType.None And .SlurryDerateMethod = ePumpSlurryDeratingType.Settling Then
                            ReliefCount = ReliefCount + 1
                            Dim LocalErrorStr2 As String = "Pump xxxx is using slurry derating corrections."
                            LocalStr5.Append(Indent) _
                                .Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                LocalErrorStr2, _
                                GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True), _
                                "", "", "", "", ""))
                            ' The percent fines value is written with ToString as it is stored,
                            ' followed by a percent sign.
                            LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                "Fines", _
                                "", "", "", "", "", "")) _
                                .Append(" = ") _
                                .Append(.SlurryDeratePercentFines.ToString) _
                                .Append("% ")
                            ' With a linked impeller, only a note is added. Otherwise the user
                            ' impeller size and its units are appended, with the units value as
                            ' CStr gives it.
                            If .SlurryDerateImpellerLink = ePumpImpellerLinkage.Linked Then
                                LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                    "Impeller diameter linked to configuration data.", _
                                    "", "", "", "", "", ""))
                            Else
                                LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                    "User specified impeller diameter", _
                                    "", "", "", "", "", "")) _
                                    .Append(" = ") _
                                    .Append(.SlurryDerateImpellerSize.ToString) _
                                    .Append(" ") _
                                    .Append(CStr(.SlurryDerateImpellerSizeUnits)) _
                                    .Append(".")
                            End If
                            ' When efficiency derating is the same as head derating, only a note
                            ' is added. Otherwise SlurryEffDeratingValue is appended as it is
                            ' stored.
                            If .SlurryEffDeratingType = ePumpEffDeratingType.DeratingSameAsHead Then
                                LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                    "Efficiency de-rating same as Head de-rating.", _
                                    "", "", "", "", "", ""))
                            Else
                                LocalStr5.Append(" ").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, _
                                    "User Efficiency de-rating", _
                                    "", "", "", "", "", "")) _
                                    .Append(" = ") _
                                    .Append(.SlurryEffDeratingValue.ToString) _
                                    .Append(".")
                            End If

                        End If
                    End With
                    ' As in the viscosity pass, the heading is checked after the pump's text is
                    ' built. The first qualifying pump brings the heading in just above its own
                    ' line.
                    If ReliefCount = 1 And LocalStr5.Length > 0 Then
                        AddBlankLineIfNeeded(LocalListBox)
                        LocalListBox.Items.Add("===== ANSI/HI 12.1-12.6-2016 Rotodynamic (Centrifugal) Slurry Pumps =====")
                    End If
                    If LocalStr5.Length > 0 Then
                        LocalListBox.Items.Add(LocalStr5.ToString)
                    End If

                End If
            Next JR

        End If

    End Sub


End Module

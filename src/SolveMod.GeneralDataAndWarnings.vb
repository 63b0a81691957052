' Builds the output form's general-data list, warnings tree, design-alerts tree and
' applied-standards list after a solution. DispGeneralData rebuilds the output tabs, writes the
' general solution lines and runs many Check and Chk routines that post messages to the shared
' MessageManager. When FromArchiveData is set, those routines are skipped and only the display
' steps run. DispWarnings then fills one MSOutputMsgManager per displayed scenario and builds the
' warnings tree, either as a multi-scenario summary with per-scenario groups or through the form's
' single-scenario loader. DispDesignAlerts reads the same per-scenario managers, so in
' multi-scenario mode it shows what the last DispWarnings call loaded.
#Region "Imports"
Imports AFTLASPLib
Imports System.IO
Imports System.Math
Imports System.Reflection
Imports ImpulseMemoryDatabase.BaseDocs
Imports ADODB
Imports DevExpress.XtraEditors

#End Region

Partial Module SolveMod




    ''' <summary>
    ''' BatchExport makes the form-display steps run even in batch mode. FromArchiveData skips the
    ''' Check and Chk routines, and the API674 check, so archived results are shown without being
    ''' re-evaluated; the gravity messages and DispGenSolution still run.
    ''' </summary>
    Private Sub DispGeneralData(Optional ByVal BatchExport As Boolean = False, Optional ByVal FromArchiveData As Boolean = False)
        'Display output general data messages
        If ErrorTrap = True Then
            ' With ErrorTrap set, any runtime error jumps to L0 and the rest of the display and
            ' checks is silently abandoned; without it, errors propagate to the caller.
            On Error GoTo L0
        End If


        ' This test, repeated below, is true for interactive runs or a batch export. In plain
        ' batch mode the form is never touched, but the checks still run, so messages are still
        ' collected.
        If Not (BatchMode = True) Or BatchExport = True Then
            'Reset warnings and general output fields
            FORMOutput.LST_GeneralOutput.Visible = False

            ' Both trees stay hidden while they are rebuilt; DispWarnings and DispDesignAlerts
            ' make them visible again.
            FORMOutput.TREE_Warnings.Visible = False
            FORMOutput.TREE_DesignAlerts.Visible = False


            FORMOutput.LST_GeneralOutput.Items.Clear()
            FORMOutput.TREE_Warnings.ClearNodes()
            ' Columns are cleared as well as nodes, so the SetUp calls below rebuild each tree's
            ' layout from nothing.
            FORMOutput.TREE_Warnings.Columns.Clear()
            FORMOutput.TREE_DesignAlerts.ClearNodes()
            FORMOutput.TREE_DesignAlerts.Columns.Clear()
            FORMOutput.SetUpWarningsTree()
            FORMOutput.SetUpDesignAlertsTree()


            ' All tab pages are removed and recreated on every call, and the existing list and
            ' tree controls are re-parented into the new pages. The resulting order is General,
            ' Warnings, Design Alerts, Applied Standards.
            Dim outputGeneralOutputTab As AFTTab = FORMOutput.TAB_GeneralOutput
            outputGeneralOutputTab.TabPages.Clear()

            Dim tabPageGeneral As New AFTTabPage
            With tabPageGeneral
                .Name = "General"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "General", "", "", "", "", "", "")
                .Tag = "General"
                .Controls.Add(FORMOutput.LST_GeneralOutput)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.LST_GeneralOutput.Dock = DockStyle.Fill
            outputGeneralOutputTab.TabPages.Add(tabPageGeneral)

            Dim tabPageWarnings As New AFTTabPage
            With tabPageWarnings
                .Name = "Warnings"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Warnings", "", "", "", "", "", "")
                .Tag = "Warnings"
                .Controls.Add(FORMOutput.TREE_Warnings)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.TREE_Warnings.Dock = DockStyle.Fill
            outputGeneralOutputTab.TabPages.Add(tabPageWarnings)

            Dim tabPageDesignAlerts As New AFTTabPage
            With tabPageDesignAlerts
                .Name = "Design Alerts"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Design Alerts", "", "", "", "", "", "")
                .Tag = "Design Alerts"
                .Controls.Add(FORMOutput.TREE_DesignAlerts)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.TREE_DesignAlerts.Dock = DockStyle.Fill
            outputGeneralOutputTab.TabPages.Add(tabPageDesignAlerts)

            Dim tabPageStandards As New AFTTabPage
            With tabPageStandards
                ' This Name is the key that RemoveTabFromTabStrip looks up below, so the two
                ' strings must stay identical; the visible Text is localized separately.
                .Name = "Applied_Standards"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Applied Standards", "", "", "", "", "", "")
                .Tag = "Applied Standards"
                .Controls.Add(FORMOutput.LST_Standards)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.LST_Standards.Dock = DockStyle.Fill
            outputGeneralOutputTab.TabPages.Add(tabPageStandards)

            FORMOutput.LST_Standards.Visible = True
        End If

        ' API674 is checked only when all of these hold: not unarchiving, not showing archived
        ' data, pfa access in use, and the active scenario's type flag equal to 1.
        If Not ScenarioMgr.ProcessingUnarchive AndAlso Not FromArchiveData Then
            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then

                If ScenarioMgr.ActiveScenario().ScenarioTypeFlag = 1 Then
                    CheckAPI674()  'check RENVEVIA Pumps and Fans to valid pump and fan'
                End If
            End If
        End If

        If Not (BatchMode = True) Or BatchExport = True Then
            'Display standards applied to this solution
            DispAppliedStandards(FORMOutput.LST_Standards)

            ' When no standards apply, the Applied Standards tab is removed instead of being shown
            ' empty.
            If FORMOutput.LST_Standards.Items.Count = 0 Then
                RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Applied_Standards")
                FORMOutput.LST_Standards.Visible = False
            End If
        End If


        If Not FromArchiveData Then
            'Check for GSC exceptions
            CheckGSCResults()
            'Note: this must occur before any warnings are checked!
            CheckDisabledBalance()
            CheckEqLengthRange()
        End If


        ' DispGenSolution runs even in plain batch mode and receives BatchExport so that it can
        ' make its own display decision.
        DispGenSolution(BatchExport)
        If Not (BatchMode = True) Or BatchExport = True Then
            Generalsolutioncontrolinfo(FORMOutput.LST_GeneralOutput, FlowRelaxLoweredVal, FlowTolLoweredVal)
            GeneralFluidInfo_FathomImpulse(FORMOutput.LST_GeneralOutput)
            DispGenCavModel()
            GeneralSystemInfo(FORMOutput.LST_GeneralOutput)
            DispGenFlow()
            ' The energy and min/max temperature sections are written only when heat transfer is
            ' modeled.
            If IsHeatTransferModeled() Then DispGenEnergy()
            DispGenPress()
            If IsHeatTransferModeled() Then DispGenMinMaxTemp()
            ' Optimization info is added only when gsc access is in use.
            If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then DispGenOptInfo(FORMOutput.LST_GeneralOutput)
        End If

        If Not (BatchMode = True) Or BatchExport = True Then
            DispGenCostInfo(FORMOutput.LST_GeneralOutput)
        End If
        If Not (BatchMode = True) Or BatchExport = True Then
            DispStockData()
        End If

        ' Each of these routines posts its findings to MessageManager instead of writing to the
        ' list, which is why they run whether or not the form is displayed.
        If Not FromArchiveData Then
            CheckTimingParameters()
            ChkRelax()
            If ATKFMethodUndefined Then ChkImprovedAFTFUpdate()
            CheckPipeRenumber()
            ' Checks tied to a component type are gated on NumberOfComponentTypes, so they run
            ' only when the model has at least one component of that type.
            If NumberOfComponentTypes(17) > 0 Then ChkPumpResults()
            ChkPumpViscosityCorrections()
        End If

        If NumberOfComponentTypes(18) > 0 Then DispGenJetPump
        If Not FromArchiveData Then
            ' The special valve check runs if any of the three counted types is present. For
            ' example, zero, zero and two components gives 2 > 0, so the check runs.
            If (NumberOfComponentTypes(21) _
                + NumberOfComponentTypes(10) _
                + NumberOfComponentTypes(9)) > 0 Then CheckSpecialValveState()
            If NumberOfComponentTypes(7) > 0 Then CheckDetailedTeeArrangement()
            ChkJunctionCavitation()
            If NumberOfComponentTypes(9) > 0 Then ChkControlValveRange()
            
            ' The deposition velocity and validity-condition checks apply only in settling slurry
            ' mode.
            If IsSettlingSlurryMode() Then
                CheckDepositionVelocity()
                CheckWaspDurandValidityConditions()
            End If
            ChkPipePress()
            CheckChempakPropertyRange()
            ChkTempRange()
            ChkTempRange_REFPROP()

            CheckEnthalpyDataMaxPressure()

            ' The flow and energy balance displays sit inside the FromArchiveData guard, so they
            ' are not produced for archived results.
            DispGenFlowBal()
            If IsHeatTransferModeled() Then DispGenEnergyBal()
            ChkForwardFlow()
            ChkPipeLen()
            CheckTankPipeElev()
            ChkNegDepthInFlow()

            CheckVariableDensityUse()
            CheckTemperatureLimits()
            CheckPressureLimits()
        End If

        If Not (BatchMode = True) Or BatchExport = True Then
            DispGenJctDeltas()
            ' The flow split line is written only for values from 0.0 to 0.1 inclusive. For
            ' example, 0.05 is shown, while 0.2 or any negative value is not.
            If UserMinFlowSplit >= 0.0 And UserMinFlowSplit <= 0.1 Then
                With FORMOutput.LST_GeneralOutput
                    AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
                    .Items.Add("User minimum tee flow split = " & ToSTR(UserMinFlowSplit))
                End With
            End If
            ': When dead branch static pressure is used for this analysis,
            ': indicate this on the output by displaying a general message.
            If UseStaticPressureAtDeadTee = -1 Then
                With FORMOutput.LST_GeneralOutput
                    AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
                    .Items.Add("Use static pressure at detailed tees with dead branches")
                End With
            End If
        End If

        ': Output warnings when g is equal to 0 or a head rise is
        ': specified for a pump not intended to be run dry.
        If SystemData.Gravity = 0.0 Then
            Dim parms As New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.MeaninglessInZeroG, parms, -1, False)
        ElseIf SystemData.Gravity <> 1.0 And FixedFlowPumpsExist() Then
            Dim parms As New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.HeadRiseRefToSysGLevel, parms, -1, False)
        End If

        If Not FromArchiveData Then
            CheckLamNonNewtMessages()

            ' A FlowBalance of 0 posts the global mass balance message. The energy balance message
            ' also requires heat transfer to be modeled.
            If SolutionData.FlowBalance = 0 Then
                Dim parms As New List(Of String)
                MessageManager.addMessage(MessageMgr.messageTypeEnum.GlobalMassBalanceDisabled, parms, -1, False)
            End If

            If SolutionData.EnergyBalance = 0 And IsHeatTransferModeled() Then
                Dim parms As New List(Of String)
                MessageManager.addMessage(MessageMgr.messageTypeEnum.GlobalEnergyBalanceDisabled, parms, -1, False)
            End If

            ' Both transient analysis types check for extrapolated data.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS _
                Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                ChkExtrapolatedTransientData()
            End If
        End If

        ' Event messages are shown for either transient type, including archived results, as long
        ' as the form is being displayed.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS _
            Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Not (BatchMode = True) Or BatchExport = True Then
                DispGenEventMessages()
            End If
        End If

        ' These checks run only for the WH transient type when the transient solver reported no
        ' errors.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And _
            TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If Not FromArchiveData Then
                ChkPartialPipeEmpty()
                ChkSurgeTankEmpty(False)
                ChkTankEmptyAndPipeElev(True)

                CheckSteadyResistance()

                CheckInfinitePipeCavitation()

                CheckAirValveCavitation()

                CheckAirValveAirVolumeExceedsPipeVolume()

                CheckForMaxMessages()

                CheckAssignedFlowJcts()

                CheckVaporVolumeSize()

                CheckPumpAsTurbineCavitation()

                CheckPipeSizeValidForCheckValveType()

            End If

        End If

' L0 is also reached on normal completion, so the error jump and the normal path end the same way.
L0:
    End Sub
    '=========================================================================  *
    '=========================================================================  *
    Private Sub UpdateWarningTabIcon()

        ' WarningLevel values 5, 4 and 2 each select an icon. Any other value, for example 3,
        ' clears the tab image.
        Select Case FORMOutput.WarningLevel
            Case 5
                FORMOutput.TAB_Warnings.Image = My.Resources.renvevia16_warning_blueCircle
            Case 4
                ' The blue-triangle resource is copied into a new 16x16 bitmap; the other two
                ' resources are assigned as they are.
                Dim bmp As New Bitmap(My.Resources.renvevia16_warning_blueTriangle, New Size(16, 16))
                FORMOutput.TAB_Warnings.Image = bmp
            Case 2
                FORMOutput.TAB_Warnings.Image = My.Resources.renvevia16_warning_redTriangle
            Case Else
                FORMOutput.TAB_Warnings.Image = Nothing
        End Select

    End Sub


    ''' <summary>
    ''' Fills the warnings tree from the messages the checks collected. It runs in two phases: first
    ''' every displayed scenario's manager is loaded, then the tree is built from those managers.
    ''' </summary>
    Private Sub DispWarnings()
        'Display warning messages in related tree
        MessageManager.ClearMessageDuplicates()

        FORMOutput.TREE_Warnings.ClearNodes()
        FORMOutput.TREE_DesignAlerts.ClearNodes()

        Dim MsgStr As String

        'For displaying multiple scenario results...
        Dim savedProcessingUnarchive As Boolean = ScenarioMgr.ProcessingUnarchive
        ' ProcessingUnarchive is forced to False while the managers load, and restored to its
        ' saved value right after the loop.
        ScenarioMgr.ProcessingUnarchive = False

        ' MSOutputMsgManager is indexed from 1 to MSOutputNumScenarios. The current scenario
        ' copies the live MessageManager; every other scenario reloads from its archived message
        ' lines.
        For i As Integer = 1 To MSOutputNumScenarios
            If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                MSOutputMsgManager(i).CopyMeFrom(MessageManager)
            Else
                MSOutputMsgManager(i).loadMsgs(ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).GetAllMsgMgrArchiveLines)
            End If
        Next

        ScenarioMgr.ProcessingUnarchive = savedProcessingUnarchive

        ' The icon is updated only after the managers are loaded.
        UpdateWarningTabIcon()

        FORMOutput.LST_GeneralOutput.Visible = True

        FORMOutput.TREE_Warnings.Visible = True


        ' This flag is reset on each call and set to True whenever the summary receives an error
        ' or status message.
        MultiScenarioOutputWarningExists = False
        If OutputData.MultiScenDisplay = 1 Then
            'Display multiple scenario results...

            Dim h_msgmgr As New MessageMgr()
            ' h_msgmgr is a local manager used only to build the Multiple Scenario Summary group;
            ' it never touches MessageManager.
            Dim TempMsgLines As New List(Of String)
            Dim treeParentNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
            Dim treeScenarioNode As DevExpress.XtraTreeList.Nodes.TreeListNode
            Dim CurrIncluded As Boolean = False
            Dim NeedCurrSummaryGrp As Boolean = False
            Dim tempstr As String
            Dim ScenErrorStr As String
            Dim ScenErrorList As String
            Dim NeedFirstScenErrorGrp As Boolean
            Dim NeedScenErrorGrp As Boolean


            Dim savedMultiProcessingUnarchive As Boolean = ScenarioMgr.ProcessingUnarchive
            ScenarioMgr.ProcessingUnarchive = False

            'MULTI SCEN SUMMARY GROUP
            For i As Integer = 1 To MSOutputNumScenarios
                'Create message
                tempstr = "  #" & FormatIntValue(i, 0, MSOutputNumScenarios) & " -- " & ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath
                'Add a message to the message manager
                TempMsgLines = New List(Of String) From {tempstr}
                ' Each displayed scenario gets one list entry, numbered with its position i and
                ' its full path.
                h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputScenarioList, TempMsgLines, i, False)
                'Track whether this summary info includes the current scenario
                If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                    CurrIncluded = True
                End If
            Next

            ' NeedFirstScenErrorGrp stays False until the heading line has been emitted. Only the
            ' first error message carries the heading; later ones carry an empty first line.
            NeedFirstScenErrorGrp = False
            NeedScenErrorGrp = False
            ' This loop walks ScenarioMgr's own selected list and error codes, which can be longer
            ' than the displayed list. When the displayed count is 0 but this count is positive,
            ' the NoValidOutput message is chosen below.
            For i As Integer = 1 To ScenarioMgr.NumMSOutputScenarios
                Select Case ScenarioMgr.MSOutputScenarioError(i)
                    Case MultiScenErrorEnum.multiscenerrorNone
                        tempstr = ""
                        NeedScenErrorGrp = False
                    ' A missing output file for the current scenario also sets NeedCurrSummaryGrp,
                    ' which selects the CurrentNoOutput message below.
                    Case MultiScenErrorEnum.multiscenerrorNoOutputFile
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The output file could not be opened", "", "", "", "", "", "")
                        NeedScenErrorGrp = True
                        If ScenarioMgr.MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                            NeedCurrSummaryGrp = True
                        End If
                    Case MultiScenErrorEnum.multiscenerrorXTSSteps
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The number of calculation time steps does not match current scenario", "", "", "", "", "", "")
                        NeedScenErrorGrp = True
                    Case MultiScenErrorEnum.multiscenerrorXTSFrequency
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The output data frequency does not match current scenario", "", "", "", "", "", "")
                        NeedScenErrorGrp = True
                    Case MultiScenErrorEnum.multiscenerrorXTSStartTime
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The calculation starting time does not match current scenario", "", "", "", "", "", "")
                        NeedScenErrorGrp = True
                    Case MultiScenErrorEnum.multiscenerrorXTSDeltaTime
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The calculation time step length does not match current scenario", "", "", "", "", "", "")
                        NeedScenErrorGrp = True

                    ' Any error code not matched above receives the generic incompatible-file
                    ' text.
                    Case Else
                        ScenErrorStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Incompatible output file", "", "", "", "", "", "")
                        NeedScenErrorGrp = True
                End Select

                ' Example: if scenarios 2 and 5 fail, the first message has lines {heading, "
                ' path2 -- reason"} and the second has {"", "   path5 -- reason"}.
                If NeedScenErrorGrp Then
                    If NeedFirstScenErrorGrp = False Then
                        ScenErrorList = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The Following Scenarios Could Not Be Shown In The Output", "", "", "", "", "", "")
                        NeedFirstScenErrorGrp = True
                    Else
                        ScenErrorList = ""
                    End If

                    'Add a message to the message manager
                    TempMsgLines = New List(Of String) From {ScenErrorList}

                    tempstr = "   " & ScenarioMgr.Scenario(ScenarioMgr.MSOutputScenarioIndex(i)).FullPath & " -- " & ScenErrorStr

                    TempMsgLines.Add(tempstr)

                    h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScnearioOutputErrorList, TempMsgLines, ScenarioMgr.MSOutputScenarioIndex(i), False)

                    MultiScenarioOutputWarningExists = True
                End If
            Next

            ' At most one status message is added, in this priority order. Example: three selected
            ' scenarios with none displayable gives NoValidOutput. If the current scenario's file
            ' is missing while others display, the result is CurrentNoOutput.
            If MSOutputNumScenarios = 0 And ScenarioMgr.NumMSOutputScenarios > 0 Then
                TempMsgLines = New List(Of String)
                h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputNoValidOutput, TempMsgLines, -1, False)
                MultiScenarioOutputWarningExists = True
            ElseIf MSOutputNumScenarios = 0 Then
                TempMsgLines = New List(Of String)
                h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputNoneSelected, TempMsgLines, -1, False)
                MultiScenarioOutputWarningExists = True
            ElseIf NeedCurrSummaryGrp Then
                TempMsgLines = New List(Of String)
                h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputCurrentNoOutput, TempMsgLines, -1, False)
                MultiScenarioOutputWarningExists = True
            ElseIf CurrIncluded = False Then
                TempMsgLines = New List(Of String)
                h_msgmgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputCurrentNotDisplayed, TempMsgLines, -1, False)
                MultiScenarioOutputWarningExists = True
            End If


            ' The banner text is localized first and then upper-cased, so translations are
            ' upper-cased too.
            MsgStr = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Multiple Scenario Summary", "", "", "", "", "", "").ToUpper & " =========="

            treeScenarioNode = FORMOutput.TREE_Warnings.AppendNode(New Object() {MsgStr}, treeParentNode)

            h_msgmgr.displayMsgs(FORMOutput.TREE_Warnings, treeScenarioNode, CStr(0), False)

            FORMOutput.TREE_Warnings.AppendNode(New Object() {""}, treeParentNode)

            ' The saved flag is restored before the per-scenario groups are displayed.
            ScenarioMgr.ProcessingUnarchive = savedMultiProcessingUnarchive

            For i As Integer = 1 To MSOutputNumScenarios
                MsgStr = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Scenario", "", "", "", "", "", "").ToUpper & ": " & ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath & " =========="
                treeScenarioNode = FORMOutput.TREE_Warnings.AppendNode(New Object() {MsgStr}, treeParentNode)


                ' A scenario with no messages gets a localized "No Warnings" placeholder, and the
                ' tree is expanded so the placeholder is visible.
                If MSOutputMsgManager(i).NumMessages > 0 Then
                    MSOutputMsgManager(i).displayMsgs(FORMOutput.TREE_Warnings, treeScenarioNode, ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath, False)
                Else
                    FORMOutput.TREE_Warnings.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Warnings", "", "", "", "", "", "")}, treeScenarioNode)
                    FORMOutput.TREE_Warnings.ExpandAll()
                End If
                ' An empty root node separates each scenario group from the next.
                FORMOutput.TREE_Warnings.AppendNode(New Object() {""}, treeParentNode)
            Next
        Else
            'Display only the current scenario results...
            FORMOutput.loadWarningMessages()
        End If
    End Sub

    ''' <summary>
    ''' In multi-scenario mode this reads the per-scenario managers filled by DispWarnings instead
    ''' of loading anything itself. Otherwise it defers to the form's own loader.
    ''' </summary>
    Private Sub DispDesignAlerts()
        'Display Design Alerts in related tree node
        FORMOutput.LST_GeneralOutput.Visible = True

        FORMOutput.TREE_DesignAlerts.Visible = True

        Dim ScenName As String

        If OutputData.MultiScenDisplay = 1 Then
            'Display multiple scenario results...

            For i As Integer = 1 To MSOutputNumScenarios
                Dim treeParentNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
                ScenName = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Scenario", "", "", "", "", "", "").ToUpper & ": " & ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath & " =========="
                ' The parent is Nothing, so each scenario banner becomes a root node of the alerts
                ' tree.
                Dim treeScenarioNode = FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {ScenName}, treeParentNode)

                ' Only the design-alert count is tested here; warnings in the same manager do not
                ' count.
                If MSOutputMsgManager(i).NumDesignAlerts > 0 Then
                    MSOutputMsgManager(i).displayMsgs(FORMOutput.TREE_DesignAlerts, treeScenarioNode, ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath, True)
                Else
                    ' The placeholder tells apart "no alert sets defined at all" from "sets
                    ' defined but none triggered". The chosen English text is also the key passed
                    ' to GetLangString.
                    Dim str As String = "No Design Alerts Exist"
                    If DesignAlertMgr.NumDesignAlertSets = 0 Then
                        str = "No Design Alerts Defined"
                    End If
                    FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, str, "", "", "", "", "", "")}, treeScenarioNode)
                    FORMOutput.TREE_DesignAlerts.ExpandAll()
                End If
                ' An empty root node separates consecutive scenario groups.
                FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {""}, treeParentNode)
            Next
        Else
            'Display only the current scenario results...
            FORMOutput.loadDesingAlertMessages()
        End If

    End Sub

    '=========================================================================  *
    '=========================================================================  *


End Module

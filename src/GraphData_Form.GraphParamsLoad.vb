' Restores a graph's setup form from one saved parameter string: DataGraphSet.SetProperties parses
' the string, and every later step reads DataGraphSet rather than the string itself. The saved
' GraphType picks one branch. That branch brings its tab page forward and pushes the saved
' selections, units, time ranges, scenario choices and flags into that page's lists, grids and
' combo boxes. Some branches call the page's own event handlers directly so that dependent
' controls are refreshed before later values are applied. Problems go into GraphParamsLoadError
' instead of being thrown. With Option Compare Text in force, every = comparison between strings
' in this file ignores case.
Option Compare Text
Imports DevExpress.XtraEditors
Imports ImpControls
Imports System.Windows.Forms.DataVisualization.Charting
Imports DevExpress.XtraEditors.Controls
Imports CodeBase.CommonControls
Imports CodeBase.Workspace_Mod
Imports ImpControls.AFTGrid
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraVerticalGrid.Rows
Imports CodeBase.GlobalDeclarations
Imports CodeBase.GlobalDeclarations.FORMMDI
Imports DevExpress.Data.Browsing
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraSpreadsheet.API.Native.Implementation
Imports CodeBase.ComponentData
Imports CodeBase.Enums
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors.Repository
Imports EGIS.WinForms
Imports EGIS.ShapeFileLib.Color
Imports DevExpress.XtraBars
Imports DevExpress.Compression
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.GraphData_Form
Imports CodeBase.frmResults


Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Restores the whole graph setup form from one saved parameter string. A failure partway
    ''' through a branch ends the restore, so controls set before it keep their new values and those
    ''' after it keep their old ones. The "-1" case, such a failure and the analysis mismatch put a
    ''' message in GraphParamsLoadError.
    ''' </summary>
    Public Sub GraphParamsLoad(ByVal s As String)
        ' Cleared first so that a message left by an earlier load never carries into this one. The
        ' mismatch warning is built by appending to this empty start, while the "-1" and Catch
        ' paths replace it outright.
        GraphParamsLoadError = ""
        Try
            ' An empty string leaves every control as it is and sets no message.
            If s = "" Then Exit Sub
            ' A "-1" prefix sets the message and exits before any control is touched. A
            ' one-character string makes Substring throw, and the Catch gives that the same
            ' message.
            If s.Substring(0, 2) = "-1" Then
                ' This text is word for word the same as the Catch message, so a caller cannot
                ' tell a "-1" string from a failed restore by the message alone.
                GraphParamsLoadError = "There was an error loading the parameters for this graph. Please check your parameters and re-generate."
                Exit Sub
            End If

            ' Raised before SetProperties and before any control is touched, and lowered only in
            ' Finally. It is therefore True across every handler call and property change the
            ' branches make, including those that fail partway.
            LoadingParams = True
            ' if the parameters were saved for a different analysis type,
            '   alert the user of this
            DataGraphSet.SetProperties(s)
            ' The form's usage type follows the saved graph type. The same GraphType value also
            ' picks the branch below.
            mFormUsageType = DataGraphSet.GraphType
            ' A saved AnalysisType of -1 or lower skips the mismatch check entirely. Only a stored
            ' type that differs from FORMMDI.AnalysisType produces the warning.
            If DataGraphSet.AnalysisType > -1 Then
                If Not DataGraphSet.AnalysisType = FORMMDI.AnalysisType Then
                    Dim sLoadAnalysis As String = ""
                    Dim sCurrentAnalysis As String = ""
                    ' Both the saved and current types are mapped to display names. XTS and WH
                    ' both read "Transient", so a mismatch between those two gives a message
                    ' naming Transient twice. A value outside the three cases leaves its name
                    ' empty.
                    Select Case DataGraphSet.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteadyState : sLoadAnalysis = "Steady State"
                        Case analysisTypeEnum.analysisTypeTransientXTS : sLoadAnalysis = "Transient"
                        Case analysisTypeEnum.analysisTypeTransientWH : sLoadAnalysis = "Transient"
                    End Select
                    Select Case FORMMDI.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteadyState : sCurrentAnalysis = "Steady State"
                        Case analysisTypeEnum.analysisTypeTransientXTS : sCurrentAnalysis = "Transient"
                        Case analysisTypeEnum.analysisTypeTransientWH : sCurrentAnalysis = "Transient"
                    End Select
                    ' The warning is appended and the restore carries on, so the controls still
                    ' receive the saved values. Example: saved Steady State with a current
                    ' TransientWH run gives "...created in a scenario using Steady State analysis,
                    ' but this scenario is using Transient analysis. You will need to
                    ' re-select...".
                    GraphParamsLoadError = GraphParamsLoadError & "This graph list item was created in a scenario using " & sLoadAnalysis & " analysis, "
                    GraphParamsLoadError = GraphParamsLoadError & "but this scenario is using " & sCurrentAnalysis & " analysis. "
                    GraphParamsLoadError = GraphParamsLoadError & "You will need to re-select the parameters and re-run the graph by clicking 'Generate'. "
                End If
            End If

            ' There is one branch per saved GraphType. A type not listed here sets no control at
            ' all and falls straight through to Finally. Each branch selects its own tab page
            ' first, and that is the page Finally repaints.
            Select Case DataGraphSet.GraphType
                Case formusageEnum.formusagePumpSystemCurve
                    tab_Specs.SelectedTabPage = tab_PvS
                    ' CurveType is used directly as a combo index, so the saved number must match
                    ' the combo's item order.
                    cmb_PvSCurveType.SelectedIndex = DataGraphSet.CurveType
                    ' The handler is invoked directly, with Nothing as sender and arguments, so
                    ' its work for the new curve type runs now. That happens before the flow,
                    ' pressure and pump selections below are applied on top of it.
                    cmb_PvSCurveType_SelectedIndexChanged(Nothing, Nothing)
                    cmb_PVSFlowType.SelectedIndex = DataGraphSet.FlowType
                    cmb_PvSPressureType.SelectedIndex = DataGraphSet.PressureType
                    ' True only when no MultiPumps came back in the saved string. In that case
                    ' each "^" entry below rebuilds its multipump entry through SetMultiPumpItem.
                    Dim bSinglePumpMoreThanOne As Boolean
                    If DataGraphSet.MultiPumps.Count > 0 Then
                        bSinglePumpMoreThanOne = False
                    Else
                        bSinglePumpMoreThanOne = True
                    End If
                    ' Each List1 entry is either a bare junction tag such as "12" or a tag and
                    ' group joined by "^" such as "12^3". The second form stores "3" as that
                    ' pump's GroupSelected and then selects item 12 in the single-pump list. Val
                    ' turns a non-numeric tag into 0 instead of throwing.
                    For Each sValue As String In DataGraphSet.List1
                        If sValue.Contains("^") Then		'&&&&&&& if that means we have multipumps, we need to set the data for the multipump too!!
                            Dim arr() As String = sValue.Split("^")
                            PumpData(GetPumpDataIndexFromJctTag(arr(0))).GroupSelected = arr(1)
                            lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(arr(0))), True)
                            If bSinglePumpMoreThanOne Then SetMultiPumpItem(arr(0))
                        Else
                            lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(sValue)), True)
                        End If
                    Next
                    ' Every multiple-pump box is cleared before List2 is applied, so only the
                    ' saved pumps end up checked, whatever was checked before the load.
                    For i As Integer = 0 To chklst_PvSMultiplePumps.Items.Count - 1
                        chklst_PvSMultiplePumps.SetItemChecked(i, False)			' deselect all items
                    Next
                    ' For curve types 1 and 2 with no saved MultiPumps, the list is emptied and
                    ' SetMultiPumpItem(0) is called here. It is called again after the List2 loop.
                    ' And does not short-circuit, so all three conditions are evaluated every
                    ' time.
                    If DataGraphSet.CurveType > 0 And DataGraphSet.CurveType < 3 And bSinglePumpMoreThanOne Then
                        ' clear old list
                        DataGraphSet.MultiPumps.Clear()
                        SetMultiPumpItem(0)
                    End If
                    ' List2 uses the same plain-or-"^" format as List1 but targets the
                    ' multiple-pump checklist. Each "^" entry again writes GroupSelected and, when
                    ' no MultiPumps were saved, adds a multipump entry.
                    For Each sValue As String In DataGraphSet.List2
                        If sValue.Contains("^") Then		'&&&&&&& if that means we have multipumps, we need to set the data for the multipump too!!
                            Dim arr() As String = sValue.Split("^")
                            PumpData(GetPumpDataIndexFromJctTag(arr(0))).GroupSelected = arr(1)
                            ' An index of -1 is skipped here.
                            Dim index As Integer = chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(arr(0))))
                            If index > -1 Then chklst_PvSMultiplePumps.SetItemChecked(index, True)
                            If bSinglePumpMoreThanOne Then SetMultiPumpItem(arr(0))
                        Else
                            Dim index As Integer = chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(sValue)))
                            If index > -1 Then chklst_PvSMultiplePumps.SetItemChecked(index, True)
                        End If
                    Next
                    ' This second SetMultiPumpItem(0) comes after all List2 pumps have been
                    ' processed, under the same curve-type and empty-MultiPumps condition as the
                    ' clear above.
                    If DataGraphSet.CurveType > 0 And DataGraphSet.CurveType < 3 And bSinglePumpMoreThanOne Then SetMultiPumpItem(0)

                    ' Control valves follow the same clear-then-check pattern as the pumps.
                    For i As Integer = 0 To chklst_PvSControlValves.Items.Count - 1
                        chklst_PvSControlValves.SetItemChecked(i, False)			' deselect all items
                    Next
                    For Each sValue As String In DataGraphSet.List3
                        ' Each valve gets its own Try. A List3 value that CInt rejects, or whose
                        ' index SetItemChecked refuses, skips only that valve instead of ending
                        ' the whole restore through the outer Catch.
                        Try
                            chklst_PvSControlValves.SetItemChecked(chklst_PvSControlValves.AFTListGetIndex(CInt(sValue)), True)
                        Catch ex As Exception
                        End Try
                    Next
                    ' Run once after all pumps and valves are checked, so the handler sees the
                    ' final selection rather than each intermediate one.
                    chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)

                    chk_PvSValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                    cmb_PvSGenerationMethod.SelectedIndex = DataGraphSet.GenerationMethod
                    chk_PvSShowIndividualPumpCurves.Checked = DataGraphSet.ShowIndividualPumpCurves
                    chk_PvSShowCompositePumpCurves.Checked = DataGraphSet.ShowAllCompositeCombinations
                    chk_PvSShowCompositeEfficiencyCurve.Checked = DataGraphSet.ShowEfficiencyCurve
                    ' DataPointPerCurve is written as combo text here, whereas the system-curve
                    ' branch selects it as a list item.
                    cmb_PvSDataPoints.Text = DataGraphSet.DataPointPerCurve

                    ' Units may be saved as a number or as a name. IsNumeric sends text such as
                    ' "3" to the Integer form of AFTListSetSelectedItem and anything else to the
                    ' String form. Every branch except PFA repeats this X and Y pattern.
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_PvSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_PvSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_PvSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_PvSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' Only the radio button depends on FlowRateAuto. The start and end boxes below
                    ' are filled either way, so the saved limits are in place even when the
                    ' automatic range is chosen.
                    If DataGraphSet.FlowRateAuto Then
                        opt_PvSFlowRangeAutomatic.Checked = True
                    Else
                        opt_PvSFlowRangeUser.Checked = True
                    End If
                    txt_PvSFlowStart.Text = DataGraphSet.FlowRateStart
                    txt_PvSFlowEnd.Text = DataGraphSet.FlowRateEnd

                    ' MULTI PUMP
                    tvw_PVSMultiPump.loadPumps(DataGraphSet.MultiPumps)
                    ' The pump tree is loaded only after every SetMultiPumpItem call above. Both
                    ' boxes are cleared before PORAOR is read, so a value outside 1 to 3 leaves
                    ' neither checked.
                    chk_PVSPOR.Checked = False
                    chk_PVSAOR.Checked = False
                    ' PORAOR works as two flags: 1 checks POR, 2 checks AOR, and 3, their sum,
                    ' checks both.
                    Select Case DataGraphSet.PORAOR
                        Case 1
                            chk_PVSPOR.Checked = True
                        Case 2
                            chk_PVSAOR.Checked = True
                        Case 3
                            chk_PVSPOR.Checked = True
                            chk_PVSAOR.Checked = True
                    End Select

                ' The system-curve page takes flow type, pressure type and search method straight
                ' as combo indexes. It writes the flow range as text without touching any radio
                ' button.
                Case formusageEnum.formusageGraphSystemCurve
                    tab_Specs.SelectedTabPage = tab_SystemCurve
                    cmb_SystemFlowType.SelectedIndex = DataGraphSet.FlowType
                    cmb_SystemPressureType.SelectedIndex = DataGraphSet.PressureType
                    cmb_SystemSearchMethod.SelectedIndex = DataGraphSet.SearchMethod
                    txt_SystemFlowStart.Text = DataGraphSet.FlowRateStart
                    txt_SystemFlowEnd.Text = DataGraphSet.FlowRateEnd
                    ' This junction loop has no inner Try. One List1 value that CInt cannot
                    ' convert ends the restore with the general message, and the valve and units
                    ' settings after it are left as they were.
                    For Each sValue As String In DataGraphSet.List1
                        cmb_SystemJunctions.AFTListSetSelectedItem(CInt(sValue), True)
                    Next
                    chk_SystemValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                    ' Here DataPointPerCurve is matched as a list item, not written as free text
                    ' as in the pump and slurry branches.
                    cmb_SystemDataPoints.AFTListSetSelectedItem(DataGraphSet.DataPointPerCurve, True)
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_SystemXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_SystemXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_SystemYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_SystemYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                ' Layout of the selected-sections list stays suspended while nodes are added one
                ' by one, and resumes after the loop. BindStart and BindEnd run back to back
                ' before anything is added.
                Case formusageEnum.formusageTransientWHPipeData
                    tab_Specs.SelectedTabPage = tab_TransientPipe
                    lst_TransientPipeSections.SuspendLayout()
                    lst_TransientPipeSections.BindStart()
                    lst_TransientPipeSections.BindEnd()

                    ' ConvertPipeList runs before List1 is read, so the entry loop below works on
                    ' whatever it leaves in the list.
                    ConvertPipeList()

                    ' The scenario selection for this usage type is emptied first, then filled
                    ' only when more than one scenario was saved. Example: Scenarios {2, 5, 7}
                    ' gives three entries and the label "3 Scenarios". A single saved scenario, or
                    ' none, leaves the selection empty and shows "Current Only".
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each scenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(scenarioIdx)
                        Next
                        lbl_TransientPipeScenarios.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Else
                        lbl_TransientPipeScenarios.Text = "Current Only"
                    End If

                    ' Each entry packs three parts: characters 0–1 are an endpoint code,
                    ' characters 2–7 a six-digit pipe number, and anything from 8 on a split
                    ' suffix. Example: "E1000123S2" gives code "E1", number 123 and suffix "S2".
                    ' If PipeIndexFromTag(123) returns 45, the tag searched is "E1000045S2".
                    ' Entries shorter than eight characters, or with a non-numeric number, throw
                    ' inside the Try and are skipped on their own.
                    For Each V As String In DataGraphSet.List1
                        Try
                            Dim pipeIndex As Integer = CInt(V.Substring(2, 6))
                            Dim pipeEndpt As String = V.Substring(0, 2)
                            Dim pipesplit As String = ""
                            If V.Length > 8 Then
                                pipesplit = V.Substring(8)
                            End If
                            Dim pipetag As String = Format(PipeIndexFromTag(pipeIndex), "000000")
                            Dim ndx As TreeNode = FindTreeNodebyTag(TVW_TransientPipeSelect, pipeEndpt & pipetag & pipesplit, False)
                            ' A pipe whose node is no longer in the selection tree is passed over
                            ' without an error.
                            If ndx Is Nothing Then Continue For
                            AddNode(ndx, lst_TransientPipeSections)
                        Catch ex As Exception
                        End Try
                    Next
                    ' have to do this in case a single selected pipe had been deleted
                    If lst_TransientPipeSections.Items.Count > 0 Then lst_TransientPipeSections.SelectedIndex = 0
                    lst_TransientPipeSections.ResumeLayout()

                    ' FlowRateAuto and FlowRateStart/End are reused here for the time range. Auto
                    ' means all times, and the start and stop boxes are filled either way.
                    If DataGraphSet.FlowRateAuto Then
                        opt_TransientPipeStartStoptimeAllTimes.Checked = True
                    Else
                        opt_TransientPipeStartStoptimeUserSpecified.Checked = True
                    End If
                    txt_TransientPipeStartTime.Text = DataGraphSet.FlowRateStart
                    txt_TransientPipeStoptime.Text = DataGraphSet.FlowRateEnd
                    ' One Try covers all the parameter choices. An empty Parameters list throws on
                    ' Parameters(0), so neither the Y1 nor the Y2 combo changes, and the units
                    ' below still load.
                    Try
                        cmb_TransientPipeParameters.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)
                        ' With a second parameter, a value of -1 collapses the Y1 label and any
                        ' other value shows it; the Y2 combo is set to that value either way. With
                        ' only one parameter, Y2 is set to -1 and the label is collapsed.
                        If DataGraphSet.Parameters.Count > 1 Then
                            If DataGraphSet.Parameters(1) = -1 Then
                                lbl_TransientPipeParameterY1.AFTCollapse = True
                            Else
                                lbl_TransientPipeParameterY1.AFTCollapse = False
                            End If
                            cmb_TransientPipeParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            cmb_TransientPipeParametersY2.AFTListSetSelectedItem(-1, True)
                            lbl_TransientPipeParameterY1.AFTCollapse = True
                        End If
                    Catch ex As Exception
                    End Try
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_TransientPipeXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_TransientPipeXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_TransientPipeYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_TransientPipeYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    ' The Y2 units come from the first List2 entry. Without one, item 0 is
                    ' selected.
                    If DataGraphSet.List2.Count > 0 Then
                        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(DataGraphSet.List2(0), True)
                    Else
                        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(0, True)
                    End If
                    CHK_TransientPipeDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    ' When no Multiparams were saved, one entry is built from the controls just
                    ' set. That is why this must stay after the parameter, units and design-alert
                    ' settings. The tree view then always receives at least one graph.
                    If DataGraphSet.Multiparams.Count = 0 Then
                        Dim MPG As New GraphMultiParms
                        MPG.Y1 = cmb_TransientPipeParameters.AFTListSelectedValue()
                        MPG.Y1Show = True
                        MPG.Y1Units = cmb_TransientPipeYUnits.AFTListSelectedNameText()
                        MPG.Y1UnitsDisplay = cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText()
                        MPG.Y1DesignAlerts = CHK_TransientPipeDesignAlerts.Checked
                        DataGraphSet.Multiparams.Add(MPG)
                    End If
                    tvw_TransientPipeParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageTransientWHJctData
                    ' Both junction lists keep their layout suspended until every saved junction
                    ' is added.
                    lst_TransientJunctionsSelect.SuspendLayout()
                    lst_TransientJunctions.SuspendLayout()

                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each scenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(scenarioIdx)
                        Next
                        lbl_TransientJunctionsScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Else
                        lbl_TransientJunctionsScenario.Text = "Current Only"
                    End If

                    tab_Specs.SelectedTabPage = tab_TransientJct
                    lst_TransientJunctions.BindStart()
                    lst_TransientJunctions.BindEnd()
                    ' Tag is reset to an empty string before any junction is added through the
                    ' button handler below.
                    lst_TransientJunctions.Tag = ""
                    ' Each saved junction is added by selecting it in the source list and running
                    ' the add button's Click handler, so it goes through the same code as a user's
                    ' click. No inner Try guards CInt here, so a non-numeric entry ends the
                    ' restore through the outer Catch.
                    For Each sValue As String In DataGraphSet.List1
                        lst_TransientJunctionsSelect.SelectedIndex = lst_TransientJunctionsSelect.AFTListGetIndex(CInt(sValue))
                        BTN_AddJunction_Click(Nothing, Nothing)
                    Next
                    ' After the loop, the source list is set back to its first item.
                    If lst_TransientJunctionsSelect.Items.Count > 0 Then lst_TransientJunctionsSelect.SelectedIndex = 0

                    lst_TransientJunctionsSelect.ResumeLayout()
                    lst_TransientJunctions.ResumeLayout()
                    If DataGraphSet.FlowRateAuto Then
                        opt_TransientJunctionsTimeAllTimes.Checked = True
                    Else
                        opt_TransientJunctionsTimeUserSpecified.Checked = True
                    End If
                    txt_TransientJunctionsStartTime.Text = DataGraphSet.FlowRateStart
                    txt_TransientJunctionsStoptime.Text = DataGraphSet.FlowRateEnd
                    ' Same parameter pattern as the pipe branch, except that with a single
                    ' parameter the Y2 combo goes to index 0 rather than to item -1.
                    Try
                        cmb_TransientJunctionsParameter.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)
                        If DataGraphSet.Parameters.Count > 1 Then
                            If DataGraphSet.Parameters(1) = -1 Then
                                lbl_TransientJunctionsParameterY1.AFTCollapse = True
                            Else
                                lbl_TransientJunctionsParameterY1.AFTCollapse = False
                            End If
                            cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            cmb_TransientJunctionsParameterY2.SelectedIndex = 0
                            lbl_TransientJunctionsParameterY1.AFTCollapse = True
                        End If
                    Catch ex As Exception
                    End Try
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    ' The second-units load has its own Try. A List2 value that CInt rejects
                    ' leaves the Y2 units unchanged, but design alerts and the parameter tree
                    ' still load.
                    Try
                        ' select 2nd units here
                        If DataGraphSet.List2.Count > 0 Then cmb_TransientJunctionsY2Units.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)), True)
                    Catch ex As Exception
                    End Try
                    chk_TransientJunctionsDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    ' Here the saved Multiparams are replaced, not just filled in, when no
                    ' junction ended up in the list. Clear followed by Add leaves exactly one
                    ' entry built from the current controls. Example: three saved Multiparams
                    ' entries with no junction added still end as a single new entry.
                    If DataGraphSet.Multiparams.Count = 0 Or lst_TransientJunctions.Items.Count = 0 Then
                        Dim MPG As New GraphMultiParms
                        MPG.Y1 = cmb_TransientJunctionsParameter.AFTListSelectedValue()
                        MPG.Y1Show = True
                        MPG.Y1Units = cmb_TransientJunctionsYUnits.AFTListSelectedNameText()
                        MPG.Y1UnitsDisplay = cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText()
                        MPG.Y1DesignAlerts = chk_TransientJunctionsDesignAlerts.Checked
                        DataGraphSet.Multiparams.Clear()
                        DataGraphSet.Multiparams.Add(MPG)

                    End If
                    tvw_TransientJunctionParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageGraphProfile

                    tab_Specs.SelectedTabPage = tab_Profile
                    ' SetupProfileGrid runs before any grid row is matched against List2 further
                    ' down.
                    SetupProfileGrid()

                    ' Max/min, animation and steady-state choices are restored only for the two
                    ' transient analysis types. Under any other type, the steady-state box is
                    ' checked, max/min goes to index 0 and animation to none, whatever was saved.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or
                    FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        cmb_ProfileMaxMin.SelectedIndex = DataGraphSet.ShowMaxMin
                        Select Case DataGraphSet.ShowAnimationUsing
                            Case AnimateUsingEnum.AnimateUsingNone
                                opt_ProfileAnimateNone.Checked = True
                            ' Output animation is restored only when some or all stations are in
                            ' the output. Otherwise Solver is chosen instead of the saved Output.
                            Case AnimateUsingEnum.AnimateUsingOutput
                                If AllStationsInOutput Or SomeStationsInOutput Then
                                    Opt_ProfileAnimateOutput.Checked = True
                                Else
                                    Opt_ProfileAnimateSolver.Checked = True
                                End If
                            Case AnimateUsingEnum.AnimateUsingSolver
                                Opt_ProfileAnimateSolver.Checked = True
                            ' An unknown saved animation value falls back to None.
                            Case Else
                                opt_ProfileAnimateNone.Checked = True
                        End Select
                        ' The steady-state box takes the saved value only under WH. Under XTS it
                        ' always ends unchecked.
                        chk_ProfileSteadyState.Checked = False
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then chk_ProfileSteadyState.Checked = DataGraphSet.ShowSteadyState
                    Else
                        chk_ProfileSteadyState.Checked = True
                        cmb_ProfileMaxMin.SelectedIndex = 0
                        opt_ProfileAnimateNone.Checked = True
                    End If

                    cmb_ProfilePathType.SelectedIndex = DataGraphSet.PathType
                    ' When Converted is set, each List1 entry is replaced in place by
                    ' PipeObj(entry).Number. The checklist loops below, and DataGraphSet
                    ' afterwards, therefore hold numbers. Finally clears Converted on every exit.
                    If DataGraphSet.Converted Then
                        For i As Integer = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1(i) = PipeObj(DataGraphSet.List1(i)).Number
                        Next i
                    End If

                    ' deselect all items
                    For i As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                        chklst_ProfilePipes.SetItemChecked(i, False)
                    Next i
                    ' Same scenario restore as the transient branches, writing to
                    ' lbl_ProfileScenario.
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each scenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(scenarioIdx)
                        Next
                        lbl_ProfileScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Else
                        lbl_ProfileScenario.Text = "Current Only"
                    End If
                    ' Set when any saved pipe is missing from the checklist (index -1) or its
                    ' value cannot be converted. The pipes that are found are still checked.
                    Dim bAnyPipeIsgone As Boolean = False
                    For Each sValue As String In DataGraphSet.List1
                        Try
                            Dim idx As Integer = chklst_ProfilePipes.AFTListGetIndex(CInt(sValue))
                            If idx = -1 Then
                                bAnyPipeIsgone = True
                            Else
                                chklst_ProfilePipes.SetItemChecked(idx, True)
                            End If
                        Catch ex As Exception
                            bAnyPipeIsgone = True
                        End Try
                    Next
                    ' After the switch to Solver, the checklist is cleared and List1 is applied
                    ' again. Each value is in its own Try, so a missing pipe is passed over
                    ' instead of flagged.
                    If Opt_ProfileAnimateOutput.Checked And bAnyPipeIsgone Then 'if animated profile and pipes defined in multiple scenarios
                        '      but the profile in this scenario is not on the same pipes
                        Opt_ProfileAnimateSolver.Checked = True 'then automagically switch to solver for animation
                        ' deselect all items
                        For i As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                            chklst_ProfilePipes.SetItemChecked(i, False)
                        Next i
                        For Each sValue As String In DataGraphSet.List1
                            Try
                                chklst_ProfilePipes.SetItemChecked(chklst_ProfilePipes.AFTListGetIndex(CInt(sValue)), True)
                            Catch ex As Exception
                            End Try
                        Next

                    End If
                    ' Grid rows from 1 on are unchecked, each in its own Try, so a row whose check
                    ' cell cannot be set does not stop the rest.
                    For p As Integer = 1 To GRD_ProfilePipes.Rows - 1
                        Try
                            GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Unchecked
                        Catch ex As Exception
                        End Try
                    Next

                    ' A List2 entry is either a bare name or tab-separated fields. The first field
                    ' is matched against column 1, ignoring case and surrounding spaces, and every
                    ' matching row gets column 0 checked. Example: "P7" & vbTab & "10" & vbTab &
                    ' "250" checks each row named P7 and writes "10" into column 2 and "250" into
                    ' column 3. This matching loop starts at row 0, while the clearing loop above
                    ' starts at row 1.
                    For Each sValue As String In DataGraphSet.List2
                        If sValue.Contains(vbTab) Then
                            Dim arr() As String = sValue.Split(vbTab)
                            For p As Integer = 0 To GRD_ProfilePipes.Rows - 1
                                If GRD_ProfilePipes.TextMatrix(p, 1).ToUpper.Trim = arr(0).ToUpper.Trim Then
                                    GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                                    If arr.Length > 1 Then GRD_ProfilePipes.Cell(CellPropertySettings.flexcpText, p, 2) = arr(1)
                                    If arr.Length > 2 Then GRD_ProfilePipes.Cell(CellPropertySettings.flexcpText, p, 3) = arr(2)
                                End If
                            Next
                        Else
                            For p As Integer = 0 To GRD_ProfilePipes.Rows - 1
                                If GRD_ProfilePipes.TextMatrix(p, 1).ToUpper.Trim = sValue.ToUpper.Trim Then	'5001
                                    GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                                End If
                            Next
                        End If
                    Next
                    ' As in the transient branches, an empty Parameters list throws on
                    ' Parameters(0) inside the Try and leaves both parameter combos unchanged.
                    ' With one parameter, Y2 goes to -1 and lbl_ProfileParameter is collapsed.
                    Try
                        cmb_ProfileParameters.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)
                        If DataGraphSet.Parameters.Count > 1 Then
                            cmb_ProfileParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            cmb_ProfileParametersY2.AFTListSetSelectedItem(-1, True)
                            lbl_ProfileParameter.AFTCollapse = True
                        End If
                    Catch ex As Exception
                    End Try
                    chk_ProfileDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_ProfileXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_ProfileXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_ProfileYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_ProfileYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' FlowType is reused here as the animation time units. A value of 0 means use
                    ' TransientControl.TimeUnits; any other value is taken as a combo index.
                    If DataGraphSet.FlowType = 0 Then
                        cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)
                    Else
                        cmb_ProfileAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                    End If

                    ' The default entry maps the max/min combo index to flags for both Y1 and Y2:
                    ' 0 neither, 1 both, 2 maximum only, 3 minimum only. Example: index 2 gives
                    ' Maximum True and Minimum False. Y2Units are read from cmb_ProfileY2Units,
                    ' which this method never sets, so they reflect that combo's current
                    ' selection.
                    If DataGraphSet.Multiparams.Count = 0 Then
                        Dim MPG As New GraphMultiParms
                        MPG.Y1 = cmb_ProfileParameters.AFTListSelectedValue
                        MPG.Y1Show = True
                        MPG.Y1Units = cmb_ProfileYUnits.AFTListSelectedNameText()
                        MPG.Y1UnitsDisplay = cmb_ProfileYUnits.AFTListSelectedNameDisplayText()
                        MPG.Y1DesignAlerts = chk_ProfileDesignAlerts.Checked
                        MPG.Y1SteadyState = chk_ProfileSteadyState.Checked
                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            Case 0
                                MPG.Y1Maximum = False
                                MPG.Y1Minimum = False
                            Case 1
                                MPG.Y1Maximum = True
                                MPG.Y1Minimum = True
                            Case 2
                                MPG.Y1Maximum = True
                                MPG.Y1Minimum = False
                            Case 3
                                MPG.Y1Maximum = False
                                MPG.Y1Minimum = True
                        End Select

                        MPG.Y2 = cmb_ProfileParametersY2.AFTListSelectedValue
                        MPG.Y2Show = True
                        MPG.Y2Units = cmb_ProfileY2Units.AFTListSelectedNameText()
                        MPG.Y2UnitsDisplay = cmb_ProfileY2Units.AFTListSelectedNameDisplayText()
                        MPG.Y2DesignAlerts = chk_ProfileDesignAlerts.Checked
                        MPG.Y2SteadyState = chk_ProfileSteadyState.Checked
                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            Case 0
                                MPG.Y2Maximum = False
                                MPG.Y2Minimum = False
                            Case 1
                                MPG.Y2Maximum = True
                                MPG.Y2Minimum = True
                            Case 2
                                MPG.Y2Maximum = True
                                MPG.Y2Minimum = False
                            Case 3
                                MPG.Y2Maximum = False
                                MPG.Y2Minimum = True
                        End Select
                        DataGraphSet.Multiparams.Add(MPG)

                    End If
                    tvw_ProfileParameters.SetGraphs(DataGraphSet.Multiparams)
                Case formusageEnum.formusageGraphGradeline
                    tab_Specs.SelectedTabPage = tab_Gradeline
                    ' SetupGradelineGrid(False) prepares the grid before List2 rows are matched
                    ' against it.
                    SetupGradelineGrid(False)
                    cmb_GradelinePathType.SelectedIndex = DataGraphSet.PathType


                    ' deselect all items
                    For i As Integer = 0 To chklst_GradelinePipes.Items.Count - 1
                        chklst_GradelinePipes.SetItemChecked(i, False)
                    Next i
                    ' Here the checklist is cleared before Converted turns List1 into pipe
                    ' numbers, the reverse of the profile order. Either way, the checks below read
                    ' the converted values.
                    If DataGraphSet.Converted Then
                        For i As Integer = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1(i) = PipeObj(DataGraphSet.List1(i)).Number
                        Next i
                    End If
                    For Each sValue As String In DataGraphSet.List1
                        Try
                            chklst_GradelinePipes.SetItemChecked(chklst_GradelinePipes.AFTListGetIndex(CInt(sValue)), True)
                        Catch ex As Exception
                        End Try
                    Next
                    ' deselect pipes in the grid
                    For p As Integer = 1 To GRD_GradelinePipes.Rows - 1
                        GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Unchecked
                    Next p
                    ' Unlike the profile grid, List2 entries here are plain names with no extra
                    ' columns, and both the clearing and matching loops start at row 1.
                    For Each sValue As String In DataGraphSet.List2
                        For p As Integer = 1 To GRD_GradelinePipes.Rows - 1
                            If GRD_GradelinePipes.TextMatrix(p, 1).ToUpper.Trim = sValue.ToUpper.Trim Then '5001
                                GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                            End If
                        Next p
                    Next
                    ' deselect all of the checklistbox
                    For i As Integer = 0 To chklst_GradelineParameters.Items.Count - 1
                        chklst_GradelineParameters.SetItemChecked(i, False)
                    Next i
                    ' Each saved parameter checks its own box, so several can be checked at once.
                    ' One that cannot be converted or found is skipped.
                    For Each sParam As String In DataGraphSet.Parameters
                        Try
                            chklst_GradelineParameters.SetItemChecked(chklst_GradelineParameters.AFTListGetIndex(CInt(sParam)), True)
                        Catch ex As Exception
                        End Try
                    Next
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or
                    FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        ' ShowMaxMin uses the same codes as the profile max/min combo: 1 checks
                        ' both boxes, 2 maximum only, 3 minimum only, and anything else neither.
                        Select Case DataGraphSet.ShowMaxMin
                            Case 1
                                chk_GradelineMax.Checked = True
                                chk_GradelineMin.Checked = True
                            Case 2
                                chk_GradelineMax.Checked = True
                                chk_GradelineMin.Checked = False
                            Case 3
                                chk_GradelineMax.Checked = False
                                chk_GradelineMin.Checked = True
                            Case Else
                                chk_GradelineMax.Checked = False
                                chk_GradelineMin.Checked = False
                        End Select

                        ' Output is restored as saved, without the station check the profile
                        ' branch makes. There is no Case Else, so an unknown value leaves the
                        ' animation radios as they were.
                        Select Case DataGraphSet.ShowAnimationUsing
                            Case AnimateUsingEnum.AnimateUsingNone
                                OPT_GradelineAnimateNone.Checked = True
                            Case AnimateUsingEnum.AnimateUsingOutput
                                OPT_GradelineAnimateOutput.Checked = True
                            Case AnimateUsingEnum.AnimateUsingSolver
                                OPT_GradelineAnimateSolver.Checked = True
                        End Select
                        chk_GradelineSteadyState.Checked = False
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then chk_GradelineSteadyState.Checked = DataGraphSet.ShowSteadyState
                    Else
                        chk_GradelineSteadyState.Checked = True
                        chk_GradelineMax.Checked = False
                        chk_GradelineMin.Checked = False
                        OPT_GradelineAnimateNone.Checked = True
                    End If
                    chk_GradelineDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_GradelineXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_GradelineXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_GradelineYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_GradelineYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' FlowType again doubles as the animation time units, with 0 falling back to
                    ' TransientControl.TimeUnits.
                    If DataGraphSet.FlowType = 0 Then
                        cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)
                    Else
                        cmb_GradelineAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                    End If


                Case formusageEnum.formusageGraphSolutions

                    tab_Specs.SelectedTabPage = tab_Solutions
                    ' ComponentsFilter both sets the combo and decides how converted entries are
                    ' read: 0 means List1 holds pipes, and any other value means junctions.
                    cmb_SolutionsComponentsFilter.SelectedIndex = DataGraphSet.ComponentsFilter
                    If DataGraphSet.Converted Then
                        If DataGraphSet.ComponentsFilter = 0 Then
                            For i As Integer = 0 To DataGraphSet.List1.Count - 1
                                DataGraphSet.List1(i) = PipeObj(DataGraphSet.List1(i)).Number
                            Next i
                        Else
                            For i As Integer = 0 To DataGraphSet.List1.Count - 1
                                DataGraphSet.List1(i) = JctObj(DataGraphSet.List1(i)).Number
                            Next i
                        End If
                    End If

                    For i As Integer = 0 To chklst_SolutionsComponents.Items.Count - 1
                        chklst_SolutionsComponents.SetItemChecked(i, False)
                    Next i
                    For Each sValue As String In DataGraphSet.List1
                        Try
                            chklst_SolutionsComponents.SetItemChecked(chklst_SolutionsComponents.AFTListGetIndex(CInt(sValue)), True)
                        Catch ex As Exception
                        End Try
                    Next
                    ' ParameterFilter is applied after the components are checked but before the
                    ' parameter boxes are.
                    cmb_SolutionsParameter.SelectedIndex = DataGraphSet.ParameterFilter

                    For i As Integer = 0 To chklst_SolutionsParameters.Items.Count - 1
                        chklst_SolutionsParameters.SetItemChecked(i, False)
                    Next
                    ' Each parameter found is both checked and made the selected item, so the last
                    ' one found ends up selected.
                    For Each sValue As String In DataGraphSet.Parameters
                        Try
                            chklst_SolutionsParameters.SetItemChecked(chklst_SolutionsParameters.AFTListGetIndex(CInt(sValue)), True)
                            chklst_SolutionsParameters.SelectedIndex = chklst_SolutionsParameters.AFTListGetIndex(CInt(sValue))
                        Catch ex As Exception
                        End Try
                    Next

                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_SolutionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_SolutionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_SolutionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_SolutionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If


                Case formusageEnum.formusageTransientXTSData
                    tab_Specs.SelectedTabPage = tab_XTS
                    ' PathType is reused to pick the XTS type. The type handler then runs
                    ' directly, before chklst_XTSObjects is cleared and checked.
                    cmb_XTSTypes.AFTListSetSelectedItem(DataGraphSet.PathType, True)
                    LST_TransientXTSTypes_SelectedIndexChanged(Nothing, Nothing)
                    ' now select the destination items
                    For i As Integer = 0 To chklst_XTSObjects.Items.Count - 1
                        chklst_XTSObjects.SetItemChecked(i, False)			' deselect all items
                    Next i
                    ' A saved object not found in the checklist gives -1 and is passed over. A
                    ' non-numeric one throws to the outer Catch.
                    For Each sValue As String In DataGraphSet.List1
                        Dim index As Integer = chklst_XTSObjects.AFTListGetIndex(CInt(sValue))
                        If index > -1 Then chklst_XTSObjects.SetItemChecked(index, True)
                    Next

                    If DataGraphSet.FlowRateAuto Then
                        opt_XTSTimeRange_AllTimes.Checked = True
                    Else
                        opt_XTSTimeRange_UserSpecified.Checked = True
                    End If
                    txt_XTSTimeRangeStart.Text = DataGraphSet.FlowRateStart
                    txt_XTSTimeRangeStop.Text = DataGraphSet.FlowRateEnd
                    ' The filter handler runs before the Y parameter is chosen. Only the first
                    ' Parameters entry is used, because Exit For ends the loop after one pass.
                    cmb_XTSParameterFilter.SelectedIndex = DataGraphSet.ParameterFilter
                    cmb_XTSParameterFilter_SelectedIndexChanged(Nothing, Nothing)
                    For Each sValue As String In DataGraphSet.Parameters
                        cmb_XTSParameterY.AFTListSetSelectedItem(CInt(sValue), True)
                        Exit For
                    Next
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_XTSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_XTSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_XTSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_XTSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    ' In this branch the scenario selection is restored after the units rather
                    ' than before, with the same more-than-one rule.
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each scenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(scenarioIdx)
                        Next
                        lbl_XTSScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Else
                        lbl_XTSScenario.Text = "Current Only"
                    End If

                    ' The default entry carries only the Y1 parameter and units; no design-alert
                    ' or max/min flags are set for XTS.
                    If DataGraphSet.Multiparams.Count = 0 Then
                        Dim MPG As New GraphMultiParms
                        MPG.Y1 = cmb_XTSParameterY.AFTListSelectedValue()
                        MPG.Y1Show = True
                        MPG.Y1Units = cmb_XTSYUnits.AFTListSelectedNameText()
                        MPG.Y1UnitsDisplay = cmb_XTSYUnits.AFTListSelectedNameDisplayText()
                        DataGraphSet.Multiparams.Add(MPG)

                    End If
                    tvw_XTSParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageGraphSlurrySystemCurve

                    tab_Specs.SelectedTabPage = tab_SlurrySystem
                    ' The slurry page reuses the pump-curve fields: ShowIndividualPumpCurves
                    ' drives the water-curve box, and ShowEfficiencyCurve drives the pump-curve
                    ' box.
                    cmb_SlurryDataPoints.Text = DataGraphSet.DataPointPerCurve
                    chk_SlurryShowWaterCurve.Checked = DataGraphSet.ShowIndividualPumpCurves
                    chk_SlurryShowPumpCurve.Checked = DataGraphSet.ShowEfficiencyCurve
                    ' Only the first List1 entry and the first Parameters entry are used, each
                    ' looked up and set as a SelectedIndex. A non-numeric value ends the restore
                    ' through the outer Catch.
                    For Each sFlow As String In DataGraphSet.List1
                        cmb_SlurryFlowParameter.SelectedIndex = cmb_SlurryFlowParameter.AFTListGetIndex(CInt(sFlow))
                        Exit For
                    Next
                    For Each sParam As String In DataGraphSet.Parameters
                        cmb_SlurryPressureParameter.SelectedIndex = cmb_SlurryPressureParameter.AFTListGetIndex(CInt(sParam))
                        Exit For
                    Next

                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_SlurryXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_SlurryXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_SlurryYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_SlurryYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' Flow start and end are written as text only. No radio button is set from
                    ' FlowRateAuto in this branch.
                    txt_SlurryStart.Text = DataGraphSet.FlowRateStart
                    txt_SlurryEnd.Text = DataGraphSet.FlowRateEnd

                Case formusageEnum.formusageTransientWHForceData

                    tab_Specs.SelectedTabPage = tab_Forces
                    ' All grid pairs are cleared by running the None button's Click handler before
                    ' any saved row is checked.
                    BTN_SelectGridPair_None_Click(Nothing, Nothing)
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each scenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(scenarioIdx)
                        Next
                        lbl_ForcesScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Else
                        lbl_ForcesScenario.Text = "Current Only"
                    End If

                    ' A saved value matches a row by its RowData text or by its column 1 text. The
                    ' inner Exit For stops at the first matching row, so each value checks at most
                    ' one row.
                    For Each sValue As String In DataGraphSet.List1
                        For i As Integer = 1 To GRD_ForcesGraphData.Rows - 1
                            If GRD_ForcesGraphData.RowData(i).ToString = sValue Or
                            GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpText, i, 1).ToString = sValue Then
                                GRD_ForcesGraphData.SetCellCheck(i, 0, CheckEnum.Checked)
                                Exit For
                            End If
                        Next
                    Next
                    ' SetForceCheckList runs once, after all rows are checked, so it sees the
                    ' final set.
                    SetForceCheckList()

                    If DataGraphSet.FlowRateAuto Then
                        opt_StartStoptimeForce_AllTimes.Checked = True
                    Else
                        opt_StartStoptimeForce_UserSpecified.Checked = True
                    End If

                    txt_StartTimeForce.Text = DataGraphSet.FlowRateStart
                    txt_Stoptimeforce.Text = DataGraphSet.FlowRateEnd
                    ' The momentum and friction boxes reuse ShowDesignAlerts and ShowSteadyState.
                    chk_ForcesComponentsMomentum.Checked = DataGraphSet.ShowDesignAlerts
                    chk_ForcesComponentsFriction.Checked = DataGraphSet.ShowSteadyState

                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_XUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_XUnits_Forces.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If

                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_YUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_YUnits_Forces.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' Y2 units are first reset to -1, so with no List2 entry none is selected. A
                    ' List2 value that CInt rejects is caught here and leaves that reset in place.
                    Try
                        cmb_YUnits_ForcesY2.AFTListSetSelectedItem(-1, True)
                        If DataGraphSet.List2.Count > 0 Then
                            cmb_YUnits_ForcesY2.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)), True)
                        End If
                    Catch ex As Exception
                    End Try

                ' Pipe stations load exactly as in the transient pipe branch, but against the PFA
                ' tree and list, and with no scenario restore.
                Case formusageEnum.formusagePFA
                    tab_Specs.SelectedTabPage = tab_PFA
                    lst_PFAPipeStationSelected.SuspendLayout()
                    lst_PFAPipeStationSelected.BindStart()
                    lst_PFAPipeStationSelected.BindEnd()

                    ConvertPipeList()

                    For Each V As String In DataGraphSet.List1
                        Try
                            Dim pipeIndex As Integer = CInt(V.Substring(2, 6))
                            Dim pipeEndpt As String = V.Substring(0, 2)
                            Dim pipesplit As String = ""
                            If V.Length > 8 Then
                                pipesplit = V.Substring(8)
                            End If
                            Dim pipetag As String = Format(PipeIndexFromTag(pipeIndex), "000000")
                            Dim ndx As TreeNode = FindTreeNodebyTag(tvw_PFAPipeStationSelect, pipeEndpt & pipetag & pipesplit, False)
                            If ndx Is Nothing Then Continue For
                            AddNode(ndx, lst_PFAPipeStationSelected)
                        Catch ex As Exception
                        End Try
                    Next
                    ' have to do this in case a single selected pipe had been deleted
                    If lst_PFAPipeStationSelected.Items.Count > 0 Then lst_PFAPipeStationSelected.SelectedIndex = 0
                    lst_PFAPipeStationSelected.ResumeLayout()

                    ' XUnits and YUnits are reused here for pressure and flow units. They are
                    ' always passed as strings, with no numeric check.
                    cmb_PFAPressureUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    cmb_PFAFlowUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)

            End Select
        Catch ex As Exception
            ' Assigned, not appended, so an analysis-mismatch warning built above is replaced by
            ' this general text.
            GraphParamsLoadError = "There was an error loading the parameters for this graph. Please check your parameters and re-generate."
        Finally
            ' Finally runs on every exit, including the early Exit Sub for an empty or "-1" string
            ' and any exception caught by the Catch above. Converted and LoadingParams
            ' are therefore always reset, and the form is always revalidated, even when nothing
            ' was restored.
            DataGraphSet.Converted = False
            LoadingParams = False
            ' ValidateMe and ResizeMe run on every exit, after LoadingParams is back to False.
            ValidateMe()
            ResizeMe()
            ' The first control of the selected page, then the page itself, are invalidated so
            ' both repaint with the restored values. When no branch matched, this is whatever page
            ' was already selected.
            tab_Specs.SelectedTabPage.Controls(0).Invalidate()
            tab_Specs.SelectedTabPage.Invalidate()
        End Try
    End Sub
End Class

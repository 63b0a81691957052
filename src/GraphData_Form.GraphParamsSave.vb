' Copies the graph settings the user has entered on the form's current tab into the shared
' DataGraphSet object, then returns that object's text from GetProperties. FormUsageType picks one
' branch of a Select Case. Each branch sets GraphType, reads only the controls of its own tab, and
' fills the shared List1, List2, List3, Parameters, Multiparams and MultiPumps collections, whose
' meaning changes with the graph type. Scalar properties of DataGraphSet change only where a
' branch assigns them. After the branch, the analysis type and AutoRun are set for every graph
' type before the string is built. Option Compare Text makes string comparisons in this file
' case-insensitive, including the "Inlet" and "Outlet" cases.
Option Compare Text
Imports DevExpress.XtraCharts
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.CustomDraw
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports System.Security.Permissions
Imports ImagePrintTool
Imports System.Drawing.Printing
Imports DevExpress.XtraNavBar
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Save/Load Parameters"
    ''' <summary>
    ''' Builds the returned string with DataGraphSet.GetProperties once every setting has been
    ''' stored. DataGraphSet keeps the same values afterwards, so the caller gets the text and the
    ''' object stays filled.
    ''' </summary>
    Public Function GraphParamsSave() As String
        ' All errors are ignored, so a failed statement or a missing selection skips only that
        ' statement. The property then keeps whatever value it held before, because only the lists
        ' are cleared below and scalar properties are never reset.
        On Error Resume Next
        'This routine sets the variables with the users current settings

        Dim I As Integer

        ' All seven collections are emptied before anything is added. Without this, each call
        ' would append to entries left by an earlier save or by another graph type, giving
        ' duplicates and mixed meanings.
        DataGraphSet.List1.Clear()
        DataGraphSet.List2.Clear()
        DataGraphSet.List3.Clear()
        DataGraphSet.Parameters.Clear()
        DataGraphSet.Multiparams.Clear()
        DataGraphSet.MultiPumps.Clear()
        DataGraphSet.Scenarios.Clear()

        ' Scenarios are stored only when more than one scenario index is selected for the current
        ' usage type. For example, selections {2, 5} give Scenarios = 2, 5. A single selection
        ' {2}, no selection, or no entry for this usage type leaves the list empty.
        If ScenarioIDXsSelected.ContainsKey(FormUsageType) Then
            If ScenarioIDXsSelected(FormUsageType).Count > 1 Then
                For Each I In ScenarioIDXsSelected(FormUsageType)
                    DataGraphSet.Scenarios.Add(I)
                Next
            Else
                DataGraphSet.Scenarios.Clear()
            End If
        End If

        Select Case FormUsageType
            Case formusageEnum.formusageGraphGradeline
                DataGraphSet.GraphType = formusageEnum.formusageGraphGradeline
                'List1 - Pipes
                'List2 - For each pipe (same order as List1) which stations should have thier jct tag displayed
                'Parameter list - parameters list
                'Parameter filter - Max, Min, or both max and min
                'Animation Type - none, animate on speed or on output
                'Show Design Alerts
                DataGraphSet.PathType = cmb_GradelinePathType.SelectedIndex
                ' List1 receives the Value of each checked pipe, in the order the checked list
                ' returns them.
                For Each itm As AFTListItem In chklst_GradelinePipes.CheckedItems
                    DataGraphSet.List1.Add(itm.Value)
                Next

                ' The scan starts at row 1, so row 0 is treated as a header. Column 0 holds the
                ' check state and column 1 holds the text saved to List2. A grid with only the
                ' header row adds nothing.
                For I = 1 To GRD_GradelinePipes.Rows - 1 Step 1
                    If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, I, 0) = CheckEnum.Checked Then
                        DataGraphSet.List2.Add(GRD_GradelinePipes.TextMatrix(I, 1))
                    End If
                Next

                For Each itm As AFTListItem In chklst_GradelineParameters.CheckedItems
                    DataGraphSet.Parameters.Add(itm.Value)
                Next

                ' Both boxes checked stores the literal 1. One box alone stores ShowMax or
                ' ShowMin, and neither stores ShowNone.
                If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                    DataGraphSet.ShowMaxMin = 1
                ElseIf chk_GradelineMax.Checked Then
                    DataGraphSet.ShowMaxMin = GraphMaxMinDistanceEnum.ShowMax
                ElseIf chk_GradelineMin.Checked Then
                    DataGraphSet.ShowMaxMin = GraphMaxMinDistanceEnum.ShowMin
                Else
                    DataGraphSet.ShowMaxMin = GraphMaxMinDistanceEnum.ShowNone
                End If

                ' If none of the three option buttons is checked, ShowAnimationUsing is not
                ' assigned and keeps its earlier value.
                If OPT_GradelineAnimateNone.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationNone
                ElseIf OPT_GradelineAnimateOutput.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationOutput
                ElseIf OPT_GradelineAnimateSolver.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationSolver
                End If

                DataGraphSet.ShowSteadyState = chk_GradelineSteadyState.Checked
                DataGraphSet.ShowDesignAlerts = chk_GradelineDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_GradelineXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_GradelineYUnits.AFTListSelectedNameText
                ' On this tab FlowType holds the index of the animation time unit combo, not a
                ' flow type.
                DataGraphSet.FlowType = cmb_GradelineAnimationTimeUnits.SelectedIndex

            Case formusageEnum.formusageGraphProfile
                DataGraphSet.GraphType = formusageEnum.formusageGraphProfile
                'List1 - Pipes
                'List2 - For each pipe (same order as List1) which stations should have thier jct tag displayed
                'Parameter list - parameters list
                'Parameter filter - Max, Min, or both max and min
                'Animation Type - none, animate on speed or on output
                'Show Design Alerts
                DataGraphSet.PathType = cmb_ProfilePathType.SelectedIndex
                For Each itm As AFTListItem In chklst_ProfilePipes.CheckedItems
                    DataGraphSet.List1.Add(itm.Value)
                Next

                For I = 1 To GRD_ProfilePipes.Rows - 1 Step 1
                    If GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, I, 0) = CheckEnum.Checked Then
                        ' Each checked row is saved as columns 1, 2 and 3 joined by tab
                        ' characters. For example, cells "A", "B" and "C" become "A" & vbTab & "B"
                        ' & vbTab & "C".
                        DataGraphSet.List2.Add(GRD_ProfilePipes.TextMatrix(I, 1) & vbTab & GRD_ProfilePipes.TextMatrix(I, 2) & vbTab & GRD_ProfilePipes.TextMatrix(I, 3))
                    End If
                Next

                ' Two entries are always attempted here, the primary parameter first and the Y2
                ' parameter second, so their position tells them apart.
                DataGraphSet.Parameters.Add(cmb_ProfileParameters.AFTListSelectedValue)
                DataGraphSet.Parameters.Add(cmb_ProfileParametersY2.AFTListSelectedValue)
                ' ShowMaxMin stores the combo's selected index directly, unlike the check box
                ' encoding used on the gradeline tab.
                DataGraphSet.ShowMaxMin = cmb_ProfileMaxMin.SelectedIndex
                If opt_ProfileAnimateNone.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationNone
                ElseIf Opt_ProfileAnimateOutput.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationOutput
                ElseIf Opt_ProfileAnimateSolver.Checked Then
                    DataGraphSet.ShowAnimationUsing = GraphAnimationUsingEnum.AnimationSolver
                End If

                DataGraphSet.ShowSteadyState = chk_ProfileSteadyState.Checked
                DataGraphSet.ShowDesignAlerts = chk_ProfileDesignAlerts.Checked
                DataGraphSet.XUnits = cmb_ProfileXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_ProfileYUnits.AFTListSelectedNameText
                ' The Y2 unit value goes into List3 on this tab, while the transient tabs put
                ' their Y2 unit into List2.
                DataGraphSet.List3.Add(cmb_ProfileY2Units.AFTListSelectedValue)
                ' Multiparams receives each GraphMultiParms returned by the profile parameter
                ' tree, in the order they are returned.
                For Each itm As GraphMultiParms In tvw_ProfileParameters.GetGraphs(True)
                    DataGraphSet.Multiparams.Add(itm)
                Next
                DataGraphSet.FlowType = cmb_ProfileAnimationTimeUnits.SelectedIndex

            Case formusageEnum.formusageGraphSlurrySystemCurve
                DataGraphSet.GraphType = formusageEnum.formusageGraphSlurrySystemCurve
                ' Text that IsNumeric rejects is saved as 0. Accepted text is converted with CSng,
                ' so "12.5" gives 12.5 and "abc" gives 0.
                DataGraphSet.FlowRateStart = If(IsNumeric(txt_SlurryStart.Text), CSng(txt_SlurryStart.Text), 0)
                DataGraphSet.FlowRateEnd = If(IsNumeric(txt_SlurryEnd.Text), CSng(txt_SlurryEnd.Text), 0)
                ' The data point count is parsed from the combo's text, whereas the system curve
                ' tab stores its combo's SelectedIndex in the same property.
                DataGraphSet.DataPointPerCurve = If(IsNumeric(cmb_SlurryDataPoints.Text), CInt(cmb_SlurryDataPoints.Text), 0)
                ' The water-curve and pump-curve check boxes are saved in ShowIndividualPumpCurves
                ' and ShowEfficiencyCurve, properties that the pump versus system branch also
                ' uses.
                DataGraphSet.ShowIndividualPumpCurves = chk_SlurryShowWaterCurve.Checked
                DataGraphSet.ShowEfficiencyCurve = chk_SlurryShowPumpCurve.Checked
                ' SelectedItem.value is late-bound. If nothing is selected, the access fails, the
                ' statement is skipped under On Error Resume Next, and List1 stays empty.
                DataGraphSet.List1.Add(cmb_SlurryFlowParameter.SelectedItem.value)
                ' The pressure parameter is converted with CInt before it is added, so Parameters
                ' gets an Integer here.
                DataGraphSet.Parameters.Add(CInt(cmb_SlurryPressureParameter.SelectedItem.value))
                DataGraphSet.XUnits = cmb_SlurryXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_SlurryYUnits.AFTListSelectedNameText

            Case formusageEnum.formusageGraphSolutions
                DataGraphSet.GraphType = formusageEnum.formusageGraphSolutions
                'List1 - Components
                'Component filter - all, pipes only, junctions only, etc
                'Parameter filter - all, flows acrosss pipe, heads across pipe, etc
                DataGraphSet.ComponentsFilter = cmb_SolutionsComponentsFilter.SelectedIndex
                For Each itm As AFTListItem In chklst_SolutionsComponents.CheckedItems
                    DataGraphSet.List1.Add(itm.Value)
                Next
                DataGraphSet.ParameterFilter = cmb_SolutionsParameter.SelectedIndex
                For Each itm As AFTListItem In chklst_SolutionsParameters.CheckedItems
                    DataGraphSet.Parameters.Add(itm.Value)
                Next
                DataGraphSet.XUnits = cmb_SolutionsXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_SolutionsYUnits.AFTListSelectedNameText

            Case formusageEnum.formusageGraphSystemCurve
                DataGraphSet.GraphType = formusageEnum.formusageGraphSystemCurve
                'General Tab
                DataGraphSet.FlowType = cmb_SystemFlowType.SelectedIndex
                DataGraphSet.PressureType = cmb_SystemPressureType.SelectedIndex

                ' SearchMethod, like FlowType and PressureType, is stored as the combo's
                ' zero-based index, so reordering the combo items changes the saved meaning.
                DataGraphSet.SearchMethod = cmb_SystemSearchMethod.SelectedIndex
                DataGraphSet.FlowRateStart = If(IsNumeric(txt_SystemFlowStart.Text), CSng(txt_SystemFlowStart.Text), 0)
                DataGraphSet.FlowRateEnd = If(IsNumeric(txt_SystemFlowEnd.Text), CSng(txt_SystemFlowEnd.Text), 0)

                ' Only the single selected junction goes into List1. With no selection the
                ' statement is skipped and List1 stays empty.
                DataGraphSet.List1.Add(cmb_SystemJunctions.SelectedItem.value)

                ' The same AllowValveStateChanges property is written by the pump versus system
                ' branch from its own check box.
                DataGraphSet.AllowValveStateChanges = chk_SystemValveStateChanges.Checked

                'Advanced Tab
                DataGraphSet.DataPointPerCurve = cmb_SystemDataPoints.SelectedIndex
                DataGraphSet.XUnits = cmb_SystemXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_SystemYUnits.AFTListSelectedNameText

            Case formusageEnum.formusagePumpSystemCurve
                DataGraphSet.GraphType = formusageEnum.formusagePumpSystemCurve

                'List1 - single pumps
                'List2 - multiple pumps
                'List3 - control valves

                'Flow Tab
                'Slecte which curve type to be calculated/generated, System Curve(User Input), or(Pump Curves generated by valve setting or state change).
                DataGraphSet.CurveType = cmb_PvSCurveType.SelectedIndex
                ' Flow and pressure types are saved as combo indexes, as on the system curve tab.
                DataGraphSet.FlowType = cmb_PvSFlowType.SelectedIndex
                DataGraphSet.PressureType = cmb_PvSPressureType.SelectedIndex
                ' Both branches parse start and end the same way and differ only in FlowRateAuto.
                ' Typed range values are therefore saved even when the automatic range is chosen.
                If opt_PvSFlowRangeAutomatic.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = If(IsNumeric(txt_PvSFlowStart.Text), CSng(txt_PvSFlowStart.Text), 0)
                    DataGraphSet.FlowRateEnd = If(IsNumeric(txt_PvSFlowEnd.Text), CSng(txt_PvSFlowEnd.Text), 0)
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = If(IsNumeric(txt_PvSFlowStart.Text), CSng(txt_PvSFlowStart.Text), 0)
                    DataGraphSet.FlowRateEnd = If(IsNumeric(txt_PvSFlowEnd.Text), CSng(txt_PvSFlowEnd.Text), 0)

                End If
                'Pressure Tab
                For Each itm As AFTListItem In lst_PvSSinglePumps.SelectedItems
                    ' Each selected single pump is saved as the junction tag, a caret, then the
                    ' GroupSelected value of the PumpData entry found from that tag. For example,
                    ' tag "J5" with group "G1" gives "J5^G1".
                    Dim itemp As Integer = GetPumpDataIndexFromJctTag(itm.Value)
                    Dim strGroup As String = PumpData(itemp).GroupSelected
                    DataGraphSet.List1.Add(itm.Value & "^" & strGroup)
                Next

                ' Multiple pumps come from checked items rather than selected items and use the
                ' same tag^group format, but go to List2.
                For Each itm As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                    Dim itemp As Integer = GetPumpDataIndexFromJctTag(itm.Value)
                    Dim strGroup As String = PumpData(itemp).GroupSelected
                    DataGraphSet.List2.Add(itm.Value & "^" & strGroup)
                Next

                'Control Valve Tab
                For Each itm As AFTListItem In chklst_PvSControlValves.CheckedItems
                    ' List3 holds the Value of each checked control valve.
                    DataGraphSet.List3.Add(itm.Value)
                Next
                DataGraphSet.AllowValveStateChanges = chk_PvSValveStateChanges.Checked 'ValveStateChange

                'Advanced Tab
                DataGraphSet.GenerationMethod = cmb_PvSGenerationMethod.SelectedIndex
                DataGraphSet.ShowIndividualPumpCurves = chk_PvSShowIndividualPumpCurves.Checked
                DataGraphSet.ShowAllCompositeCombinations = chk_PvSShowCompositePumpCurves.Checked
                DataGraphSet.ShowEfficiencyCurve = chk_PvSShowCompositeEfficiencyCurve.Checked 'EfficiencyCurve
                DataGraphSet.DataPointPerCurve = If(IsNumeric(cmb_PvSDataPoints.Text), CInt(cmb_PvSDataPoints.Text), 0)
                DataGraphSet.XUnits = cmb_PvSXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_PvSYUnits.AFTListSelectedNameText
                DataGraphSet.MultiPumps.Clear()
                ' MultiPumps is filled from the multi-pump tree using GetPumpsEnum.All, in the
                ' order the tree returns them.
                For Each itm As GraphMultiPump In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.All, False)
                    DataGraphSet.MultiPumps.Add(itm)
                Next
                ' PORAOR packs the two check boxes as flags: POR alone gives 1, AOR alone gives 2,
                ' both give 3 and neither gives 0.
                If chk_PVSPOR.Checked Then
                    If chk_PVSAOR.Checked Then
                        DataGraphSet.PORAOR = 3
                    Else
                        DataGraphSet.PORAOR = 1
                    End If
                Else
                    If chk_PVSAOR.Checked Then
                        DataGraphSet.PORAOR = 2
                    Else
                        DataGraphSet.PORAOR = 0
                    End If
                End If

            Case formusageEnum.formusageTransientWHForceData
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHForceData
                'List1 - object(s)
                'Time range - all or some
                'Show design alerts

                For Each itm As AFTListItem In chklst_Forces.CheckedItems
                    DataGraphSet.List1.Add(itm.Value)
                Next
                ' On this tab FlowRateAuto records whether the all-times option is chosen.
                ' FlowRateStart and FlowRateEnd hold the start and stop times rather than flow
                ' rates.
                If opt_StartStoptimeForce_AllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                Else
                    DataGraphSet.FlowRateAuto = False
                End If
                ' An unparsable start or stop time is saved as 0, the same result the If() form
                ' gives on other tabs.
                If IsNumeric(txt_StartTimeForce.Text) Then
                    DataGraphSet.FlowRateStart = CSng(txt_StartTimeForce.Text)
                Else
                    DataGraphSet.FlowRateStart = 0
                End If
                If IsNumeric(txt_Stoptimeforce.Text) Then
                    DataGraphSet.FlowRateEnd = CSng(txt_Stoptimeforce.Text)
                Else
                    DataGraphSet.FlowRateEnd = 0
                End If
                ' The momentum check box is saved in ShowDesignAlerts and the friction check box
                ' in ShowSteadyState, so these two properties carry the force component choices
                ' for this graph type.
                DataGraphSet.ShowDesignAlerts = chk_ForcesComponentsMomentum.Checked
                DataGraphSet.ShowSteadyState = chk_ForcesComponentsFriction.Checked

                DataGraphSet.XUnits = cmb_XUnits_Forces.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_YUnits_Forces.AFTListSelectedNameText
                ' The Y2 unit value is stored as List2's only entry on this tab.
                DataGraphSet.List2.Add(cmb_YUnits_ForcesY2.AFTListSelectedValue)

            Case formusageEnum.formusageTransientWHJctData
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHJctData
                'List1 - junctions
                'Parameter list - parameters list Y-Axis
                'Time range - all of just from a-b
                'Show design alerts

                For Each itm As AFTListItem In lst_TransientJunctions.Items
                    ' Every item in the junction list is saved, whether or not it is selected.
                    DataGraphSet.List1.Add(itm.Value)
                Next

                If opt_TransientJunctionsTimeAllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    ' Val reads the leading number and ignores the rest without raising an error,
                    ' so "12.5s" gives 12.5 and "abc" gives 0. Both branches store the typed times
                    ' and differ only in FlowRateAuto.
                    DataGraphSet.FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                End If

                ' Parameters gets the primary parameter first and the Y2 parameter second. The Y2
                ' unit is added to List2 further down.
                DataGraphSet.Parameters.Add(cmb_TransientJunctionsParameter.AFTListSelectedValue)
                DataGraphSet.Parameters.Add(cmb_TransientJunctionsparameterY2.AFTListSelectedValue)

                DataGraphSet.ShowDesignAlerts = chk_TransientJunctionsDesignAlerts.Checked

                DataGraphSet.XUnits = cmb_TransientJunctionsXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_TransientJunctionsYUnits.AFTListSelectedNameText
                DataGraphSet.List2.Add(cmb_TransientJunctionsY2Units.AFTListSelectedValue)
                For Each itm As GraphMultiParms In tvw_TransientJunctionParameters.GetGraphs(True)
                    DataGraphSet.Multiparams.Add(itm)
                Next

            Case formusageEnum.formusageTransientWHPipeData
                DataGraphSet.GraphType = formusageEnum.formusageTransientWHPipeData
                'List1- pipe station nodes
                'Parameter list-Y parameter list
                'Time range

                Dim sSplit() As String
                Dim sNam As String
                ' Each item name is split on a tab into a pipe part and a station part. Names that
                ' do not split into exactly two parts are skipped and add nothing to List1.
                For Each itm As AFTListItem In lst_TransientPipeSections.Items
                    sSplit = itm.Name.Split(vbTab)
                    ' Resetting sNam on each pass keeps a failed conversion from reusing the
                    ' previous item's name.
                    sNam = ""
                    If sSplit.Length = 2 Then
                        Select Case sSplit(1)
                            Case "Inlet"
                                ' Removing "P" and padding to six digits builds the key. For
                                ' example, "P12" with "Inlet" gives "pi000012", with "Outlet"
                                ' gives "pe000012", and with "3" gives "po000012s3". If the pipe
                                ' part is not numeric, CInt fails, the assignment is skipped, and
                                ' the empty sNam is added.
                                sNam = "pi" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000")
                            Case "Outlet"
                                sNam = "pe" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000")
                            Case Else
                                sNam = "po" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000") & "s" & sSplit(1).Trim

                        End Select

                        DataGraphSet.List1.Add(sNam)
                    End If
                Next
                ' Both branches save the typed times with Val and differ only in FlowRateAuto.
                If opt_TransientPipeStartStoptimeAllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientPipeStoptime.Text)

                Else
                    DataGraphSet.FlowRateAuto = False
                    DataGraphSet.FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_TransientPipeStoptime.Text)

                End If

                ' Primary then Y2 parameter, matching the junction tab's order in Parameters.
                DataGraphSet.Parameters.Add(cmb_TransientPipeParameters.AFTListSelectedValue)
                DataGraphSet.Parameters.Add(cmb_TransientPipeParametersy2.AFTListSelectedValue)
                DataGraphSet.ShowDesignAlerts = CHK_TransientPipeDesignAlerts.Checked

                DataGraphSet.XUnits = cmb_TransientPipeXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_TransientPipeYUnits.AFTListSelectedNameText
                DataGraphSet.List2.Add(cmb_TransientPipeYUnitsy2.AFTListSelectedValue)
                ' Multiparams receives the pipe parameter tree's graphs in the order they are
                ' returned.
                For Each itm As GraphMultiParms In tvw_TransientPipeParameters.GetGraphs(True)
                    DataGraphSet.Multiparams.Add(itm)
                Next
            Case formusageEnum.formusageTransientXTSData
                DataGraphSet.GraphType = formusageEnum.formusageTransientXTSData
                'List1 - XTS_time profiles
                'Time range - all or some
                'Parameter filter - Disabled by default
                'Parameter list - parameters list

                DataGraphSet.PathType = cmb_XTSTypes.AFTListSelectedValue()
                ' List1 holds the Value of each checked XTS object, and PathType above stores the
                ' selected type value rather than an index.
                For Each itm As AFTListItem In chklst_XTSObjects.CheckedItems
                    DataGraphSet.List1.Add(itm.Value)
                Next
                ' The all-times branch uses Val, so trailing text is ignored there, unlike the
                ' manual branch.
                If opt_XTSTimeRange_AllTimes.Checked Then
                    DataGraphSet.FlowRateAuto = True
                    DataGraphSet.FlowRateStart = Val(txt_XTSTimeRangeStart.Text)
                    DataGraphSet.FlowRateEnd = Val(txt_XTSTimeRangeStop.Text)
                Else
                    DataGraphSet.FlowRateAuto = False
                    ' For a manual range CSng is used instead of Val. Text that cannot be
                    ' converted is saved as 0.
                    DataGraphSet.FlowRateStart = If(IsNumeric(txt_XTSTimeRangeStart.Text), CSng(txt_XTSTimeRangeStart.Text), 0)
                    DataGraphSet.FlowRateEnd = If(IsNumeric(txt_XTSTimeRangeStop.Text), CSng(txt_XTSTimeRangeStop.Text), 0)
                End If

                ' ParameterFilter is stored as the combo's index, and Parameters gets only the
                ' single Y parameter on this tab.
                DataGraphSet.ParameterFilter = cmb_XTSParameterFilter.SelectedIndex
                DataGraphSet.Parameters.Add(cmb_XTSParameterY.AFTListSelectedValue)

                DataGraphSet.XUnits = cmb_XTSXUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_XTSYUnits.AFTListSelectedNameText
                ' Multiparams holds the XTS parameter tree's graphs.
                For Each itm As GraphMultiParms In tvw_XTSParameters.GetGraphs(True)
                    DataGraphSet.Multiparams.Add(itm)
                Next

            Case formusageEnum.formusagePFA
                DataGraphSet.GraphType = formusageEnum.formusagePFA
                'List 1 - pipes and stations selected

                For Each itm As AFTListItem In lst_PFAPipeStationSelected.Items
                    ' The same pipe and station naming as on the transient pipe tab. sSplit and
                    ' sNam are declared inside the loop with initializers, so each item starts
                    ' from an empty name.
                    Dim sSplit() As String = itm.Name.Split(vbTab)
                    Dim sNam As String = ""
                    If sSplit.Length = 2 Then
                        Select Case sSplit(1)
                            Case "Inlet"
                                sNam = "pi" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000")
                            Case "Outlet"
                                sNam = "pe" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000")
                            Case Else
                                sNam = "po" & Format(CInt(sSplit(0).Trim.Replace("P", "")), "000000") & "s" & sSplit(1).Trim

                        End Select
                        DataGraphSet.List1.Add(sNam)
                    End If
                Next
                ' On this tab the pressure units are stored in XUnits and the flow units in
                ' YUnits.
                DataGraphSet.XUnits = cmb_PFAPressureUnits.AFTListSelectedNameText
                DataGraphSet.YUnits = cmb_PFAFlowUnits.AFTListSelectedNameText

        End Select

        ' Set after the Select, so every graph type records the analysis type currently held by
        ' the main MDI form.
        DataGraphSet.AnalysisType = GlobalDeclarations.FORMMDI.AnalysisType
        ' AutoRun is set to True on every save, whatever the graph type.
        DataGraphSet.AutoRun = True

        ' The returned text reflects every assignment above, plus any scalar value left from
        ' earlier that no branch overwrote.
        Return DataGraphSet.GetProperties

    End Function

#End Region

End Class

' Validates the settings on whichever graph-spec tab page is selected, marks each offending
' control through ErrorProvider1, and returns whether the form may go ahead. ReLoad resets
' per-load state, restores saved parameters from GraphParametersString and shows or hides the
' scenario panels by analysis type. Init calls ReLoad first and then wires page-visibility
' handlers, icons and grid styles. Init finishes by replacing DataGraphSet and the transient graph
' object with new instances. ValidateMe depends on that state: it passes at once while
' LoadingParams is set, and its final XTS check applies only once DataGraphSet exists.
Option Compare Text
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when any check on the selected page fails. HasError builds up across the
    ''' page's checks, so a later guard of the form "If HasError Then Else" also skips its range
    ''' comparison when an earlier, unrelated check on the same page failed.
    ''' </summary>
    Public Function ValidateMe() As Boolean
        Dim HasError As Boolean, combmulti As Boolean

        ' While parameters are loading, validation is skipped and reported as passing, so no error
        ' icons appear and nothing else in this method runs.
        If LoadingParams Then Return True


        ' Layout stays suspended while icons are set and resumes after the Select. Any early
        ' return added between these points would leave the tab control suspended.
        tab_Specs.SuspendLayout()

        ' Clearing first means only errors found in this pass are shown.
        ErrorProvider1.Clear()
        ErrorProvider1.SetIconAlignment(pnl_Apply, ErrorIconAlignment.TopRight)
        ErrorProvider1.SetIconPadding(pnl_Apply, 8)

        HasError = False

        ' Select Case True runs only the first Case whose expression is True, which is the branch
        ' for the selected page. If no page matches, nothing is checked and the method passes
        ' unless the XTS rule at the end fails it.
        Select Case True
            Case tab_Specs.SelectedTabPage Is tab_Gradeline
                ' Index 0 validates the checked pipe list. Any other index validates the group
                ' grid, where a checked cell in column 0 of a row counts as a selection.
                If cmb_GradelinePathType.SelectedIndex = 0 Then
                    If chklst_GradelinePipes.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_GradelinePipes, "Pipe selection required") : HasError = True
                Else
                    Dim hasgroupselection As Boolean = False
                    ' Scans every row from row 0 and does not stop at the first hit. One checked
                    ' row is enough.
                    For i = 0 To GRD_GradelinePipes.Rows - 1
                        If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then hasgroupselection = True
                    Next
                    If hasgroupselection = False Then ErrorProvider1SetError(GRD_GradelinePipes, "Group selection required") : HasError = True
                End If

                ' For WH or XTS transient analyses, at least one of Max, Min or an animation must
                ' be chosen. The error is placed on both the None option and the Max box.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If OPT_GradelineAnimateNone.Checked And chk_GradelineMax.Checked = False And chk_GradelineMin.Checked = False Then
                        HasError = True
                        ErrorProvider1SetError(OPT_GradelineAnimateNone, "Max, Min or Animation selection required.")
                        ErrorProvider1SetError(chk_GradelineMax, "Max, Min or Animation selection required.")
                    End If
                End If

                If Me.chklst_GradelineParameters.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_GradelineParameters, "Parameter required") : HasError = True


            Case tab_Specs.SelectedTabPage Is tab_Profile
                ' AFTNeedsChecks is set before the tree's own ValidateMe runs, so that call sees
                ' it. It is True only for a WH analysis with no animation chosen.
                If OPT_ProfileAnimateNone.Checked And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                    tvw_ProfileParameters.AFTNeedsChecks = True
                Else
                    tvw_ProfileParameters.AFTNeedsChecks = False

                End If

                ' combmulti is True when the tree validates. It is also True when the tree's error
                ' on tvw_Params begins with "A parameter"; the page still fails in that case, but
                ' the animation check below treats it as satisfied.
                If tvw_ProfileParameters.ValidateMe() Then
                    combmulti = True
                Else
                    If tvw_ProfileParameters.ErrorProvider1.GetError(tvw_ProfileParameters.tvw_Params).StartsWith("A parameter") Then combmulti = True
                    HasError = True
                End If


                If cmb_ProfilePathType.SelectedIndex = 0 Then
                    If chklst_ProfilePipes.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_ProfilePipes, "Pipe selection required") : HasError = True
                Else
                    Dim hasgroupselection As Boolean = False
                    ' This grid is scanned from row 1, so a check in row 0 never counts as a group
                    ' selection.
                    For i = 1 To GRD_ProfilePipes.Rows - 1
                        If GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then hasgroupselection = True
                    Next
                    If hasgroupselection = False Then ErrorProvider1SetError(GRD_ProfilePipes, "Group Selection required") : HasError = True
                End If

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    ' Visible is False whenever the option or any of its parents is hidden. A
                    ' checked but hidden solver option is replaced by the output option.
                    If Opt_ProfileAnimateSolver.Checked And Not Opt_ProfileAnimateSolver.Visible Then
                        Opt_ProfileAnimateOutput.Checked = True
                    End If

                    ' opt_ProfileAnimateNone and OPT_ProfileAnimateNone are the same control,
                    ' because VB identifiers are case-insensitive.
                    If opt_ProfileAnimateNone.Checked And combmulti = False Then
                        HasError = True
                        ErrorProvider1SetError(opt_ProfileAnimateNone, "Animation selection required when Max/Min/Steady-State not selected.")
                        ErrorProvider1SetError(lbl_ProfileMaxMin, "Animation selection required when Max/Min/Steady-State not selected.")
                    End If
                End If

                ' Calls the label's change handler directly, with Nothing for the event args, so
                ' that handler runs on every validation of this page.
                lbl_TextChanged(lbl_ProfileScenario, Nothing)

            Case tab_Specs.SelectedTabPage Is tab_Solutions
                ' Index 0 means pipes and any other index means junctions. The label is updated
                ' here too, so validating this page also keeps the caption in step with the
                ' filter.
                If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
                    lbl_SolutionsComponents.Text = "Pipes:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_SolutionsComponents, "Pipe Selection required") : HasError = True
                Else
                    lbl_SolutionsComponents.Text = "Junctions:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_SolutionsComponents, "Junction selection required") : HasError = True
                End If

                If chklst_SolutionsParameters.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_SolutionsParameters, "Parameter required") : HasError = True

            Case tab_Specs.SelectedTabPage Is tab_PvS
                ' Curve types 1 and 2 use the multi-pump checked list, and every other index uses
                ' the single-pump list. Before failing an empty list, the code checks the items
                ' whose Tag matches pumps already checked in tvw_PVSMultiPump.
                If cmb_PvSCurveType.SelectedIndex > 0 And cmb_PvSCurveType.SelectedIndex < 3 Then
                    If chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then
                        'try to select
                        For Each p As GraphMultiPump In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, False)
                            chklst_PvSMultiplePumps.AFTListSetCheckedItem(p.Tag)
                        Next
                    End If

                    If chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_PvSMultiplePumps, "Pump selection required") : HasError = True
                Else
                    If lst_PvSSinglePumps.SelectedItems.Count = 0 Then ErrorProvider1SetError(lst_PvSSinglePumps, "Pump selection required") : HasError = True
                End If


                ' The multi-pump tree is validated whatever curve type is chosen.
                If tvw_PVSMultiPump.ValidateMe() Then
                Else
                    HasError = True
                End If

                If HasError Then
                End If

                ' The text must be numeric and convert to an integer from 2 to 9999. For example,
                ' "9999" passes while "10000" and "1" fail. CInt rounds half to even, so "2.5"
                ' becomes 2 and passes.
                If IsNumeric(cmb_PvSDataPoints.Text) Then
                    If CInt(cmb_PvSDataPoints.Text) < 10000 And CInt(cmb_PvSDataPoints.Text) >= 2 Then
                    Else : ErrorProvider1SetError(cmb_PvSDataPoints, "Invalid Value") : HasError = True
                    End If
                Else
                    ErrorProvider1SetError(cmb_PvSDataPoints, "Numeric Value Required") : HasError = True
                End If

                ' Runs after all checks on this page, whatever their result.
                ShowOrHidePVSControls()

            Case tab_Specs.SelectedTabPage Is tab_SystemCurve
                ' SelectedIndex -1 means no junction is selected.
                If cmb_SystemJunctions.SelectedIndex = -1 Then ErrorProvider1SetError(cmb_SystemJunctions, "Junction selection required") : HasError = True

                If IsNumeric(txt_SystemFlowStart.Text) = False Then ErrorProvider1SetError(txt_SystemFlowStart, "Numeric Value required") : HasError = True
                If IsNumeric(txt_SystemFlowEnd.Text) = False Then ErrorProvider1SetError(txt_SystemFlowEnd, "Numeric Value required") : HasError = True

                ' The comparison runs only if every earlier check on this page passed, the
                ' junction check included, so CDbl never sees non-numeric text. End must be
                ' strictly greater: start 10 with end 10 fails.
                If HasError Then
                Else
                    If CDbl(txt_SystemFlowEnd.Text) <= CDbl(txt_SystemFlowStart.Text) Then ErrorProvider1SetError(txt_SystemFlowEnd, "Value must be greater than Start Flow") : HasError = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_SlurrySystem
                If IsNumeric(txt_SlurryEnd.Text) = False Then ErrorProvider1SetError(txt_SlurryEnd, "Numeric Value required") : HasError = True
                If IsNumeric(txt_SlurryStart.Text) = False Then ErrorProvider1SetError(txt_SlurryStart, "Numeric Value required") : HasError = True

                If HasError Then
                Else
                    ' Uses the same strict rule as the system curve: end equal to start is
                    ' rejected.
                    If CDbl(txt_SlurryEnd.Text) <= CDbl(txt_SlurryStart.Text) Then ErrorProvider1SetError(txt_SlurryEnd, "Value must be greater than start value") : HasError = True
                End If


                ' Uses the same 2 to 9999 integer rule as the PvS data points.
                If IsNumeric(cmb_SlurryDataPoints.Text) Then
                    If CInt(cmb_SlurryDataPoints.Text) < 10000 And CInt(cmb_SlurryDataPoints.Text) >= 2 Then
                    Else : ErrorProvider1SetError(cmb_SlurryDataPoints, "Invalid Value") : HasError = True
                    End If
                Else
                    ErrorProvider1SetError(cmb_SlurryDataPoints, "Numeric Value Required") : HasError = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_XTS
                ' With All Times chosen, the start and stop fields are neither checked nor
                ' converted.
                If opt_XTSTimeRange_AllTimes.Checked = True Then
                Else
                    If IsNumeric(txt_XTSTimeRangeStart.Text) = False Then ErrorProvider1SetError(txt_XTSTimeRangeStart, "Numeric Value required") : HasError = True
                    If IsNumeric(txt_XTSTimeRangeStop.Text) = False Then ErrorProvider1SetError(txt_XTSTimeRangeStop, "Numeric Value required") : HasError = True

                    If HasError Then
                    Else
                        If CDbl(txt_XTSTimeRangeStop.Text) <= CDbl(txt_XTSTimeRangeStart.Text) Then ErrorProvider1SetError(txt_XTSTimeRangeStop, "Value must be greater than start value") : HasError = True
                    End If
                End If


                ' The object list needs at least one checked item, whatever time range is chosen.
                If chklst_XTSObjects.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_XTSObjects, "Selection required") : HasError = True

                lbl_TextChanged(lbl_XTSScenario, Nothing)

            ' HasError here can come from the parameter tree, which also suppresses the
            ' stop-after-start comparison below.
            Case tab_Specs.SelectedTabPage Is tab_TransientJct
                'Parameters
                If tvw_TransientJunctionParameters.ValidateMe() Then
                Else
                    HasError = True
                End If

                If opt_TransientJunctionsTimeAllTimes.Checked = True Then
                Else

                    'Time Limits
                    If IsNumeric(txt_TransientJunctionsStartTime.Text) = False Then ErrorProvider1SetError(txt_TransientJunctionsStartTime, "Numeric Value required") : HasError = True
                    If IsNumeric(txt_TransientJunctionsStoptime.Text) = False Then ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Numeric Value required") : HasError = True

                    If HasError Then
                    Else
                        If CDbl(txt_TransientJunctionsStoptime.Text) <= CDbl(txt_TransientJunctionsStartTime.Text) Then ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Value must be greater than start value") : HasError = True
                    End If
                End If


                'Output Objects
                If lst_TransientJunctions.Items.Count = 0 Then
                    ' The list is checked for any items at all, not for checked ones. The icon
                    ' goes on the button panel rather than the list.
                    ErrorProvider1SetError(pnl_TransientJunctionsBtns, "Selection required") : HasError = True
                End If

                lbl_TextChanged(lbl_TransientJunctionsScenario, Nothing)

            ' Follows the same sequence as the transient junction page: parameter tree, optional
            ' time range, then a non-empty selection list.
            Case tab_Specs.SelectedTabPage Is tab_TransientPipe
                'Parameters
                If tvw_TransientPipeParameters.ValidateMe() Then
                Else
                    HasError = True
                End If

                If opt_TransientPipeStartStoptimeAllTimes.Checked = True Then
                Else

                    'Time Limits
                    If IsNumeric(txt_TransientPipeStartTime.Text) = False Then ErrorProvider1SetError(txt_TransientPipeStartTime, "Numeric Value required") : HasError = True
                    If IsNumeric(txt_TransientPipeStoptime.Text) = False Then ErrorProvider1SetError(txt_TransientPipeStoptime, "Numeric Value required") : HasError = True

                    If HasError Then
                    Else
                        If CDbl(txt_TransientPipeStoptime.Text) <= CDbl(txt_TransientPipeStartTime.Text) Then ErrorProvider1SetError(txt_TransientPipeStoptime, "Value must be greater than start value") : HasError = True
                    End If
                End If


                'Output Objects
                If lst_TransientPipeSections.Items.Count = 0 Then
                    ' As with junctions, the list only needs to be non-empty, and the icon is
                    ' shown on its button panel.
                    ErrorProvider1SetError(pnl_TransientPipeSelectBtns, "Selection required") : HasError = True
                End If

                lbl_TextChanged(lbl_TransientPipeScenarios, Nothing)

            Case tab_Specs.SelectedTabPage Is tab_PFA
                ' The station list must hold at least one item. The error is shown on its panel.
                If lst_PFAPipeStationSelected.Items.Count = 0 Then
                    ErrorProvider1SetError(pnl_PFAPipeStationSelectedList, "Selection required") : HasError = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_Forces

                ' At least one force entry must be checked.
                If chklst_Forces.CheckedItems.Count = 0 Then ErrorProvider1SetError(chklst_Forces, "Selection required") : HasError = True
                lbl_TextChanged(lbl_ForcesScenario, Nothing)


        End Select

        tab_Specs.ResumeLayout()

        ' Invalidate repaints the tab control so the new error icons appear after layout resumes.
        tab_Specs.Invalidate()


        ' Any failed check wins over the rules below.
        If HasError Then Return False

        ' Before Init creates DataGraphSet, a page that passed its checks is enough.
        If DataGraphSet Is Nothing Then Return True
        ' Even with no field errors, an XTS-data graph fails while its XTS page is hidden.
        If DataGraphSet.GraphType = formusageEnum.formusageTransientXTSData And tab_XTS.PageVisible = False Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Padding -32 pulls the icon inside the control's top-right corner. Because this is set per
    ''' control on each call, it replaces the padding of 8 used for pnl_Apply if the same control
    ''' were passed.
    ''' </summary>
    Public Sub ErrorProvider1SetError(ByVal ctrl As Control, ByVal errmsg As String)
        ErrorProvider1.SetIconPadding(ctrl, -32)
        ErrorProvider1.SetIconAlignment(ctrl, ErrorIconAlignment.TopRight)
        ErrorProvider1.SetError(ctrl, errmsg)
    End Sub

    ''' <summary>
    ''' Resets per-load state. It is called first by Init and may be called again on its own to
    ''' refresh the form.
    ''' </summary>
    Public Sub ReLoad()
        lbl_Error.Text = ""

        ' Any limit below 10000, including an unset 0, is raised to 500000. Values of 10000 or
        ' more are kept.
        If GraphMaxTotalPoints < 10000 Then GraphMaxTotalPoints = 500000


        ' In this mode each item's size and drawing come from the list's measure and draw handlers
        ' rather than default painting.
        chklst_ProfilePipes.DrawMode = DrawMode.OwnerDrawVariable

        opt_DisplayPairs_ShowApplied.Image = My.Resources.aft16_showSelected
        opt_DisplayPairs_ShowAll.Image = My.Resources.aft16_showAll

        btn_Apply.Image = My.Resources.aft16_Check_Blue

        ' Form.Modal is True only when the form is shown with ShowDialog. Click handlers are wired
        ' only when it is not.
        If Modal = True Then
        Else : InitializeClickHandlers()
        End If

        ' Saved parameters are restored only when the string is non-empty.
        If GraphParametersString = "" Then
        Else : GraphParamsLoad(GraphParametersString)
        End If

        ' Scenario panels for profile, junction, pipe and forces pages are shown only for WH
        ' analyses. The XTS scenario panels are hidden in both branches.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            pnl_ProfileScenario.Visible = True
            pnl_ProfileScenarios.Visible = True

            pnl_TransientJunctionsScenarios.Visible = True
            pnl_TransientJctScenario.Visible = True

            pnl_TransientPipeScenario.Visible = True
            pnl_TransientPipeScenarios.Visible = True

            pnl_ForcesScenario.Visible = True
            pnl_ForcesScenarios.Visible = True

            pnl_XTSScenario.Visible = False
            pnl_XTSScenarios.Visible = False
        Else

            pnl_ProfileScenario.Visible = False
            pnl_ProfileScenarios.Visible = False

            pnl_TransientJunctionsScenarios.Visible = False
            pnl_TransientJctScenario.Visible = False

            pnl_TransientPipeScenario.Visible = False
            pnl_TransientPipeScenarios.Visible = False

            pnl_ForcesScenario.Visible = False
            pnl_ForcesScenarios.Visible = False

            pnl_XTSScenario.Visible = False
            pnl_XTSScenarios.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' The steps run in order: ReLoad restores state first, then the layout is reset, handlers and
    ''' icons are set, and new graph objects are created last.
    ''' </summary>
    Public Sub Init()

        ' ReLoad runs before DataGraphSet is replaced below, so parameters are restored while the
        ' previous DataGraphSet, if any, is still in place.
        ReLoad()

        ' Hides the spec tabs and bottom panel and lets the directions label fill the form until a
        ' graph type is chosen.
        tab_Specs.Visible = False
        pnlBottom.Visible = False

        lbl_Directions.Visible = True
        lbl_Directions.Dock = DockStyle.Fill

        lbl_XTSParameterFilter.Visible = False
        cmb_XTSParameterFilter.Visible = False

        btn_Apply.Image = My.Resources.aft16_Check_Blue
        mnuGenerate.Image = My.Resources.aft16_Check_Blue

        ' Removing before adding leaves exactly one subscription per page even when Init runs more
        ' than once. RemoveHandler does nothing if no such handler is attached. These ten pages
        ' are wired; tab_SlurrySystem is not.
        RemoveHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged

        AddHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged

        ' Each page's image index is a fixed offset plus GraphIconsloaded. For example, with
        ' GraphIconsloaded at 11, tab_PFA uses image 21. Junctions use offset 3 and pipes offset
        ' 2.
        tab_PvS.Image = GraphIcons.Images.Item(0 + GraphIconsloaded)
        tab_SystemCurve.Image = GraphIcons.Images.Item(1 + GraphIconsloaded)
        tab_TransientJct.Image = GraphIcons.Images.Item(3 + GraphIconsloaded)
        tab_TransientPipe.Image = GraphIcons.Images.Item(2 + GraphIconsloaded)
        tab_Profile.Image = GraphIcons.Images.Item(4 + GraphIconsloaded)
        tab_Gradeline.Image = GraphIcons.Images.Item(5 + GraphIconsloaded)
        tab_Solutions.Image = GraphIcons.Images.Item(6 + GraphIconsloaded)
        tab_XTS.Image = GraphIcons.Images.Item(7 + GraphIconsloaded)
        tab_SlurrySystem.Image = GraphIcons.Images.Item(8 + GraphIconsloaded)
        tab_Forces.Image = GraphIcons.Images.Item(9 + GraphIconsloaded)
        tab_PFA.Image = GraphIcons.Images.Item(10 + GraphIconsloaded)

        ' The grid styles, borders and background colors are set after the shared styling calls,
        ' so they are applied last.
        CommonControls.SetFonts(Me)
        CommonControls.SetFormStyles(Me, 0)
        GRD_GradelinePipes.VisualStyle = VisualStyle.Custom
        GRD_ProfilePipes.VisualStyle = VisualStyle.Custom
        grd_SolutionsComponents.VisualStyle = VisualStyle.Custom
        GRD_ForcesGraphData.VisualStyle = VisualStyle.Custom
        GRD_GradelinePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ProfilePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grd_SolutionsComponents.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ForcesGraphData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_GradelinePipes.BackColorBkg = Color.White
        GRD_ProfilePipes.BackColorBkg = Color.White
        grd_SolutionsComponents.BackColorBkg = Color.White
        GRD_ForcesGraphData.BackColorBkg = Color.White
        Me.ForeColor = SystemColors.WindowText


        ' After this, DataGraphSet is never Nothing, so ValidateMe's early pass for a missing
        ' DataGraphSet no longer applies and its XTS visibility rule comes into effect.
        GraphTypeLastTime = -1
        DataGraphSet = New Graph_Cls

        ' A new GraphTransient replaces the one held by FORMGraph, and GraphDataLoaded is cleared
        ' to match the empty graph objects.
        FORMGraph.GraphGrTransObj = New GraphTransient()
        GraphDataLoaded = False

    End Sub



End Class

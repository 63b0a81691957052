Option Compare Text

Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraTreeList.Nodes

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form
    'This type of form is used for selecting what data to pass to the graphing routine

#Region "Page/Public Functions and Properties"
    Friend Structure JctInfo
        Dim Number As String            'Number is used in Media Graphs. Inherited from PlotSelects_chkStruct structure
        Dim JctName As String           'Used in Media Graphs. Inherited from PlotSelects_chkStruct structure
        Dim Flow As String
        Dim FlowUnits As String
        Dim ListString As String 'Added directly to jctinfo structure to avoid having to create a separate jct structure with text field.
        Dim FlowEndOfCurve As Single
        Dim Groups As List(Of Group_Cls)        'In Fathom only.
        Dim GroupSelected As String             'In Fathom only. Holds selected junction's group
        Dim DownstreamJctForTakeoffCalcs As Integer  'Make this point to the next concentrated takeoff downstream from this junction if not primary takeoff
    End Structure

    'Select case indeces for the frame objects
    Friend Enum formusageEnum
        formusagePumpSystemCurve
        formusageGraphSystemCurve
        formusageTransientWHPipeData
        formusageTransientWHJctData
        formusageGraphProfile
        formusageGraphGradeline
        formusageGraphSolutions
        formusageTransientXTSData
        formusageGraphSlurrySystemCurve
        formusageTransientWHForceData
        formusagePFA

        'This value must be set to the max value for a form that can show graphing info. otherwise something with UpdateScenarioIDsSelected will not work correctly.
        formusageGraphMax = formusagePFA

        ''' <summary>
        ''' formusageAll is fixed at 11, one past formusagePFA (10). A member added after
        ''' formusagePFA would also get 11 and collide with it. Any new member must stay below 11 or
        ''' formusageAll must be renumbered, and formusageGraphMax must be repointed to the last
        ''' graph usage.
        ''' </summary>
        formusageAll = 11           ' used to add all descriptions
    End Enum


    ''' <summary>
    ''' Builds the profile instruction: one flow path per group name, a time range per selected
    ''' scenario, and the chosen parameters and animation mode. Returns Nothing if the manual path
    ''' cannot be built.
    ''' </summary>
    Public Function BuildProfileGraphInstruction() As AFTGraphFunctions.AFTGraphInstruction_Standard
        'This function builds and returns a a graph instruction class that holds the information this form 
        'collects/specifies.

        Dim NewInstruction As New AFTGraphFunctions.AFTGraphInstruction_Standard
        NewInstruction.GraphType = GraphTypeEnum.Profile

        Dim FlwPathPipes As New List(Of Integer)
        Dim FlwPathJcts As New List(Of Integer)
        Dim PipeList As New List(Of Integer)
        Dim FlwPathByGroupName As New Dictionary(Of String, AFTGraphFunctions.AFTGraphInstruction_Standard.FlowPathSimple)
        Dim ProcessingText As String

        'Fill path pipes and jcts from user defined path
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0  'Manual selection/edits

                'Build flow path from pipe grid
                GetPipeListFromList(chklst_ProfilePipes, PipeList)
                Dim WorstTwoPhaseResult As Boolean = False
                If Opt_ProfileAnimateOutput.Checked = True Then WorstTwoPhaseResult = True
                FindFlowPath(PipeList, FlwPathPipes, FlwPathJcts, ProcessingText, WorstTwoPhaseResult, Nothing, False)
                'Handle any processing errors
                If Not String.IsNullOrEmpty(ProcessingText) Then
                    MsgBoxToErrorMsg(ProcessingText, vbExclamation, AFTAppName)
                    Return Nothing
                End If
                'Fill results arrays
                FORMGraph.GraphGrTransObj(0).Clear()
                ' FlwPathPipes and FlwPathJcts are read from index 1, so index 0 is never used. A
                ' path of N pipes has N+1 junctions; for example, 3 pipes gives pipes 1..3 and
                ' junctions 1..4.
                For i As Integer = 1 To PipeList.Count
                    FORMGraph.GraphGrTransObj(0).AddPipe(FlwPathPipes(i))
                Next
                ' The first pipe of the path becomes the common pipe.
                FORMGraph.GraphGrTransObj(0).PipeTagCommon = FlwPathPipes(1)
                For i As Integer = 1 To PipeList.Count + 1
                    FORMGraph.GraphGrTransObj(0).AddJct(FlwPathJcts(i))
                Next

                'Build list of all pipes/jcts in main path in order start to finish
                FlwPathByGroupName.Add("",
                                       New AFTGraphFunctions.AFTGraphInstruction_Standard.FlowPathSimple)
                With FlwPathByGroupName("")
                    ' Tags whose index falls outside 1..MaxPipeIndex are dropped, so PipeIndices
                    ' can end up shorter than the path.
                    For i As Integer = 1 To FlwPathPipes.Count - 1
                        Dim idx As Integer = PipeIndexFromTag(FlwPathPipes(i))
                        If idx > 0 And idx <= MaxPipeIndex Then .PipeIndices.Add(idx)
                    Next
                    For i As Integer = 1 To FlwPathJcts.Count - 1
                        Dim idx As Integer = JctIndexFromTag(FlwPathJcts(i))
                        If idx > 0 And idx <= MaxJctIndex Then .JctIndices.Add(idx)
                    Next
                End With
            Case 1  'Filter calc, user filter

                'Build resident results BRANCH object based on the grid
                Dim GrObjSelectList As New List(Of Tuple(Of Integer, String, String))
                With GRD_ProfilePipes
                    ' Grid row i is reused below as the index into FORMGraph.GraphGrTransObj, so
                    ' grid rows and graph objects must stay in the same order.
                    For i As Integer = 0 To .Rows - 1
                        If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                            GrObjSelectList.Add(New Tuple(Of Integer, String, String)(i, CStr(.Cell(CellPropertySettings.flexcpText, i, 2, i, 2)), CStr(.Cell(CellPropertySettings.flexcpText, i, 3, i, 3))))
                        End If
                    Next
                End With

                'update grid
                SetupProfileGrid()
                With GRD_ProfilePipes
                    For Each G As Tuple(Of Integer, String, String) In GrObjSelectList
                        .Cell(CellPropertySettings.flexcpChecked, G.Item1, 0, G.Item1, 0) = CellCheckedSettings.flexChecked
                        .Cell(CellPropertySettings.flexcpText, G.Item1, 2, G.Item1, 2) = G.Item2
                        .Cell(CellPropertySettings.flexcpText, G.Item1, 3, G.Item1, 3) = G.Item3
                        Dim gr As FlowPath = FORMGraph.GraphGrTransObj(G.Item1)
                        'Additional checks. Make sure grid selected order order matches graph object order.
                        'GROBJ knows the correct start and ending pipe numbers from solver, grid does not.
                        'The grid order is changed if/when the user reverses the order.
                        'Only need to worry about the graph object order, specifically PipeTAGFirst and
                        'PipeTAGLast being out of order as well as common pipe not matching.
                        'If pipes were left in the default order of user specified or if user reversed the pipes
                        'in the grid (which also reverses them in the object), then these rules do not need
                        'to be done.
                        'Additionally, if the user has (for example) selected the reverse flow direction button
                        'on the graph screen, then these rules would incorrectly flip the flow direction again.
                        '5-1-2015 These rules broke when both transient and steady state data were present.
                        '         Trans results are added AFTER insert of steady data (if any) so the needed
                        '         PORFRObj.PipeIndexFirst property will not be updated until AFTER the transient
                        '         data is added. Check for transient data present. If present, use the
                        '         PipeTagLast/First properties to find updated order.
                        If gr.NumPipes > 1 Then
                            'first check the order
                            If gr.PipeIndexFirst > 0 And gr.PipeIndexLast > 0 Then
                                ' Column 2 holds the pipe the grid shows first. If that is the
                                ' object's last pipe, the object is reversed to match the grid;
                                ' otherwise its order is left as is.
                                Dim lastpipe As Pipe_Cls = PipeObj(gr.PipeIndexLast)
                                If lastpipe.NumberAndName(False, 1, True) = .TextMatrix(G.Item1, 2) Then
                                    gr.ReverseObjects()
                                End If
                            Else
                                ' Without pipe indices the comparison is by tag, so column 2 must
                                ' hold a numeric tag here. CInt throws InvalidCastException on any
                                ' other text.
                                If gr.PipeTagLast = CInt(.TextMatrix(G.Item1, 2)) Then
                                    gr.ReverseObjects()
                                End If
                            End If
                        End If

                        'Now check if common pipe is as expected
                        If gr.PipeIndexCommon > 0 Then
                            Dim commontpipe As Pipe_Cls = PipeObj(gr.PipeIndexCommon)
                            ' Column 3 holds the common pipe. On a mismatch the common pipe moves
                            ' to whichever end of the path it is not already on.
                            If Not commontpipe.NumberAndName(False, 1, True) = .TextMatrix(G.Item1, 3) Then
                                'common pipe did not match, so change to first or last pipe
                                If gr.PipeTagFirst = gr.PipeTagCommon Then
                                    gr.PipeTagCommon = gr.PipeTagLast
                                Else
                                    gr.PipeTagCommon = gr.PipeTagFirst
                                End If
                            End If
                        Else
                            ' This compares by tag, so column 3 must hold numeric text for CInt.
                            If gr.PipeTagCommon = CInt(.TextMatrix(G.Item1, 3)) Then
                                'if tag already matches any idx then it must be the first or last pipe number. 
                                If gr.PipeTagFirst = gr.PipeTagCommon Then
                                    gr.PipeTagCommon = gr.PipeTagLast
                                Else
                                    gr.PipeTagCommon = gr.PipeTagFirst
                                End If
                            End If
                        End If

                        'Add to graph instruction
                        Dim FlwPathKey As String = .TextMatrix(G.Item1, 1)
                        ' Column 1 is the group name used as the key. Dictionary.Add throws
                        ' ArgumentException if two checked rows share a name.
                        FlwPathByGroupName.Add(FlwPathKey, New AFTGraphFunctions.AFTGraphInstruction_Standard.FlowPathSimple)

                        For P As Integer = 1 To gr.NumPipes
                            FlwPathByGroupName(FlwPathKey).PipeIndices.Add(gr.PipeIndex(P))
                        Next

                        For jct As Integer = 1 To gr.NumJcts
                            FlwPathByGroupName(FlwPathKey).JctIndices.Add(gr.JctIndex(jct))
                        Next
                    Next
                End With
        End Select
        ' Any path type index other than 0 or 1 leaves this dictionary empty.
        NewInstruction.ProfilePlotFlowPathByGroupName = FlwPathByGroupName

        'Add what times to plot
        If lbl_ProfileScenario.Text = "Current Only" Then
            NewInstruction.TimeStepRangeByScenario.Add(ComponentData.ScenarioMgr.CurrentNumber, New AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
        Else
            For i As Integer = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
                NewInstruction.TimeStepRangeByScenario.Add(ScenarioIDXsSelected(FormUsageType)(i),
                                                           New AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
            Next
        End If

        ' A new dictionary is filled rather than assigning into TimeStepRangeByScenario inside the
        ' loop. On .NET Framework, setting a value through the indexer while enumerating its Keys
        ' throws InvalidOperationException.
        Dim DictTimeStepRangeByScenID As New Dictionary(Of Integer, AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
        For Each ScenarioID In NewInstruction.TimeStepRangeByScenario.Keys
            DictTimeStepRangeByScenID.Add(ScenarioID, GetTimeStepRangeForScenario(ScenarioID, cmb_ProfileXUnits.AFTListSelectedNameText, False))
        Next
        NewInstruction.TimeStepRangeByScenario = DictTimeStepRangeByScenID

        tvw_ProfileParameters.AddParametersToGraphInstruction(NewInstruction, cmb_ProfileXUnits.AFTListSelectedNameText, 0)

        'Are we animating?
        If Opt_ProfileAnimateSolver.Checked Then
            InitializeAnimation()
            NewInstruction.AnimateMode = AFTGraphFunctions.AFTGraphInstruction_Standard.AnimationMode.Solver
        ElseIf Opt_ProfileAnimateOutput.Checked Then
            NewInstruction.AnimateMode = AFTGraphFunctions.AFTGraphInstruction_Standard.AnimationMode.Output
        End If
        NewInstruction.AnimationUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText

        Return NewInstruction
    End Function

    ''' <summary>
    ''' Builds the forces instruction from the checked force-set rows, with one time range per
    ''' scenario and a single Force parameter that has an optional second Y axis.
    ''' </summary>
    Public Function BuildForceGraphInstruction() As AFTGraphFunctions.AFTGraphInstruction_Standard
        Dim NewInstruction As New AFTGraphFunctions.AFTGraphInstruction_Standard
        NewInstruction.GraphType = GraphTypeEnum.Forces

        'Add what times to plot
        If lbl_ForcesScenario.Text = "Current Only" Then
            NewInstruction.TimeStepRangeByScenario.Add(ComponentData.ScenarioMgr.CurrentNumber, New AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
        Else
            For i As Integer = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
                NewInstruction.TimeStepRangeByScenario.Add(ScenarioIDXsSelected(FormUsageType)(i),
                                                           New AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
            Next
        End If

        Dim DictTimeStepRangeByScenID As New Dictionary(Of Integer, AFTGraphFunctions.AFTGraphInstruction_Standard.TimeRangeInfo)
        For Each ScenarioID In NewInstruction.TimeStepRangeByScenario.Keys
            DictTimeStepRangeByScenID.Add(ScenarioID, GetTimeStepRangeForScenario(ScenarioID, cmb_XUnits_Forces.AFTListSelectedNameText, False))
        Next
        NewInstruction.TimeStepRangeByScenario = DictTimeStepRangeByScenID

        With NewInstruction
            'Add additional information to the instruction
            'Define X axis info
            .XUnits = cmb_XUnits_Forces.AFTListSelectedNameText

            'Define Y axes info
            Dim YAxisUnits As String = cmb_YUnits_Forces.AFTListSelectedNameText
            Dim YAxisUnits2 As String = cmb_YUnits_ForcesY2.AFTListSelectedNameText

            Dim FrcGrInfo As New AFTGraphFunctions.AFTGraphForceInfo(cmb_XUnits_Forces.AFTListSelectedNameText,
                                                                     YAxisUnits, YAxisUnits2)

            ' When the component checkboxes are hidden, IncludeFriction and IncludeMomentum keep
            ' whatever FrcGrInfo starts with, regardless of the hidden boxes' state.
            If ComponentData.TransientControl.ShowForceComponentsCheckboxes Then
                FrcGrInfo.IncludeFriction = chk_ForcesComponentsFriction.Checked
                FrcGrInfo.IncludeMomentum = chk_ForcesComponentsMomentum.Checked
            End If


            For i As Integer = 0 To GRD_ForcesGraphData.Rows - 1
                ' Column 0 is the plot checkbox (grdForceSetGraphPlot). RowData of each row must
                ' carry the force set ID as an integer.
                If GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked Then
                    Dim ForceSetID As Integer = CType(GRD_ForcesGraphData.RowData(i), Integer)
                    FrcGrInfo.ForceSetIDs.Add(ForceSetID)

                End If
            Next
            NewInstruction.ForceSetInfo = FrcGrInfo

            'Need to add in parameter pairs the forces
            Dim frcParameter As New AFTGraphFunctions.AFTGraphParameterInfo(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO,
                                                                                                      "Force", "", "", "", "", "", ""),
                                                                            -1, cmb_XUnits_Forces.AFTListSelectedNameText, 24, YAxisUnits, 36)
            ' Option Compare Text makes this match case-insensitive. The second Y axis is added as
            ' a linked parameter sharing the X units of the first.
            If YAxisUnits2 <> "none" Then
                frcParameter.LinkedParameters.Add(New AFTGraphFunctions.AFTGraphParameterInfo(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Force", "", "", "", "", "", ""),
                                                                                              -1, cmb_XUnits_Forces.AFTListSelectedNameText, 24, YAxisUnits2, 36))
            End If

            .Parameters.Add(frcParameter)

        End With

        Return NewInstruction
    End Function

    ''' <summary>
    ''' Composite curve types take pumps from the checked tree nodes; Single takes one pump from the
    ''' list.
    ''' </summary>
    Public Function BuildPumpSystemInstruction() As AFTGraphFunctions.AFTGraphInstruction
        'Create and fill the graph instruction file
        Dim NewInstruction As New AFTGraphFunctions.AFTGraphInstruction_PumpvSystem
        NewInstruction.GraphType = GraphTypeEnum.PumpVsSystemCurve

        Dim PumpNode As TreeListNode = Nothing
        Dim SystemNode As TreeListNode = Nothing
        Dim MultiPumpForm As GraphDataMultiPump_Form
        Dim SinglePumpList As AFTListBox
        Dim ShowCurves As Boolean

        ' These Select Case blocks match the displayed item text, case-insensitively under Option
        ' Compare Text. Text that matches no case leaves the instruction's default, so the combo
        ' item text and these strings must change together.
        Select Case cmb_PvSCurveType.SelectedItem.ToString
            Case "Single"
                NewInstruction.PumpSysCurveType = AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.SinglePump
            Case "Parallel (Composite)"
                NewInstruction.PumpSysCurveType = AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.Parallel
            Case "Series (Composite)"
                NewInstruction.PumpSysCurveType = AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.Series
        End Select

        Select Case cmb_PVSFlowType.SelectedItem.ToString
            Case "Volumetric"
                NewInstruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
                NewInstruction.FlowUnits = Units_Mod.GetAFTInternalUnit(4, cmb_PvSXUnits.SelectedItem.ToString)
            Case "Mass"
                NewInstruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW
                NewInstruction.FlowUnits = Units_Mod.GetAFTInternalUnit(5, cmb_PvSXUnits.SelectedItem.ToString)
        End Select

        Select Case cmb_PvSPressureType.SelectedItem.ToString
            Case "Head"
                NewInstruction.PressureType = GlobalDeclarations.PressureTypeEnum.TYPE_HGL
                NewInstruction.PressureUnits = Units_Mod.GetAFTInternalUnit(0, cmb_PvSYUnits.SelectedItem.ToString)
            Case "Pressure"
                NewInstruction.PressureType = GlobalDeclarations.PressureTypeEnum.TYPE_PRESSURE
                NewInstruction.PressureUnits = Units_Mod.GetAFTInternalUnit(11, cmb_PvSYUnits.SelectedItem.ToString)
        End Select

        MultiPumpForm = tvw_PVSMultiPump
        SinglePumpList = lst_PvSSinglePumps

        'Add the pumps to graph
        Select Case NewInstruction.PumpSysCurveType
            Case AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.SinglePump
                Dim SelectedPumpTag As Integer = CInt(SinglePumpList.SelectedValue)
                NewInstruction.PumpCurveSetByTag.Add(SelectedPumpTag, New AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet)
            Case Else
                ' Only top-level tree nodes are scanned; child nodes are never added.
                For Each CheckedNode As TreeListNode In MultiPumpForm.tvw.Nodes
                    If CheckedNode.Checked Then
                        NewInstruction.PumpCurveSetByTag.Add(CInt(CheckedNode.GetValue(MultiPumpForm.clTag)), New AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet)
                    End If
                Next
        End Select

        'Set which curves to show for each pump
        For Each PumpTag As Integer In NewInstruction.PumpCurveSetByTag.Keys
            With NewInstruction.PumpCurveSetByTag(PumpTag)
                Dim NodeIdx As Integer = 0
                ' Nodes are matched on the tag column. The counter yields the same node as
                ' ListNode, and the first match wins if tags repeat.
                For Each ListNode As TreeListNode In MultiPumpForm.tvw.Nodes
                    If ListNode.GetValue(MultiPumpForm.clTag) = PumpTag Then
                        PumpNode = MultiPumpForm.tvw.Nodes(NodeIdx)
                        Exit For
                    End If
                    NodeIdx += 1
                Next
                .ShowCurve = CBool(PumpNode.GetValue(MultiPumpForm.clCatalog))
                .Show100Curve = CBool(PumpNode.GetValue(MultiPumpForm.clFull))
                .ShowMinCurve = CBool(PumpNode.GetValue(MultiPumpForm.clMin))
                .ShowAOR = CBool(PumpNode.GetValue(MultiPumpForm.clAOR))
                .ShowPOR = CBool(PumpNode.GetValue(MultiPumpForm.clPOR))
                If EnableMisaVoFeatures Then
                    .ShowCatalog = CBool(PumpNode.GetValue(MultiPumpForm.clCatalog))
                    .ShowCorrected = CBool(PumpNode.GetValue(MultiPumpForm.clCorrected))
                    .ShowCorrection = CBool(PumpNode.GetValue(MultiPumpForm.clCorrection))
                End If
            End With
        Next

        'System curve entry
        If NewInstruction.PumpCurveSetByTag.ContainsKey(99999999) Then
            Dim SystemIdx As Integer = 0
            For Each ListNode As TreeListNode In MultiPumpForm.tvw.Nodes
                If ListNode.GetValue(MultiPumpForm.clTag) = 99999999 Then
                    SystemNode = MultiPumpForm.tvw.Nodes(SystemIdx)
                    Exit For
                End If
                SystemIdx += 1
            Next
            NewInstruction.PumpCurveSetByTag(99999999).ShowCatalog = CBool(SystemNode.GetValue(MultiPumpForm.clCatalog))
            NewInstruction.PumpCurveSetByTag(99999999).ShowCurve = CBool(SystemNode.GetValue(MultiPumpForm.clCatalog))
        End If

        'Control valves to ignore
        For Each ValveIdx As Integer In chklst_PvSControlValves.CheckedIndices
            ' Only checked indices are iterated, so every value added is True. Add throws if two
            ' checked valves share a value.
            NewInstruction.IgnoreControlValveByTag.Add(chklst_PvSControlValves.AFTList(ValveIdx).Value, chklst_PvSControlValves.CheckedIndices.Contains(ValveIdx))
        Next

        ' Start and end are parsed even when the user range is not selected. The first tuple item
        ' records whether they apply.
        NewInstruction.FlowRange = Tuple.Create(opt_PvSFlowRangeUser.Checked,
                                                CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False),
                                                CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False))
        ' CInt throws InvalidCastException if the data points box holds non-numeric text.
        NewInstruction.NumberOfPointsPerCurve = CInt(cmb_PvSDataPoints.Text)
        NewInstruction.ShowEfficiencyCurves = chk_PvSShowCompositeEfficiencyCurve.Checked

        ' SelectedIndex is cast straight to PumpSystemCurveGenerationEnum, so the combo's item
        ' order must match the enum order. A single pump leaves CurveGenerationType at its
        ' default.
        If NewInstruction.PumpSysCurveType <> AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.SinglePump Then
            NewInstruction.CurveGenerationType = CType(cmb_PvSGenerationMethod.SelectedIndex, AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveGenerationEnum)
        End If

        ShowCurves = chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked
        NewInstruction.ShowIndividualPumpCurves = ShowCurves
        ShowCurves = chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked
        NewInstruction.ShowCompositeCurveCombinations = ShowCurves

        NewInstruction.PumpData = PumpData
        NewInstruction.PumpStationInfo = PumpStationInfo

        Return NewInstruction
    End Function

    Public Function BuildSlurryPumpSystemInstruction() As AFTGraphFunctions.AFTGraphInstruction
    End Function

    ''' <summary>
    ''' Builds an interstage bleed instruction for the one pump selected in the single pump list.
    ''' </summary>
    Public Function BuildPumpSystemInterstageInstruction() As AFTGraphFunctions.AFTGraphInstruction_PumpvSystem
        Dim NewInstruction As New AFTGraphFunctions.AFTGraphInstruction_PumpvSystem
        NewInstruction.GraphType = GraphTypeEnum.PumpVsSystemCurve
        NewInstruction.PumpSysCurveType = AFTGraphFunctions.AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed

        ' The pump's curve set is Nothing, so unlike BuildPumpSystemInstruction, no per-curve show
        ' flags are passed.
        NewInstruction.PumpCurveSetByTag.Add(lst_PvSSinglePumps.AFTListSelectedValue, Nothing)
        NewInstruction.FlowRange = Tuple.Create(opt_PvSFlowRangeUser.Checked,
                                                CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False),
                                                CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False))
        NewInstruction.NumberOfPointsPerCurve = CInt(cmb_PvSDataPoints.AFTListSelectedNameText)

        ' Index 0 must be Volumetric here, and index 0 of the pressure combo must be Head. Units
        ' are passed as the selected display names, not converted through GetAFTInternalUnit as in
        ' BuildPumpSystemInstruction.
        If cmb_PVSFlowType.SelectedIndex = 0 Then
            NewInstruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
        Else
            NewInstruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW
        End If
        NewInstruction.FlowUnits = cmb_PvSXUnits.AFTListSelectedNameText

        If cmb_PvSPressureType.SelectedIndex = 0 Then
            NewInstruction.PressureType = GlobalDeclarations.PressureTypeEnum.TYPE_HGL
        Else
            NewInstruction.PressureType = GlobalDeclarations.PressureTypeEnum.TYPE_PRESSURE
        End If
        NewInstruction.PressureUnits = cmb_PvSYUnits.AFTListSelectedNameText

        Return NewInstruction
    End Function
#End Region

#Region "*** Private function and variables"

    Private Structure InternalPipeResultsInfo
        Dim Description As String
        Dim InletPipeOutputType As Integer
        Dim OutletPipeOutputType As Integer
    End Structure

    ''' <summary>
    ''' These are the columns of GRD_ForcesGraphData in display order, with each value being the
    ''' column index. grdForceSetGraphColMax is the last index (9), so the grid needs Max + 1 = 10
    ''' columns.
    ''' </summary>
    Private Enum grdForceSetGraphColEnum
        grdForceSetGraphPlot
        grdForceSetGraphPairDescription
        grdForceSetGraphColNodeType
        grdForceSetGraphColFromPipe
        grdForceSetGraphColFromLength
        grdForceSetGraphColFromStation
        grdForceSetGraphColToPipe
        grdForceSetGraphColToLength
        grdForceSetGraphColToStation
        grdForceSetGraphColAmbientPressure

        grdForceSetGraphColMax = grdForceSetGraphColAmbientPressure
    End Enum

#End Region
End Class

Option Compare Text

Imports DevExpress.XtraCharts
Imports System.Text
Imports C1.Win.C1FlexGrid
Imports EGIS.ShapeFileLib
Imports System.Drawing.Drawing2D

Imports AFTGraphFunctions

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

	'This form provides the needed user interface to describe the graph functionality for graphs, other than
	'summary output graphs. In includes:
	'Profile Graphs
	'Elevation Profile Graphs
	'WH force profiles for flow and force vs time and space
	'WH Time Variant Pressure graphs
	'WH Momentum Flux for Junctions graphs



    ''' <summary>
    ''' Returns False, with messages added to FORMGraph.ErrorMessages, when the index is above the
    ''' scenario count, the transient output file is missing, the time parameters differ, or graphed
    ''' objects, analysis type or sections do not match. Within one usage type several messages can
    ''' be added before returning.
    ''' </summary>
    Public Function ScenarioCheck(ByVal idx As Integer,
                        ByVal CheckTimeDifferences As Boolean,
                        ByVal CheckSectionDifferences As Boolean) As Boolean

        'Runs a check on the grapfh scenarios based on the form input for the various parameters
        'This toutine should only be used on transient graphs
        'Only check a scenario if there is a graph item referring to it. With the introduction of steady state force
        'simulation, we can now have output which has not been run as a transoent analysis.


        'Time Duration (start, stop, dt) must match between the output and the input (this is selected in the time step form)
        'Time step numbers refer to the current set-up - these sould be verified in any transient output set up form
        'Transient graph scenarios need a pipe and if junctions are present, a junction, must be selected.
        'If the scenarios share a pipe, sections cannot be compared at the moment. This needs to be fixed likely in the module.
        'The same pipe needs to mean something in all cases
        'No section information needs to be checked here since I allow different section numbers 9/13/2011
        'They will just be ignored in the graph.

        If idx > ComponentData.ScenarioMgr.NumScenarios Then
            FORMGraph.ErrorMessages.Add("One of the selected scenarios for this graph list item does not exist. " & vbCrLf &
                               "     0 - Check the scenario list for this multi-scenario graph." _
                               )
            Return False
        Else
            If FileExists(ComponentData.ScenarioMgr.Scenario(idx).TransientOutputFileNameFullPath) = True Then
                ' The output info is loaded before any check, because the object, section and
                ' analysis type checks read it for this index.
                TransientOutinfoAdd(idx)

                'Test whether time parameters are the same (only for steady state set).
                If CheckTimeDifferences AndAlso idx <> ComponentData.ScenarioMgr.CurrentNumber Then
                    If DoesTransFileMatchCurrentTimeParams(idx) = False Then
                        FORMGraph.ErrorMessages.Add("Transient start/stop time or time step does not match for the scenarios: " & vbCrLf &
                                 "     " & idx & vbNullString)
                        Return False
                    End If
                End If


                Dim TriggerPipeIDSingleScenario As String = ""
                Dim SectionError As Boolean = False
                Dim CheckPipes As New List(Of Integer)
                Dim CheckJcts As New List(Of Integer)
                Select Case FormUsageType
                    Case formusageEnum.formusageGraphProfile        'Multiple pipes but no junctions,
                        For lp As Integer = 1 To FORMGraph.GraphGrTransObj(0).NumPipes
                            CheckPipes.Add((FORMGraph.GraphGrTransObj(0)(lp)))
                        Next lp


                        For lp As Integer = 1 To FORMGraph.GraphGrTransObj(0).NumJcts
                            CheckJcts.Add((FORMGraph.GraphGrTransObj(0).JctTag(lp)))
                        Next lp

                        TriggerPipeIDSingleScenario =
                            TransientOutInfoObjectCheck(idx,
                             TransObjTypeEnum.TransObjTypePipe, CheckPipes)

                        If TriggerPipeIDSingleScenario <> "" Then
                            FORMGraph.ErrorMessages.Add("Pipes do not exist in scenarios: " & vbCrLf &
                                     "     " & idx & " - Pipes: " & TriggerPipeIDSingleScenario)
                            SectionError = True
                        End If
                        TriggerPipeIDSingleScenario =
                            TransientOutInfoObjectCheck(idx,
                               TransObjTypeEnum.TransObjTypeJct, CheckJcts)

                        If TriggerPipeIDSingleScenario <> "" Then
                            FORMGraph.ErrorMessages.Add("Junctions do not exist in scenarios: " & vbCrLf &
                                     "     " & idx & " - Junctions: " & TriggerPipeIDSingleScenario)
                            SectionError = True
                        End If

                        ' Once an object is missing, the analysis type and section checks are
                        ' skipped for this scenario.
                        If SectionError = True Then
                            Exit Select
                        End If

                        ' The scenario's output must have the same analysis type as the current
                        ' run, checked in both directions.
                        If FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(idx).XTSFlag = analysisTypeEnum.analysisTypeSteady And FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                            SectionError = True
                            FORMGraph.ErrorMessages.Add("Analysis Type is Steady State for scenarios: " & vbCrLf &
                                     "     " & idx)
                            Exit Select
                            'If the analysis type is steady state we want to run with the current scenario so it must be run as steady state
                        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(idx).XTSFlag <> analysisTypeEnum.analysisTypeSteady Then
                            SectionError = True
                            FORMGraph.ErrorMessages.Add("Analysis Type is not Steady State for scenarios: " & vbCrLf &
                                     "     " & idx)
                            Exit Select
                        End If

                        If SectionError = True Then
                            Exit Select
                        End If

                        If CheckSectionDifferences Then
                            TriggerPipeIDSingleScenario =
                                TransientOutInfoPipeSectionCheck(idx, CheckPipes, False)       'This sutiine stops checking at the first difference in scenario data

                            If TriggerPipeIDSingleScenario <> "" Then
                                FORMGraph.ErrorMessages.Add("Section information differs for scenarios: " & vbCrLf &
                                         "     " & idx & " (Pipes: " & TriggerPipeIDSingleScenario & ")")
                                SectionError = True
                            End If

                        End If
                    ' Force data gets only the file and time checks above.
                    Case formusageEnum.formusageTransientWHForceData     'Multiple pipes but no junctions, no sections here because they need to be analyzed in total - not individually.


                    Case formusageEnum.formusageTransientWHJctData   'Multiple Junctions, no pipes
                        ' The junction list values are used as junction numbers without
                        ' conversion.
                        For lp As Integer = 0 To lst_TransientJunctions.Items.Count - 1
                            CheckJcts.Add(lst_TransientJunctions.Items.Item(lp).value)
                        Next
                        TriggerPipeIDSingleScenario =
                           TransientOutInfoObjectCheck(idx,
                              TransObjTypeEnum.TransObjTypeJct, CheckJcts)

                        If TriggerPipeIDSingleScenario <> "" Then
                            FORMGraph.ErrorMessages.Add("Junctions do not exist in scenarios: " & vbCrLf &
                                     "     " & idx & " - Junctions: " & TriggerPipeIDSingleScenario)
                            SectionError = True
                        End If
                    Case formusageEnum.formusageTransientWHPipeData
                        Dim SameSections As Boolean = True
                        ' Pipe numbers come from the item text before the tab, and each pipe is
                        ' checked once. SameSections stays True only when every item value is zero
                        ' or less.
                        For lp As Integer = 0 To lst_TransientPipeSections.Items.Count - 1
                            Dim temp As String = CStr(FindTextBeforeTabRemoveP((lst_TransientPipeSections.Items.Item(lp)).name))
                            Dim tempi As Integer = CommonNumbers.CInteger(temp, False)
                            If CheckPipes.Contains(tempi) Then

                            Else
                                CheckPipes.Add(tempi)
                            End If
                            'Include the inlet and outlet  number tests
                            If lst_TransientPipeSections.Items.Item(lp).value <= 0 Then
                            Else
                                SameSections = False
                            End If
                        Next

                        TriggerPipeIDSingleScenario =
                                TransientOutInfoObjectCheck(idx,
                                          TransObjTypeEnum.TransObjTypePipe, CheckPipes)
                        If TriggerPipeIDSingleScenario <> "" Then
                            FORMGraph.ErrorMessages.Add("Pipes do not exist in scenarios: " & vbCrLf &
                                         "     " & idx & " - Pipes: " & TriggerPipeIDSingleScenario)
                            SectionError = True
                            Exit Select
                        End If
                        TriggerPipeIDSingleScenario =
                           TransientOutInfoPipeSectionCheck(idx, CheckPipes, SameSections)

                        If TriggerPipeIDSingleScenario <> "" Then
                            FORMGraph.ErrorMessages.Add("Section information differs for scenarios: " & vbCrLf &
                                     "     " & idx & " (Pipes: " & TriggerPipeIDSingleScenario & ")")
                            SectionError = True
                        End If

                    Case Else
                End Select

                If SectionError = True Then
                    Return False
                End If

                Return True
            Else
                FORMGraph.ErrorMessages.Add("The output file does not exist for scenarios: " & vbCrLf &
                                       "     " & idx & vbNullString _
                                       )
                Return False
            End If
        End If
    End Function

    Friend Sub SetupScenarios(ByVal CheckTimeDifferences As Boolean, ByVal CheckSectionDifferences As Boolean)

        'Make sure that if the current scenario is selected, that it's checked

        TransOutInfoClear()

        ScenarioIDXsExisting.Clear()

        ' Steady state graphs use the current scenario only, with no output checks.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ScenarioIDXsExisting.Clear() '1 scenario for steady state graphs
            ScenarioIDXsExisting.Add(ComponentData.ScenarioMgr.CurrentNumber)

            'This section will need to be modified when we make it possible to run the senario manager in steady state mode and run multiple graphs

            FORMGraph.ScenarioIDXsExisting.Clear()
            FORMGraph.ScenarioIDXsExisting.AddRange(ScenarioIDXsExisting.ToArray)
            Exit Sub
        End If

        ' With two or more scenarios selected the selection is kept. With zero or one it is
        ' replaced by the current scenario alone, so a single non-current selection is dropped.
        If ScenarioIDXsSelected.Item(FormUsageType).Count > 1 Then
        Else   'This handles the case where there is nothing selected but allows the graph to be populated with something automatically.
            ScenarioIDXsSelected(FormUsageType).Clear()
            ScenarioIDXsSelected(FormUsageType).Add(ComponentData.ScenarioMgr.CurrentNumber)
        End If


        For Each idx As Integer In ScenarioIDXsSelected.Item(FormUsageType)
            If ScenarioCheck(idx, CheckTimeDifferences, CheckSectionDifferences) Then
                ScenarioIDXsExisting.Add(idx)
            End If
        Next idx

        'We only want to do this if the current scenario is not included in the list
        If ScenarioIDXsExisting.Contains(CInt(ComponentData.ScenarioMgr.CurrentNumber)) Then
        Else
            ' The current scenario is added whatever this check returns. The call is made for its
            ' error messages and for the output info it loads.
            ScenarioCheck(CInt(ComponentData.ScenarioMgr.CurrentNumber), CheckTimeDifferences, CheckSectionDifferences)
            ScenarioIDXsExisting.Add(CInt(ComponentData.ScenarioMgr.CurrentNumber))
            ' The form's set, the per-usage selection and the graph's set are all kept in step
            ' here, each without duplicates.
            If Not DataGraphSet.Scenarios.Contains(ComponentData.ScenarioMgr.CurrentNumber) Then
                DataGraphSet.Scenarios.Add(ComponentData.ScenarioMgr.CurrentNumber)
            End If
            If Not ScenarioIDXsSelected.Item(FormUsageType).Contains(ComponentData.ScenarioMgr.CurrentNumber) Then
                ScenarioIDXsSelected.Item(FormUsageType).Add(ComponentData.ScenarioMgr.CurrentNumber)
            End If
            If Not FORMGraph.GraphGraphset.Scenarios.Contains(ComponentData.ScenarioMgr.CurrentNumber) Then
                FORMGraph.GraphGraphset.Scenarios.Add(ComponentData.ScenarioMgr.CurrentNumber)
            End If
            ' The label and the notice appear only for multi-scenario graphs. A single-scenario
            ' graph takes the current scenario silently.
            If DataGraphSet.Scenarios.Count > 1 Then
                Select Case FormUsageType
                    Case formusageEnum.formusageGraphProfile
                        lbl_ProfileScenario.Text = ScenarioIDXsSelected.Item(FormUsageType).Count & " Scenarios"
                    Case formusageEnum.formusageTransientWHPipeData
                        lbl_TransientPipeScenarios.Text = ScenarioIDXsSelected.Item(FormUsageType).Count & " Scenarios"
                    Case formusageEnum.formusageTransientWHJctData
                        lbl_TransientJunctionsScenario.Text = ScenarioIDXsSelected.Item(FormUsageType).Count & " Scenarios"
                    Case formusageEnum.formusageTransientWHForceData
                        lbl_ForcesScenario.Text = ScenarioIDXsSelected.Item(FormUsageType).Count & " Scenarios"
                End Select

                FORMGraph.ErrorMessages.Add("The current scenario was automatically added to this graph.")
            End If

        End If


        'This sets the current for OptionPresenter for processing.
        FORMGraph.ScenarioIDXsExisting.Clear()
        ' The graph's list is replaced, not appended, so it always matches this form's checked
        ' list.
        FORMGraph.ScenarioIDXsExisting.AddRange(ScenarioIDXsExisting.ToArray)
    End Sub

#Region "PFA"

    Private Sub Show_PFAData(ByRef ErrorFlag As Boolean)
        'Transient page for pressure in psi stored as values in vwr_specs[,;2]
        'To convert compare?

        If EXE_Mode = True Then On Error Resume Next


        SetDefaultLabels()

        'Must be added to the legend
        Dim PFADatapopulatedTagSectionList As New List(Of String)
        Dim ScenarioNumberDVNext As Object
        Dim ScenarioNumberNext As Object
        Dim GRA_SeriesLast As Series

        For Each lstitem As AFTListItem In lst_PFAPipeStationSelected.Items

            If lstitem.Name.ToUpper.Contains("INLET") Then
                ' Station text is rewritten to "tag,station" before the lookup, with INLET as
                ' station 0 and OUTLET as the pipe's section count. For example, "P12<tab>Inlet"
                ' becomes "12,0", and "P12<tab>Outlet" on a 20-section pipe becomes "12,20". The
                ' series labels below rely on these same two values.
                PFADatapopulatedTagSectionList.Add(lstitem.Name.ToUpper.Replace(vbTab, ",").Replace("INLET", "0").Replace("P", ""))
            ElseIf lstitem.Name.ToUpper.Contains("OUTLET") Then
                Dim TempPipeTag As Integer = CInt(lstitem.Name.ToUpper.Split(CChar(vbTab))(0).Replace("P", ""))
                PFADatapopulatedTagSectionList.Add(lstitem.Name.ToUpper.Replace(vbTab, ",").Replace("OUTLET", CStr(PipeObj(Workspace_Mod.PipeIndexFromTag(TempPipeTag)).NSections)).Replace("P", ""))
            Else
                PFADatapopulatedTagSectionList.Add(lstitem.Name.ToUpper.Replace(vbTab, ",").Replace("P", ""))
            End If


        Next


        Dim XYData As DataView = GetPFAFrequencyData(PFADatapopulatedTagSectionList, cmb_PFAPressureUnits.AFTListSelectedNameText, cmb_PFAFlowUnits.AFTListSelectedNameText)

        ' The -1 start values cannot match a real tag or station, so the first row always opens a
        ' series.
        ScenarioNumberDVNext = CInt(-1)
        ScenarioNumberNext = CInt(-1)
        Dim LegendTextSeriesExtra As Text.StringBuilder = New Text.StringBuilder

        Dim SeriesList As New List(Of DevExpress.XtraCharts.Series) 'these are NE series

        FORMGraph.SeriesPipesAndSections.Clear()

        For Each xyview As DataRowView In XYData
            ' Rows are grouped by column 0 (pipe tag) and column 1 (station). Any change in either
            ' one starts a new series, so the data view must come ordered by those two columns, or
            ' one station is split across several series.
            If xyview(0) <> ScenarioNumberDVNext Or xyview(1) <> ScenarioNumberNext Then
                'Getting a new Pipe or Series


                GRA_SeriesLast = FORMGraph.GraphSeriesSwiftNew()

                If xyview.Item(1) = 0 Then
                    'Create the legend
                    '0 for inlet outlet 
                    GRA_SeriesLast.LegendText = "P" & xyview(0) & " Inlet"
                    GRA_SeriesLast.Tag = "P" & xyview(0) & " Inlet"
                ElseIf xyview.Item(1) = PipeObj(Workspace_Mod.PipeIndexFromTag(CInt(xyview(0)))).NSections Then
                    '' Create the legend
                    GRA_SeriesLast.LegendText = "P" & xyview(0) & " Outlet"
                    GRA_SeriesLast.Tag = "P" & xyview(0) & " Outlet"
                Else
                    'Create the legend
                    GRA_SeriesLast.LegendText = "P" & xyview(0) & " Sta. " & xyview(1)
                    GRA_SeriesLast.Tag = "P" & xyview(0) & " Sta. " & xyview(1)
                End If

                ' There is one entry per data series. API limit series get no entry, so this list
                ' and SeriesList line up by index only while no limit curve is added.
                FORMGraph.SeriesPipesAndSections.Add(New Graph_UC.PipeAndSection(CInt(xyview(0)), CInt(xyview(1))))
                SeriesList.Add(GRA_SeriesLast) 'Track scenario #
                ScenarioNumberDVNext = xyview(0)
                ScenarioNumberNext = xyview(1)

                'This is a pipe and allow api 674 fatigue limit curve on a pipe by pipe basis
                Dim APILimitData As Tuple(Of Boolean, List(Of Single), List(Of Single))
                ' ScenarioNumberDVNext holds column 0, so it is passed as the pipe tag. The limit
                ' curve depends on the current scenario's type flag, not on the row's scenario.
                If ComponentData.ScenarioMgr.Scenario(ComponentData.ScenarioMgr.CurrentNumber()).ScenarioTypeFlag = 1 Then

                    APILimitData = CreateAPI674LimitCurveForGraphs(CInt(ScenarioNumberDVNext), cmb_PFAPressureUnits.Text)
                End If

                If APILimitData IsNot Nothing AndAlso APILimitData.Item1 Then

                    SeriesList.Add(BuildPFAAPILimitGraphSeries(CInt(ScenarioNumberDVNext), CStr(ScenarioNumberNext), APILimitData))
                End If


            Else
                'Get the scenario and the data
                If ComponentData.PFAParameters.PFACutoffFrequency = -1 OrElse xyview(3) <= ComponentData.PFAParameters.PFACutoffFrequency Then
                    'Add x,y data
                    FORMGraph.GraphSeriesAddPoint(GRA_SeriesLast, CSng(xyview(3)), CSng(xyview(4)), True)
                End If


            End If


        Next


        'place the data into the new list for setting the ranges.

        Dim aftgraph As New AFTGraphData
        Dim aftseriesA As AFTSeries
        Dim AFTSerieslist As New List(Of AFTSeries)
        ' The limit series are copied too, so the axis ranges cover the API curves as well as the
        ' data.
        For Each serie As Series In SeriesList

            aftseriesA = New AFTSeries

            For Each point As SeriesPoint In serie.Points

                aftseriesA.XData.Add(point.Argument)
                aftseriesA.YData.Add(CSng(point.Values(0)))
            Next


            AFTSerieslist.Add(aftseriesA)

        Next

        aftgraph.Series = AFTSerieslist

        ' One call serves all three ranges, and only the two flags change. Each range is stored as
        ' a (min, max) pair.
        FORMGraph.XRange = System.Tuple.Create(Of Single, Single)(aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, True, False), aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, True, False))
        FORMGraph.YRange = System.Tuple.Create(Of Single, Single)(aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, False), aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, False))
        FORMGraph.Y2Range = System.Tuple.Create(Of Single, Single)(aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MinFlag, False, True), aftgraph.MaximumOrMinimumXValueInAnySeries(MaxMinEnum.MaxFlag, False, True))

        'add non-existing series to the char control.

        FORMGraph.GRA_Data.Series.Clear()
        ' The series clear above is needed because the chart is rebuilt from SeriesList alone, not
        ' merged with earlier series.
        FORMGraph.GRA_Data.Series.AddRange(SeriesList.ToArray) 'add series to the chart
        SetDefaultLegend(ErrorFlag)

        'Titles
        FORMGraph.GRA_Data.Name = "Acoustical Frequency Analysis"
        FORMGraph.GraphHeader.Text = "Acoustical Frequency Analysis"
        FORMGraph.GraphAxisX.Title.Text = "Frequency (Hz)"
        ' The flow unit is appended as "/unit" unless it is None.
        FORMGraph.GraphAxisY.Title.Text = "Amplitude Peak-to-Peak " & AddParen(cmb_PFAPressureUnits.AFTListSelectedNameText & If(cmb_PFAFlowUnits.AFTListSelectedNameText <> "None", "/" & cmb_PFAFlowUnits.AFTListSelectedNameText, ""), False)

    End Sub

    ''' <summary>
    ''' Item2 holds the x values and Item3 the y values. Item3 must have at least as many entries as
    ''' Item2.
    ''' </summary>
    Private Function BuildPFAAPILimitGraphSeries(ByVal PipeTag As Integer, ByVal PipeSection As String, ByVal LimitData As Tuple(Of Boolean, List(Of Single), List(Of Single))) As DevExpress.XtraCharts.Series

        'Return type is a new graph series.
        'Send in a tuple of All pipe data present      
        Dim BuiltSeries As DevExpress.XtraCharts.Series = FORMGraph.GraphSeriesSwiftNew()

        Dim TextSeries As String
        'Add Points
        If PipeObj(Workspace_Mod.PipeIndexFromTag(PipeTag)).NSections = CDbl(PipeSection) Then
            TextSeries = "Outlet"
        ElseIf CDbl(PipeSection) = 0 Then
            TextSeries = "Inlet"
        Else
            TextSeries = "Sta. " & PipeSection
        End If

        ' App number 9 labels the curve API 674, and any other app labels it API 618.
        BuiltSeries.LegendText = "P" & PipeTag & " " & TextSeries & " " & If(GetAppNumber() = 9, "API 674 Limit", "API 618 Limit")
        BuiltSeries.Tag = "P" & PipeTag & " " & TextSeries & " " & If(GetAppNumber() = 9, "API 674 Limit", "API 618 Limit")
        For lp As Integer = 0 To LimitData.Item2.Count - 1
            FORMGraph.GraphSeriesAddPoint(BuiltSeries, LimitData.Item2(lp), LimitData.Item3(lp), True)
        Next

        Return BuiltSeries

    End Function

    ''' <summary>
    ''' Every P and J is removed, not only a leading one, and the integer is read from the text
    ''' before the first tab. For example, "P12&lt;tab&gt;Inlet" gives 12. In EXE_Mode a failed
    ''' conversion leaves the result at 0.
    ''' </summary>
    Function FindTextBeforeTabRemoveP(ByVal s As String) As Integer
        s = s.Replace("P", "").Replace("J", "")
        If EXE_Mode = True Then On Error Resume Next
        Dim i As Integer = s.IndexOf(vbTab)
        If i >= 0 Then
            FindTextBeforeTabRemoveP = CInt(s.Substring(0, i).Trim())
        Else
            'No tab found
            FindTextBeforeTabRemoveP = CInt(s.Trim())
        End If

    End Function

#End Region

#Region "Utility Controls"

	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        If FormGraphGuide Is Nothing Then
		Else
            FormGraphGuide.HideTooltips()
		End If
        lbl_Error.Visible = False


        ValidateMe()

        'This turns on and off the scenario selection tool strip panels on the graph rigid bar
        'These should be selectable from an object selection given by this form or from the local graph.
        ShowGraphTypes((tab_Specs.SelectedTabPageIndex))


        DirtySet = True

        ' During load, resizing, the frequency panel and the Apply state are left alone.
        If LoadFlag Then
		Else
			ResizeMe()
			' The frequency selection panel appears only with PFA use access, a transient pulse
			' source, tab index 10 and an active scenario of type 0.
			If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse AndAlso ComponentData.PFAParameters.PFAPulseSource = PulseTypeEnum.PulseTypeTrans AndAlso tab_Specs.SelectedTabPageIndex = 10 AndAlso ComponentData.ScenarioMgr.ActiveScenario.ScenarioTypeFlag = 0 Then
				ShowFreqSelectPanel()
			Else
				HideFreqSelectPanel()
			End If

            ' On the slurry tab, Apply follows the visibility of the slurry table.
            If tab_Specs.SelectedTabPage Is tab_SlurrySystem Then
                If tl_Slurry.Visible Then
                    btn_Apply.Enabled = True
                Else
                    btn_Apply.Enabled = False
                End If
            Else
                btn_Apply.Enabled = True
            End If
        End If

    End Sub

	Private Function GetGraphColor(ByRef Index As Integer) As Integer
		'This routine returns the color to use with the index value. This allows the graph colors to not be
		'reset each time.
		'The use of this speads up and articulates the color function.
		Select Case (Index - 1 + 15) Mod 15

			Case 0
				Return 9
			Case 1
				Return 12
			Case 2
				Return 10
			Case 3
				Return 14
			Case 4
				Return 0
			Case 5
				Return 7
			Case 6
				Return 13
			Case 7
				Return 6
			Case 8
				Return 5
			Case 9
				Return 4
			Case 10
				Return 1
			Case 11
				Return 2
			Case 12
				Return 8
			Case 13
				Return 15
			Case 14
				Return 11
			Case 15
				Return 3
			Case Else
				Return 0
		End Select
	End Function

    Public Sub FormatForceSetGraphAlignment()
        Dim i As Integer
        ' All ten columns get the default alignment first, and the two calls below then override
        ' columns 2 and 1. The loop must stay ahead of them.
        For i = 0 To 10 - 1
            CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.RightBottom, i, 1, TextAlignEnum.CenterTop)
        Next i
        'Set the first column
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.LeftCenter, 2, 1, TextAlignEnum.CenterTop)
        'Set the second column title
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.LeftBottom, 1, 1, TextAlignEnum.CenterTop)
        GRD_ForcesGraphData.AutoSize(i)
    End Sub

#End Region

#Region "Properties"

    Public WithEvents tab_SlurrySystem As DevExpress.XtraTab.XtraTabPage

    Public WithEvents cmb_PFAPressureUnits As AFTUnitComboBox

    Public WithEvents cmb_PFAFlowUnits As AFTUnitComboBox

#End Region

End Class

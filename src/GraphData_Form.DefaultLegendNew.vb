Option Compare Text

Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Math

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Graph Legends"
    ''' <summary>
    ''' Works through one Select Case on mFormUsageType, and each Case rebuilds NumSetTitles from
    ''' scratch. The profile and gradeline branches exit early when they have no plots, and the XTS
    ''' branch exits when no object type is selected, so titles can be left partly filled.
    ''' </summary>
    Private Sub SetDefaultLegendNew(ByRef ErrorFlag As Boolean)

        'Purpose:   Sets the initial title and data values for AN IMPULSE PLOT
        '           These are used for data and analysis requirements
        '   This version of SetDefaultLegend is set up to properly populate the IMPULSE graph property structure
        Dim ii As Integer, i As Integer
        Dim PipeNum, PrompNum As Integer
        ' Holds the junction indexes of the checked pumps in slots 1 upward when more than one
        ' pump is checked; slot 0 is never written.
        Dim NumJcts(1) As Integer
        Dim pumpText As String
        Dim BasedOnTransientCntrlsStr As String
        ' Holds the pipe output parameter for the Y axis whose profile titles are being built, so
        ' it is reloaded on every axis pass.
        Dim fileEnum As GlobalDeclarations.transFilePipeEnum
        ' scenID walks ScenarioIDXsExisting in the profile, XTS and force branches, and PlotIDX is
        ' reused as a Y-axis counter in one branch and as a running slot index in another.
        Dim scenID As Integer, PlotIDX As Integer
        Dim UnitPrefix As String, VarsPerBlock As Integer
        Dim PlotsPerGroup As Integer
        ' CntlsPerXTS is 1 or 2, depending on whether the force graph has a second Y axis with
        ' units, and CntlIdx is the running slot index for force titles.
        Dim NumSegs, ID, JctNum, CntlsPerXTS, CntlIdx As Integer
        Dim ObjectName, OutputStr As String

    GetLegends:
        ' Resets the titles to a single empty slot 0, since ReDim without Preserve clears the
        ' array. Any branch that writes no titles, such as transient pipe data, therefore leaves
        ' no stale legend text from an earlier graph.
        ReDim Graphics.NumSetTitles(0)
        pumpText = "Pump"
        ' The pump label is used both by SetPumpTitles and by the slurry pump curve title, so it
        ' must be set before the Select Case runs.
        If Common_Mod.GetAppNumber("") = 6 Then pumpText = "Compressor/Fan"

        Select Case mFormUsageType

            ' Pump-versus-system curve graph: the curve type combo, the pump checklist and the
            ' show checkboxes together decide how many titles are needed and which mode
            ' SetPumpTitles runs in.
            Case GraphData_Form.formusageEnum.formusagePumpSystemCurve

                ' Curve type index 3 takes fixed titles. Five localized strings go into slots 1 to
                ' 5, and slot 6 is allocated but left Nothing.
                If (cmb_PvSCurveType.SelectedIndex = 3) Then
                    ReDim Graphics.NumSetTitles(6)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Bleed Head", "", "", "", "", "", "")
                    Graphics.NumSetTitles(2) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Closed]", "", "", "", "", "", "")
                    Graphics.NumSetTitles(3) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Open]", "", "", "", "", "", "")
                    Graphics.NumSetTitles(4) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Bleed Operation", "", "", "", "", "", "")
                    Graphics.NumSetTitles(5) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Discharge Operation", "", "", "", "", "", "")

                ElseIf (PumpCurveExists() = True) Then
                    ' Whether the checked pumps share an identical curve decides the style flag
                    ' passed to SetPumpTitles in one branch below, and whether extra slots are
                    ' added in another.
                    Dim checkIdentical As Boolean = CheckPumpCurvesIdentical()
                    Dim pumpCount As Integer = 1
                    ' Only curve type indexes 1 and 2 count the checked pumps. Every other index
                    ' keeps pumpCount at 1, and that also drives the single-pump "Efficiency"
                    ' label further down.
                    If ((cmb_PvSCurveType.SelectedIndex = 1) Or (cmb_PvSCurveType.SelectedIndex = 2)) Then
                        pumpCount = chklst_PvSMultiplePumps.CheckedItems.Count
                        If (pumpCount > 1) Then
                            ' With three checked pumps, for example, NumJcts is resized to 0..3
                            ' and slots 1 to 3 get the junction indexes in list order.
                            ReDim NumJcts(pumpCount)
                            i = 0
                            With chklst_PvSMultiplePumps
                                For ii = 0 To .Items.Count - 1
                                    If (.GetItemChecked(ii) = True) Then
                                        i = i + 1
                                        ' i only advances on checked items, so the junction
                                        ' indexes stay packed with no gaps, even when unchecked
                                        ' pumps sit between checked ones.
                                        NumJcts(i) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(ii).Value))
                                    End If
                                Next ii
                            End With
                        End If
                    End If
                    ' Every branch of this ladder sizes the titles to the current chart series
                    ' count and calls SetPumpTitles. Branches differ only in the style flag, which
                    ' is True just for index 1 with individual curves and non-identical pumps, and
                    ' in the array size, which is larger just for index 2 with individual curves
                    ' and non-identical pumps. Because VB's And does not short-circuit, every test
                    ' in a condition is evaluated.
                    If ((cmb_PvSCurveType.SelectedIndex = 1) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                        (chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) And (checkIdentical = True)) Then
                        'show individual using same style as single
                        'show composite
                        ii = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(ii)
                        SetPumpTitles(pumpCount, pumpText, False)
                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 1) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And checkIdentical) Then
                        ii = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(ii)
                        SetPumpTitles(pumpCount, pumpText, False)
                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 1) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And (checkIdentical = False)) Then
                        'show individual buy by showing all curves
                        ii = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(ii)
                        ' Passing True here is the only place this method asks SetPumpTitles for
                        ' its alternative title layout.
                        SetPumpTitles(pumpCount, pumpText, True)
                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                            (chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) And (checkIdentical = True)) Then
                        'show individual using same style as single
                        'show composite
                        ii = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(ii)
                        SetPumpTitles(pumpCount, pumpText, False)
                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And checkIdentical) Then
                        ii = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(ii)
                        SetPumpTitles(pumpCount, pumpText, False)
                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And (checkIdentical = False)) Then
                        'show individual buy by showing all curves
                        ii = FORMGraph.GRA_Data.Series.Count
                        ' Adds one slot per checked pump beyond the series count. With 4 series
                        ' and 3 checked pumps, for example, the upper bound becomes 7.
                        ReDim Graphics.NumSetTitles(ii + pumpCount)
                        SetPumpTitles(pumpCount, pumpText, False)
                    Else
                        'show composite
                        ii = FORMGraph.GRA_Data.Series.Count
                        ' Reached when individual pump curves are not checked, or when the curve
                        ' type index is neither 1 nor 2.
                        ReDim Graphics.NumSetTitles(ii)
                        SetPumpTitles(pumpCount, pumpText, False)
                    End If


                    ' The efficiency title reuses the last slot if SetPumpTitles left it empty.
                    ' Otherwise the array grows by one, with its contents kept. If slot 5 of 0..5
                    ' is filled, for example, the array becomes 0..6 and the title goes into slot
                    ' 6.
                    If (chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked) Then
                        i = Graphics.NumSetTitles.GetUpperBound(0)
                        If (Graphics.NumSetTitles(i) Is Nothing) Then

                        Else
                            ReDim Preserve Graphics.NumSetTitles(Graphics.NumSetTitles.GetUpperBound(0) + 1)
                            i = i + 1
                        End If
                        ' The composite efficiency label is used only when more than one pump was
                        ' checked under curve type 1 or 2.
                        If pumpCount > 1 Then
                            Graphics.NumSetTitles(i) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Composite Efficiency", "", "", "", "", "", "")

                        Else
                            Graphics.NumSetTitles(i) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Efficiency", "", "", "", "", "", "")
                        End If

                    End If
                Else

                    NumSegs = FORMGraph.GRA_Data.Series.Count
                    ' With no pump curve, only the system curve is titled, in slot 1.
                    ReDim Graphics.NumSetTitles(1)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                    NumSegs = 1

                End If

            ' A plain system curve graph always has exactly one title, in slot 1.
            Case GraphData_Form.formusageEnum.formusageGraphSystemCurve

                ReDim Graphics.NumSetTitles(1)
                Graphics.NumSetTitles(1) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                NumSegs = 1

            ' Transient pipe data builds no titles here, so NumSetTitles keeps only the empty slot
            ' 0 from the reset above. Only the four Dirty flags are cleared.
            Case GraphData_Form.formusageEnum.formusageTransientWHPipeData
                DirtyBottomTitle = False
                DirtyGraphTitle = False
                DirtyLeftTitle = False
                DirtyYAxis = False

            ' Junction transient data sizes the titles to the series count but fills none of them
            ' here. This branch only builds the temporary graph, bottom and left axis titles.
            Case GraphData_Form.formusageEnum.formusageTransientWHJctData
                NumSegs = FORMGraph.GRA_Data.Series.Count
                ReDim Graphics.NumSetTitles(NumSegs)
                ii = 1

                ' The output name comes from the junction output parameter table entry for the
                ' parameter selected in the combo. It is used both in the graph title and as the
                ' left-axis title.
                OutputStr = JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue()).OutputCtrlName
                ' Produces a title of the form "<output> vs. Time", with "vs." and "Time" taken
                ' from the language tables.
                TempGraphTitle = OutputStr & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                TempBottomTitle = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")

                ' Units are added in parentheses only when UnitsExist accepts the selection. The X
                ' check reads the selected name, while the Y check at the next test reads the
                ' combo's Text.
                If UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameText) Then
                    TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText, False)
                End If

                TempLeftTitle = OutputStr
                If UnitsExist(cmb_TransientJunctionsYUnits.Text) Then
                    TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText, False)
                End If


            ' ProfilePlots is read from index 1 upward, so a count of 1 means there are no plots.
            ' In that case the method exits, leaving only the empty slot 0 from the reset.
            Case GraphData_Form.formusageEnum.formusageGraphProfile
                NumSegs = FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1
                If NumSegs = 0 Then Exit Sub

                ' A second Y parameter exists when its combo value is above -1, and that doubles
                ' the number of title passes.
                Dim tmpYCntr As Integer = 1
                If cmb_ProfileParametersY2.AFTListSelectedValue() > -1 Then
                    tmpYCntr = 2
                End If

                ' Sizes both the titles and the visibility flags as plots × groups × Y axes ×
                ' scenarios + 1. With 3 plots, 2 groups, 2 Y axes and 1 scenario, for example, the
                ' upper bound is 13. The nested loops below then write one slot per combination,
                ' starting at slot 1.
                ReDim Graphics.NumSetTitles(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * tmpYCntr * ScenarioIDXsExisting.Count + 1)
                ReDim Graphics.NumSetTitlesVisible(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * tmpYCntr * ScenarioIDXsExisting.Count + 1)
                fileEnum = cmb_ProfileParameters.SelectedItem.value
                VarsPerBlock = 1

                ' Despite its name, PlotsPerGroup is the running slot index across all four nested
                ' loops. It starts at 1 and is never reset, so the slot order is scenario, then Y
                ' axis, then group, then plot.
                PlotsPerGroup = 1

                For Each scenID In ScenarioIDXsExisting
                    For PlotIDX = 1 To tmpYCntr
                        If PlotIDX = 1 Then
                            ' fileEnum follows the Y axis being built, because the steady-state
                            ' elevation test below depends on it.
                            fileEnum = cmb_ProfileParameters.SelectedItem.value
                        Else
                            fileEnum = cmb_ProfileParametersY2.SelectedItem.value
                        End If

                        Dim ssStr As String = ""
                        ' And binds tighter than Or, so the prefix applies to waterhammer analysis
                        ' with transient data, or to any XTS analysis. Steady-state titles are
                        ' then marked "Steady-State" to tell them apart from transient curves.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Or
                            FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ssStr = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Steady-State", "", "", "", "", "", "") & " "
                        End If
                        ' For waterhammer results the label is the unitless header of the pipe
                        ' output parameter. Otherwise it is the selected name in the combo for
                        ' this Y axis.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Then
                            UnitPrefix = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, PipeTransOutputParams(fileEnum).HeaderNoUnits, "", "", "", "", "", "")
                        Else
                            If PlotIDX = 1 Then
                                UnitPrefix = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParameters.AFTListSelectedNameText, "", "", "", "", "", "")
                            Else
                                UnitPrefix = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParametersY2.AFTListSelectedNameText, "", "", "", "", "", "")
                            End If
                        End If

                        For ProfileIDX = 0 To FORMGraph.GraphGrTransObj.ProfileGroups.Count - 1

                            For PlotNum = 1 To FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1
                                ' do the title first, then the visibility
                                Graphics.NumSetTitles(PlotsPerGroup) = FORMGraph.GraphGrTransObj.ProfilePlots(PlotNum).ToString
                                ' Each plot starts visible and is then hidden if the parameter
                                ' settings for its axis turn that kind of curve off.
                                Graphics.NumSetTitlesVisible(PlotsPerGroup) = True
                                Select Case PlotIDX
                                    Case 1
                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots(PlotNum)
                                            Case paramValEnum.paramValMax
                                                If ParameterCurrent.Y1Maximum = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValMin
                                                If ParameterCurrent.Y1Minimum = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValDesignAlertMax
                                                If ParameterCurrent.Y1DesignAlerts = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValDesignAlertMin
                                                If ParameterCurrent.Y1DesignAlerts = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            ' A steady-state curve is hidden when its flag is off,
                                            ' but it is forced back to visible in a steady
                                            ' analysis, where it is the only result there is.
                                            Case paramValEnum.paramValSteadyState
                                                If (ParameterCurrent.Y1SteadyState = False) Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = True
                                                End If
                                        End Select
                                    Case 2
                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots(PlotNum)
                                            Case paramValEnum.paramValMax
                                                If ParameterCurrent.Y2Maximum = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValMin
                                                If ParameterCurrent.Y2Minimum = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValDesignAlertMax
                                                If ParameterCurrent.Y2DesignAlerts = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValDesignAlertMin
                                                If ParameterCurrent.Y2DesignAlerts = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If

                                            Case paramValEnum.paramValSteadyState
                                                If ParameterCurrent.Y2SteadyState = False Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = False
                                                End If
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                                    Graphics.NumSetTitlesVisible(PlotsPerGroup) = True
                                                End If
                                        End Select
                                End Select

                                ' Animated plots get the unit prefix plus a trailing tab
                                ' character. The tab marks where the group name is inserted
                                ' further down.
                                Select Case FORMGraph.GraphGrTransObj.ProfilePlots(PlotNum)
                                    Case paramValEnum.paramValAnimateOutfile, paramValEnum.paramValAnimateSolver
                                        Graphics.NumSetTitles(PlotsPerGroup) = UnitPrefix & Strings.ChrW(9)
                                    Case paramValEnum.paramValMax
                                        Graphics.NumSetTitles(PlotsPerGroup) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & UnitPrefix


                                    Case paramValEnum.paramValMin
                                        Graphics.NumSetTitles(PlotsPerGroup) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & UnitPrefix

                                    Case paramValEnum.paramValSteadyState
                                        ' Elevation never takes the "Steady-State" prefix, even
                                        ' when ssStr is set.
                                        If fileEnum = transFilePipeEnum.transFilePipeElevation Then
                                            Graphics.NumSetTitles(PlotsPerGroup) = UnitPrefix
                                        Else
                                            Graphics.NumSetTitles(PlotsPerGroup) = ssStr & UnitPrefix
                                        End If

                                    ' Design alert titles are the form's alert descriptions for
                                    ' the axis being built, not language-table strings.
                                    Case paramValEnum.paramValDesignAlertMax
                                        Select Case PlotIDX
                                            Case 1
                                                Graphics.NumSetTitles(PlotsPerGroup) = MaxDesignAlertDescriptionY1
                                            Case 2
                                                Graphics.NumSetTitles(PlotsPerGroup) = MaxDesignAlertDescriptionY2
                                        End Select

                                    Case paramValEnum.paramValDesignAlertMin
                                        Select Case PlotIDX
                                            Case 1
                                                Graphics.NumSetTitles(PlotsPerGroup) = MinDesignAlertDescriptionY1
                                            Case 2
                                                Graphics.NumSetTitles(PlotsPerGroup) = MinDesignAlertDescriptionY2
                                        End Select

                                End Select

                                ' A group value above 0 adds " - <group name>" to the title. For
                                ' tab-marked titles the name goes in before the tab, so the tab
                                ' stays last: "Pressure" + tab with group "Path A" becomes
                                ' "Pressure - Path A" + tab.
                                If (FORMGraph.GraphGrTransObj.ProfileGroups.Item(ProfileIDX) > 0) Then
                                    If (Graphics.NumSetTitles(PlotsPerGroup).Contains(Strings.ChrW(9)) = True) Then
                                        Graphics.NumSetTitles(PlotsPerGroup) = Graphics.NumSetTitles(PlotsPerGroup).Replace(Strings.ChrW(9), " - " & FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups.Item(ProfileIDX)).GroupName & Strings.ChrW(9))

                                    Else
                                        Graphics.NumSetTitles(PlotsPerGroup) = Graphics.NumSetTitles(PlotsPerGroup) + " - " + FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups.Item(ProfileIDX)).GroupName
                                    End If
                                End If

                                ' The scenario name is put in front only when more than one
                                ' scenario is plotted, so single-scenario legends stay short.
                                If (ScenarioIDXsExisting.Count > 1) Then
                                    Graphics.NumSetTitles(PlotsPerGroup) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(PlotsPerGroup)
                                End If
                                ' Moves to the next slot. This must run once per plot, or the next
                                ' title would overwrite this one.
                                PlotsPerGroup = PlotsPerGroup + 1

                            Next
                        Next


                    Next

                Next

            ' Gradeline graphs follow the same pattern as profiles, but with a fixed set of EGL,
            ' HGL and elevation titles and no visibility flags.
            Case GraphData_Form.formusageEnum.formusageGraphGradeline
                NumSegs = FORMGraph.GraphGrTransObj.GradelinePlots.Count - 1
                If NumSegs = 0 Then Exit Sub

                BasedOnTransientCntrlsStr = ""
                ' The same precedence as the profile branch applies: either waterhammer with
                ' transient data, or XTS.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Or
                    FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    BasedOnTransientCntrlsStr = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Steady-State", "", "", "", "", "", "") & " "
                End If

                PlotIDX = 1
                ' Sized as plots × groups with slot 0 unused, so the loops fill exactly slots 1 up
                ' to the upper bound. With 4 plots and 3 groups, for example, slots 1 to 12 are
                ' written.
                ReDim Graphics.NumSetTitles(NumSegs * FORMGraph.GraphGrTransObj.GradelineGroups.Count)

                For GradelineIDX = 0 To FORMGraph.GraphGrTransObj.GradelineGroups.Count - 1

                    For PlotNum = 1 To NumSegs

                        ' The enum name stays as the title only for the None case, which sets
                        ' nothing.
                        Graphics.NumSetTitles(PlotIDX) = FORMGraph.GraphGrTransObj.GradelinePlots(PlotNum).ToString
                        Select Case FORMGraph.GraphGrTransObj.GradelinePlots(PlotNum)
                            Case paramValGradelineEnum.EGLAnimateOutfile, paramValGradelineEnum.EGLAnimateSolver
                                ' The tab is part of the key handed to GetLangString, so the
                                ' lookup string includes the tab that later marks where the group
                                ' name goes.
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline [EGL]" & Strings.ChrW(9), "", "", "", "", "", "")
                            Case paramValGradelineEnum.EGLMax
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")
                            Case paramValGradelineEnum.EGLMin
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")
                            Case paramValGradelineEnum.EGLSteadyState
                                ' The steady-state EGL and HGL titles reuse the descriptions at
                                ' index 0 and index 3 of Graphics.PipeProfileParameters, with the
                                ' steady-state prefix when it applies.
                                Graphics.NumSetTitles(PlotIDX) = BasedOnTransientCntrlsStr & Graphics.PipeProfileParameters(0).Description


                            Case paramValGradelineEnum.Elevation
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Elevation", "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLAnimateOutfile, paramValGradelineEnum.HGLAnimateSolver
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline [HGL]" & Strings.ChrW(9), "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLMax
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLMin
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLSteadyState
                                Graphics.NumSetTitles(PlotIDX) = BasedOnTransientCntrlsStr & Graphics.PipeProfileParameters(3).Description


                            Case paramValGradelineEnum.EGLDesignAlertMax
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed", "", "", "", "", "", "") & "  " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.EGLDesignAlertMin
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLDesignAlertMax
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed", "", "", "", "", "", "") & "  " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.HGLDesignAlertMin
                                Graphics.NumSetTitles(PlotIDX) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")

                            Case paramValGradelineEnum.None
                        End Select

                        ' The group value indexes GradelineFlowPaths to find the group name. The
                        ' tab handling matches the profile branch, so animated titles keep their
                        ' tab at the end.
                        If (FORMGraph.GraphGrTransObj.GradelineGroups.Item(GradelineIDX) > 0) Then
                            If (Graphics.NumSetTitles(PlotIDX).Contains(Strings.ChrW(9)) = True) Then
                                Graphics.NumSetTitles(PlotIDX) = Graphics.NumSetTitles(PlotIDX).Replace(Strings.ChrW(9), " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(GradelineIDX)).GroupName & Strings.ChrW(9))

                            Else
                                Graphics.NumSetTitles(PlotIDX) = Graphics.NumSetTitles(PlotIDX) + " - " + FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(GradelineIDX)).GroupName
                            End If
                        End If
                        ' PlotIDX keeps running across groups. Group 2's first plot, for example,
                        ' lands in slot NumSegs + 1.
                        PlotIDX = PlotIDX + 1
                    Next

                Next

            ' Solution graphs get one title per checked parameter, in checked order, in slots 1 to
            ' the checked count.
            Case GraphData_Form.formusageEnum.formusageGraphSolutions
                i = chklst_SolutionsParameters.CheckedItems.Count
                ReDim Graphics.NumSetTitles(i)

                With chklst_SolutionsParameters
                    NumSegs = 0
                    For ii = 0 To .CheckedItems.Count - 1
                        NumSegs = NumSegs + 1
                        Graphics.NumSetTitles(NumSegs) = chklst_SolutionsParameters.CheckedItems(ii).Name
                    Next ii
                End With

            ' XTS data sizes the titles to the chart series count. PrompNum is the running slot
            ' across scenarios, objects and design alert entries, so the order here has to match
            ' the order in which the series were added.
            Case GraphData_Form.formusageEnum.formusageTransientXTSData
                NumSegs = FORMGraph.GRA_Data.Series.Count
                ReDim Graphics.NumSetTitles(NumSegs)
                PrompNum = 0
                ' The design alert checkbox's Tag is read as a Boolean array: element 0 gates the
                ' Y1 alert series and element 1 the Y2 alert series.
                Dim destMaxBool As Boolean() = chk_XTSDesignAlerts.Tag
                Dim destAlertUnits As AFTComboBox

                For Each scenID In ScenarioIDXsExisting
                    ' The selected name in the Y1 combo heads every object title on this pass, and
                    ' it is switched to the Y2 combo for the second pass.
                    destAlertUnits = cmb_XTSParameterY
                    With chklst_XTSObjects
                        For PromptID = 0 To .CheckedItems.Count - 1
                            PrompNum = PrompNum + 1
                            ID = CommonStrings.ToSTR(.CheckedItems(PromptID).Value)
                            ' With no object type selected the method leaves at once, and any
                            ' titles already written stay as they are.
                            If cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub
                            ' The selected type decides whether each checked tag is looked up as a
                            ' pipe or as a junction.
                            If (cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = objtypesEnum.objtypePipeTransient) Then
                                PipeNum = PipeIndexFromTag(ID)
                                ObjectName = PipeObj(PipeNum).NumberAndName(False, 1, True)
                                Graphics.NumSetTitles(PrompNum) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, destAlertUnits.AFTListSelectedNameText, "", "", "", "", "", "") & " - " &
                                             LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ObjectName
                                If ScenarioIDXsExisting.Count > 1 Then
                                    Graphics.NumSetTitles(PrompNum) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(PrompNum)
                                End If
                            Else
                                JctNum = JctIndexFromTag(ID)
                                ObjectName = JctObj(JctNum).NumberAndName(False, 1, True)
                                Graphics.NumSetTitles(PrompNum) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, destAlertUnits.AFTListSelectedNameText, "", "", "", "", "", "") & " - " &
                                             LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & ObjectName
                                If ScenarioIDXsExisting.Count > 1 Then
                                    Graphics.NumSetTitles(PrompNum) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(PrompNum)
                                End If
                            End If
                        Next PromptID
                    End With
                    ' An alert title takes the slot after the object titles. Series are 0-based
                    ' while titles are 1-based, so slot PrompNum matches series PrompNum - 1. With
                    ' 2 objects, for example, the max alert is slot 3 and series 2.
                    If MaxDesignAlertExistsY1 Then
                        PrompNum = PrompNum + 1
                        Graphics.NumSetTitles(PrompNum) = MaxDesignAlertDescriptionY1
                        If (MaxDesignAlertDescriptionY1 = "" Or destMaxBool(0) = False) Then
                            ' The alert series is hidden when its description is empty or the Y1
                            ' flag in the checkbox Tag is off. Because of Option Compare Text, the
                            ' empty check compares without regard to case.
                            FORMGraph.GRA_Data.Series(PrompNum - 1).Visible = False
                        End If
                    End If
                    If MinDesignAlertExistsY1 Then
                        PrompNum = PrompNum + 1
                        Graphics.NumSetTitles(PrompNum) = MinDesignAlertDescriptionY1
                        If (MinDesignAlertDescriptionY1 = "" Or destMaxBool(0) = False) Then
                            FORMGraph.GRA_Data.Series(PrompNum - 1).Visible = False
                        End If
                    End If
                    ' Y2 titles are added only when an entry past index 0 is selected in the
                    ' second parameter combo. They repeat the object loop with the Y2 parameter
                    ' name, followed by the Y2 alerts.
                    If cmb_XTSParameterY2.SelectedIndex > 0 Then
                        destAlertUnits = cmb_XTSParameterY2
                        With chklst_XTSObjects
                            For PromptID = 0 To .CheckedItems.Count - 1
                                PrompNum = PrompNum + 1
                                ID = CommonStrings.ToSTR(.CheckedItems(PromptID).Value)
                                If cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub
                                If (cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = objtypesEnum.objtypePipeTransient) Then
                                    PipeNum = PipeIndexFromTag(ID)
                                    ObjectName = PipeObj(PipeNum).NumberAndName(False, 1, True)
                                    Graphics.NumSetTitles(PrompNum) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, destAlertUnits.AFTListSelectedNameText, "", "", "", "", "", "") & " - " &
                                                 LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ObjectName
                                    If ScenarioIDXsExisting.Count > 1 Then
                                        Graphics.NumSetTitles(PrompNum) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(PrompNum)
                                    End If
                                Else
                                    JctNum = JctIndexFromTag(ID)
                                    ObjectName = JctObj(JctNum).NumberAndName(False, 1, True)
                                    Graphics.NumSetTitles(PrompNum) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, destAlertUnits.AFTListSelectedNameText, "", "", "", "", "", "") & " - " &
                                                 LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & ObjectName
                                    If ScenarioIDXsExisting.Count > 1 Then
                                        Graphics.NumSetTitles(PrompNum) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(PrompNum)
                                    End If
                                End If
                            Next PromptID
                        End With
                        If MaxDesignAlertExistsY2 Then
                            PrompNum = PrompNum + 1
                            Graphics.NumSetTitles(PrompNum) = MaxDesignAlertDescriptionY2
                            ' Y2 alert series use the second element of the checkbox Tag array, so
                            ' Y1 and Y2 alerts can be hidden separately.
                            If (MaxDesignAlertDescriptionY2 = "" Or destMaxBool(1) = False) Then
                                FORMGraph.GRA_Data.Series(PrompNum - 1).Visible = False
                            End If
                        End If
                        If MinDesignAlertExistsY2 Then
                            PrompNum = PrompNum + 1
                            Graphics.NumSetTitles(PrompNum) = MinDesignAlertDescriptionY2
                            If (MinDesignAlertDescriptionY2 = "" Or destMaxBool(1) = False) Then
                                FORMGraph.GRA_Data.Series(PrompNum - 1).Visible = False
                            End If
                        End If
                    End If
                Next


            ' Slurry system curves put the pump curve title, if shown, before the system curve.
            ' The water curve is then added at the end.
            Case GraphData_Form.formusageEnum.formusageGraphSlurrySystemCurve
                If chk_SlurryShowPumpCurve.Checked = False Then
                    ReDim Graphics.NumSetTitles(1)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                    NumSegs = 1
                Else
                    ReDim Graphics.NumSetTitles(2)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, pumpText & " Curve", "", "", "", "", "", "")
                    Graphics.NumSetTitles(2) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                    NumSegs = 2
                End If
                If chk_SlurryShowWaterCurve.Checked = True Then
                    NumSegs = NumSegs + 1
                    ' Preserve keeps the one or two titles already written while the array grows
                    ' by one slot for the water curve.
                    ReDim Preserve Graphics.NumSetTitles(NumSegs)
                    Graphics.NumSetTitles(NumSegs) = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Water System Curve", "", "", "", "", "", "")
                End If

            ' Force graphs build the axis titles first and then one legend title per checked force
            ' per scenario.
            Case GraphData_Form.formusageEnum.formusageTransientWHForceData
                OutputStr = "Force"
                CntlsPerXTS = 1

                ' The graph title translates "Force", while the left and right axis titles below
                ' use OutputStr untranslated.
                TempGraphTitle = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, OutputStr, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                TempBottomTitle = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                If UnitsExist(cmb_XUnits_Forces.Text) Then
                    TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_XUnits_Forces.AFTListSelectedNameDisplayText, False)
                End If

                TempLeftTitle = OutputStr
                If UnitsExist(cmb_YUnits_Forces.Text) Then
                    TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_YUnits_Forces.AFTListSelectedNameDisplayText, False)
                End If

                TempRightTitle = OutputStr
                ' A value of -1 means no second Y unit is selected, so the right title stays plain
                ' "Force". CntlsPerXTS only becomes 2 when the selected Y2 units also pass
                ' UnitsExist.
                If cmb_YUnits_ForcesY2.AFTListSelectedValue = -1 Then
                Else
                    If UnitsExist(cmb_YUnits_ForcesY2.Text) Then
                        TempRightTitle = TempRightTitle & " " & CommonStrings.AddParen(cmb_YUnits_ForcesY2.AFTListSelectedNameDisplayText, False)
                        CntlsPerXTS = 2
                    End If
                End If
                ' Sized as checked forces × axes × scenarios, while the loop writes checked forces
                ' × scenarios slots. With 3 forces, a second axis and 2 scenarios, for example,
                ' the bound is 12 and slots 1 to 6 are written.
                ReDim Graphics.NumSetTitles(chklst_Forces.CheckedItems.Count * CntlsPerXTS * ScenarioIDXsExisting.Count)
                CntlIdx = 0
                For Each scenID In ScenarioIDXsExisting
                    For PromptID = 0 To chklst_Forces.CheckedItems.Count - 1
                        CntlIdx = CntlIdx + 1
                        ' Titles come from the checked force names in order. The scenario name is
                        ' put in front only when several scenarios are plotted.
                        Graphics.NumSetTitles(CntlIdx) = chklst_Forces.CheckedItems(PromptID).name
                        If (ScenarioIDXsExisting.Count > 1) Then
                            Graphics.NumSetTitles(CntlIdx) = ScenarioMgr.Scenario(scenID).Name & " - " & Graphics.NumSetTitles(CntlIdx)
                        End If
                    Next
                Next

            ' The PFA graph copies each existing series' legend text, shifting 0-based series into
            ' 1-based slots. With 4 series, for example, slots 1 to 4 are filled and slot 5 stays
            ' empty.
            Case GraphData_Form.formusageEnum.formusagePFA

                ReDim Graphics.NumSetTitles(FORMGraph.GRA_Data.Series.Count + 1)
                For I = 0 To FORMGraph.GRA_Data.Series.Count - 1
                    Graphics.NumSetTitles(I + 1) = FORMGraph.GRA_Data.Series(I).LegendText
                Next

        End Select


    End Sub

#End Region

End Class

' Builds the legend text for every data series of the graph currently shown, storing it in the
' shared 1-based array Graphics.NumSetTitles (slot 0 is left unused), and for the transient pipe,
' junction and force layouts also fills the graph and axis titles held in TempGraphTitle,
' TempBottomTitle, TempLeftTitle and TempRightTitle. Which layout is built depends on
' mFormUsageType and on the state of this form's combo boxes, check boxes and check lists. Several
' layouts read the series count from FORMGraph.GRA_Data, so the chart series must already exist
' before this runs. Title k describes series k - 1 of GRA_Data, and some branches also hide
' design-alert series there. The design-alert flags and descriptions and ScenarioIDXsExisting must
' be set before the call.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes legend titles for the active graph type into Graphics.NumSetTitles and, for some
    ''' types, the axis titles. Several paths leave early with Exit Sub, and whatever titles were
    ''' written up to that point stay in the array.
    ''' </summary>
    Private Sub SetDefaultLegend(ByRef ErrorFlag As Boolean)

        Dim Scenario As Integer
        Dim Indx As Integer
        Dim NumSeries As Integer
        Dim NumPumps As Integer
        Dim NumActive As Integer
        Dim ColInCharts As Integer
        Dim JNumList(1) As Integer
        ' Resets the title array to one empty slot so that a path that exits before sizing it,
        ' such as a profile with no plots, leaves no titles from an earlier graph behind.
        ReDim Graphics.NumSetTitles(0)
        Dim JI As Integer
        Dim JIndx As Integer
        Dim JctNum As Integer
        Dim JctIndx As Integer
        Dim PumpCurveSame As Boolean
        Dim ScenariosPerGraph As Integer
        Dim TransientPipeColors As Boolean()
        Dim ColIndex As Integer
        Dim TransientJctColors As Boolean()
        Dim ProfileSpacing As Integer
        Dim Parameter As transFilePipeEnum
        Dim PlotIndx As Integer
        Dim GroupIndx As Integer
        Dim YAxis As Integer
        Dim NumYAxes As Integer
        Dim NumAxes As Integer
        Dim LowerProfileBound, UpperProfileBound As Integer
        Dim TempIndex As Integer
        Dim SeriesIndx As Integer
        Dim StepCounter As Integer
        Dim ParameterCaption As String
        Dim SectionStr As String
        Dim SteadyStateDescrip As String
        Dim SectionIndx As Integer
        Dim PipeIndx As Integer
        Dim NumSections As Integer

        Dim title As String
        ' Default word used in pump curve titles. It is passed to SetPumpTitles and used in the
        ' slurry pump curve key.
        Dim pumpString As String = "Pump"
        Dim tempstring As String = ""

        ' When GetAppNumber returns 6, pump titles use "Compressor/Fan" instead of "Pump".
        ' tempstring is only a scratch argument here, and the gradeline branch resets it before
        ' using it as a prefix.
        If GetAppNumber(tempstring) = 6 Then
            pumpString = "Compressor/Fan"
        End If


        ' Each case sizes NumSetTitles for its own layout and fills it from index 1, so the title
        ' count matches the series the graph code built for that usage type.
        Select Case mFormUsageType

            Case formusageEnum.formusagePumpSystemCurve

                ' Curve type index 3 has a fixed set of five titles in slots 1 to 5, with slot 6
                ' left empty. The Exit Sub skips the pump-count and efficiency handling below.
                If cmb_PvSCurveType.SelectedIndex = 3 Then

                    ReDim Graphics.NumSetTitles(6)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Bleed Head")
                    Graphics.NumSetTitles(2) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Closed]")
                    Graphics.NumSetTitles(3) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Open]")
                    Graphics.NumSetTitles(4) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Bleed Operation")
                    Graphics.NumSetTitles(5) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Operation")
                    Exit Sub

                End If

                ' NumPumps stays 0 when no pump curve exists, and the system-curve-only branch
                ' below is taken.
                NumPumps = 0

                If PumpCurveExists() = True Then

                    ' Whether all selected pumps share one curve decides which title branch is
                    ' used and what SetPumpTitles is told.
                    PumpCurveSame = CheckPumpCurvesIdentical()


                    'set default titles for pumps
                    NumPumps = 1

                    ' Curve type indices 1 and 2 allow several pumps, and the count becomes the
                    ' number of checked entries in the pump list. If nothing is checked this gives
                    ' 0, and the junction list below is skipped.
                    If ((cmb_PvSCurveType.SelectedIndex = 1) Or (cmb_PvSCurveType.SelectedIndex = 2)) Then
                        NumPumps = chklst_PvSMultiplePumps.CheckedItems.Count
                    End If

                    If (NumPumps > 1) Then

                        ' JNumList is 1-based. JI advances only on checked entries, so
                        ' JNumList(1..NumPumps) holds junction indexes in list order. For example,
                        ' with items 0, 2 and 3 checked out of 4, slots 1, 2 and 3 get those three
                        ' junctions.
                        ReDim JNumList(NumPumps)
                        JI = 0

                        With chklst_PvSMultiplePumps
                            For JIndx = 0 To .Items.Count - 1

                                If .GetItemChecked(JIndx) Then

                                    JI += 1

                                    ' The list item's Value is a junction number (tag).
                                    ' JctIndexFromTag turns it into the index used by the junction
                                    ' object arrays.
                                    JctNum = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(JIndx).Value))
                                    JNumList(JI) = JctNum

                                End If
                            Next JIndx
                        End With

                    End If

                    'Add separate curves for each pump on same graph as composite curve.

                    If ((cmb_PvSCurveType.SelectedIndex = 1) And
                        (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                        (chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) And
                        (PumpCurveSame = True)) Then

                        ' First match wins in this chain. Curve type 1 with individual and
                        ' composite curves shown and identical pumps gets one slot per chart
                        ' series, and SetPumpTitles receives False for its last argument.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, False)

                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 1) And
                            (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                            (PumpCurveSame = True)) Then

                        ' Same sizing as above for curve type 1 when individual curves are shown
                        ' without the composite and the pumps share one curve.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, False)

                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 1) And
                        (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                        (PumpCurveSame = False)) Then

                        ' This is the only branch that passes True to SetPumpTitles: curve type 1,
                        ' individual curves shown, and pump curves that differ.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, True)

                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And
                            (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                            (chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked) And
                            (PumpCurveSame = True)) Then

                        ' Curve type 2 with both individual and composite curves shown and
                        ' identical pumps is sized to the chart's series count, the same as the
                        ' matching type 1 case.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, False)

                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And
                            (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                            (PumpCurveSame = True)) Then

                        ' Curve type 2 with individual curves only and identical pumps is also
                        ' sized to the series count.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, False)

                    ElseIf ((cmb_PvSCurveType.SelectedIndex = 2) And
                        (chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked) And
                        (PumpCurveSame = False)) Then

                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ' This branch reserves NumPumps slots beyond the series count. For
                        ' example, 3 series and 2 differing pumps give upper bound 5, leaving room
                        ' for per-pump titles past the chart's own series.
                        ReDim Graphics.NumSetTitles(NumSeries + NumPumps)

                        SetPumpTitles(NumPumps, pumpString, False)

                    Else


                        ' Any other combination, including a single pump or unchecked individual
                        ' curves, gets one slot per series.
                        NumSeries = FORMGraph.GRA_Data.Series.Count

                        ReDim Graphics.NumSetTitles(NumSeries)

                        SetPumpTitles(NumPumps, pumpString, False)

                    End If

                    ' The efficiency title goes into the last slot if SetPumpTitles left it empty;
                    ' otherwise the array grows by one. For example, with upper bound 3 and slot 3
                    ' already filled, the array is resized to 4 and the efficiency title goes into
                    ' slot 4. ReDim Preserve keeps the pump titles already written.
                    If chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked Then

                        SeriesIndx = Graphics.NumSetTitles.GetUpperBound(0)

                        If Graphics.NumSetTitles.GetValue(SeriesIndx) Is Nothing Then

                        Else
                            ReDim Preserve Graphics.NumSetTitles(Graphics.NumSetTitles.GetUpperBound(0) + 1)
                            SeriesIndx = SeriesIndx + 1
                        End If

                        ' With zero or one pump the curve is plain efficiency. With several pumps
                        ' it is the combined curve.
                        If NumPumps <= 1 Then
                            Graphics.NumSetTitles(SeriesIndx) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency")
                        Else
                            Graphics.NumSetTitles(SeriesIndx) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Efficiency")
                        End If

                    End If

                Else

                    ' With no pump curve the graph holds only the system curve, so one title is
                    ' written and NumSeries is forced to 1 whatever the chart count was.
                    NumSeries = FORMGraph.GRA_Data.Series.Count

                    ReDim Graphics.NumSetTitles(1)

                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")

                    NumSeries = 1

                End If

            Case formusageEnum.formusageGraphSystemCurve

                ' A system-curve-only graph has exactly one series title.
                ReDim Graphics.NumSetTitles(1)

                Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")

                NumSeries = 1

            Case formusageEnum.formusageTransientWHPipeData  ' TRANSIENT PIPE DATA

                ' The chart already holds every series for this graph, so its count sizes the
                ' title array and ColIndex walks it from 1.
                NumSeries = FORMGraph.GRA_Data.Series.Count

                ReDim Graphics.NumSetTitles(NumSeries)


                ' For each scenario the titles follow this order: Y1 sections, Y1 max and min
                ' alerts, Y2 sections, then Y2 alerts. For example, 2 sections, both Y1 alerts, no
                ' Y2 and 2 scenarios give titles 1 to 4 for the first scenario and 5 to 8 for the
                ' second.
                ColIndex = 1

                ScenariosPerGraph = 0

                For Each Scenario In ScenarioIDXsExisting

                    For Each Item As AFTListItem In lst_TransientPipeSections.Items

                        ' Both indexes are reset before each item so values from the previous
                        ' section cannot carry over.
                        PipeIndx = -1

                        SectionIndx = -1

                        ' List entries hold a P-prefixed pipe number, a tab, then the station
                        ' text. The part before the tab, with the P removed, becomes the pipe
                        ' number through the implicit conversion allowed by Option Strict Off. For
                        ' example, P12, tab, 5 gives pipe 12.
                        PipeIndx = Item.Name.Replace("P", "").Substring(0, Item.Name.IndexOf(Chr(9)))

                        NumSections = PipeObj(PipeIndexFromTag(PipeIndx)).NSections

                        ' The section count read from the transient results of this scenario
                        ' replaces the pipe model's value just read, so the outlet station number
                        ' matches the computed sections.
                        NumSections = FORMGraph.GraphGrTransObj.PipeNumComputeSec(Scenario)(FORMGraph.GraphGrTransObj.TransOutInfoPipes(Scenario)(PipeIndx))

                        ' Inlet entries are labelled station 0, and outlet entries use the last
                        ' section number. For example, 20 computed sections give ", Sta. 20
                        ' (Outlet)". Other entries copy the text after the tab.
                        If (ToUpperRENVEVIA(Item.Name).Contains("INLET")) Then
                            SectionStr = ", Sta. 0 (Inlet)"
                        ElseIf (ToUpperRENVEVIA(Item.Name).Contains("OUTLET")) Then
                            SectionStr = ", Sta. " + NumSections.ToString + " (Outlet)"
                        Else
                            SectionStr = ", Sta. " + Item.Name.Substring(Item.Name.IndexOf(Chr(9)) + 1)
                        End If

                        ' For example, this produces "<header> - P12 , Sta. 5", where the space
                        ' before the comma comes from joining " " with SectionStr.
                        Graphics.NumSetTitles(ColIndex) = PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue).HeaderNoUnits _
                            & " - P" & PipeIndx & " " & SectionStr

                        ' Scenario names are prefixed only when more than one scenario is plotted,
                        ' so single-scenario legends stay short.
                        If (ScenarioIDXsExisting.Count > 1) Then
                            Graphics.NumSetTitles(ColIndex) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColIndex)
                        End If
                        ColIndex = ColIndex + 1

                    Next Item

                    ' The check box Tag holds a Boolean array. Element 0 controls visibility of
                    ' the Y1 alert series, and element 1 controls the Y2 alert series.
                    TransientPipeColors = CHK_TransientPipeDesignAlerts.Tag

                    ' Alert titles go right after the section titles of the same axis. Series.Item
                    ' uses a 0-based index, so ColIndex - 1 is the series that title ColIndex
                    ' describes.
                    If MaxDesignAlertExistsY1 And MinDesignAlertExistsY1 Then

                        Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY1
                        Graphics.NumSetTitles(ColIndex + 1) = MinDesignAlertDescriptionY1

                        FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(0)
                        FORMGraph.GRA_Data.Series.Item(ColIndex).Visible = TransientPipeColors(0)

                        ColIndex = ColIndex + 2

                    Else

                        ' With only one alert limit present, only that title is written and
                        ' ColIndex advances by one.
                        If MaxDesignAlertExistsY1 Then
                            Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY1
                            FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(0)
                            ColIndex = ColIndex + 1
                        End If

                        If MinDesignAlertExistsY1 Then
                            Graphics.NumSetTitles(ColIndex) = MinDesignAlertDescriptionY1
                            FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(0)
                            ColIndex = ColIndex + 1
                        End If

                    End If

                    ' A value above -1 means a second parameter is chosen, so the same sections
                    ' are titled again for the Y2 series.
                    If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 Then

                        For Each Item As AFTListItem In lst_TransientPipeSections.Items

                            PipeIndx = -1

                            SectionIndx = -1

                            PipeIndx = Item.Name.Replace("P", "").Substring(0, Item.Name.IndexOf(Chr(9)))

                            ' For the Y2 titles, the outlet station number comes from the pipe
                            ' model's section count.
                            NumSections = PipeObj(PipeIndexFromTag(PipeIndx)).NSections

                            If (ToUpperRENVEVIA(Item.Name).Contains("INLET")) Then
                                SectionStr = ", Sta. 0 (Inlet)"
                            ElseIf (ToUpperRENVEVIA(Item.Name).Contains("OUTLET")) Then
                                SectionStr = ", Sta. " + NumSections.ToString + " (Outlet)"
                            Else
                                SectionStr = ", Sta. " + Item.Name.Substring(Item.Name.IndexOf(Chr(9)) + 1)
                            End If

                            Graphics.NumSetTitles(ColIndex) = PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).HeaderNoUnits _
                                & " - P" & PipeIndx & " " & SectionStr

                            ' The scenario prefix follows the same rule as the Y1 titles.
                            If (ScenarioIDXsExisting.Count > 1) Then
                                Graphics.NumSetTitles(ColIndex) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColIndex)
                            End If
                            ColIndex = ColIndex + 1

                        Next Item

                        ' Y2 alerts use element 1 of the Tag array for visibility.
                        If MaxDesignAlertExistsY2 And MinDesignAlertExistsY2 Then

                            Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY2
                            Graphics.NumSetTitles(ColIndex + 1) = MinDesignAlertDescriptionY2

                            FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(1)
                            FORMGraph.GRA_Data.Series.Item(ColIndex).Visible = TransientPipeColors(1)

                            ColIndex = ColIndex + 2

                        Else

                            If MaxDesignAlertExistsY2 Then
                                Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY2
                                FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(1)
                                ColIndex = ColIndex + 1
                            End If

                            If MinDesignAlertExistsY2 Then
                                Graphics.NumSetTitles(ColIndex) = MinDesignAlertDescriptionY2
                                FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientPipeColors(1)
                                ColIndex = ColIndex + 1
                            End If

                        End If
                    End If

                    ScenariosPerGraph = ScenariosPerGraph + 1

                Next Scenario

                With cmb_TransientPipeParameters
                    If .SelectedIndex > -1 Then
                        ' The output control name of the Y1 parameter is the base of the graph
                        ' title and the left axis title.
                        ParameterCaption = PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue).OutputCtrlName
                    End If
                End With

                TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, ParameterCaption)

                ' The second parameter is appended to the graph title only when it is chosen and
                ' differs from the first, so the same name is not repeated.
                If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 And cmb_TransientPipeParametersY2.AFTListSelectedValue <> cmb_TransientPipeParameters.AFTListSelectedValue Then

                    TempGraphTitle = TempGraphTitle & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).OutputCtrlName)

                End If

                ' For example, this gives "<param1>, <param2> vs. Time", with each word taken from
                ' the language tables.
                TempGraphTitle = TempGraphTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                ' Units are appended in parentheses only when UnitsExist accepts the selected unit
                ' text.
                If (UnitsExist(cmb_TransientPipeXUnits.AFTListSelectedNameText)) Then
                    TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_TransientPipeXUnits.AFTListSelectedNameDisplayText())
                End If

                ' The left axis uses the untranslated control name of the Y1 parameter.
                TempLeftTitle = ParameterCaption

                If (UnitsExist(cmb_TransientPipeYUnits.Text)) Then
                    TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())
                End If

                ' ParameterCaption is reused. If no Y2 parameter is chosen it still holds the Y1
                ' caption, so the right title then repeats the left.
                With cmb_TransientPipeParametersY2
                    If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 Then
                        ParameterCaption = PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).OutputCtrlName
                    End If
                End With

                TempRightTitle = ParameterCaption

                If (UnitsExist(cmb_TransientPipeYUnitsY2.Text)) Then
                    TempRightTitle = TempRightTitle & " " & AddParen(cmb_TransientPipeYUnitsY2.AFTListSelectedNameDisplayText())
                End If

                ' When the two axes show a gradeline and elevation pair, the left title names both
                ' with the Y1 units. For example, left "HGL (feet)" and right "Elevation (feet)"
                ' give "HGL/Elevation (feet)". The first matching pair in this chain wins.
                If (TempLeftTitle.Contains("EGL") And TempRightTitle.Contains("HGL")) Then

                    TempLeftTitle = "EGL/HGL " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                ElseIf (TempLeftTitle.Contains("EGL") And TempRightTitle.Contains("Elevation")) Then

                    TempLeftTitle = "EGL/Elevation " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                ElseIf (TempLeftTitle.Contains("HGL") And TempRightTitle.Contains("EGL")) Then

                    TempLeftTitle = "HGL/EGL " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                ElseIf (TempLeftTitle.Contains("HGL") And TempRightTitle.Contains("Elevation")) Then

                    TempLeftTitle = "HGL/Elevation " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                ElseIf (TempLeftTitle.Contains("Elevation") And TempRightTitle.Contains("EGL")) Then

                    TempLeftTitle = "Elevation/EGL " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                ElseIf (TempLeftTitle.Contains("Elevation") And TempRightTitle.Contains("HGL")) Then

                    TempLeftTitle = "Elevation/HGL " & AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText())

                End If

            Case formusageEnum.formusageTransientWHJctData  '  TRANSIENT JUNCTION DATA

                ' Junction titles use the same 1-based ColIndex walk as the pipe case: per
                ' scenario, Y1 junctions, Y1 alerts, then Y2 junctions and alerts.
                NumSeries = FORMGraph.GRA_Data.Series.Count

                ReDim Graphics.NumSetTitles(NumSeries)

                ColIndex = 1

                For Each Scenario In ScenarioIDXsExisting
                    For Each Itm As AFTListItem In lst_TransientJunctions.Items

                        ' The item value is the junction number. It is converted to an index
                        ' before the junction object array is read.
                        JctNum = Itm.Value

                        JctIndx = JctIndexFromTag(JctNum)

                        Graphics.NumSetTitles(ColIndex) = cmb_TransientJunctionsParameter.AFTListSelectedNameText & " - " & JctObj(JctIndx).NumberAndName(True, 1, True)

                        If (ScenarioIDXsExisting.Count > 1) Then
                            Graphics.NumSetTitles(ColIndex) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColIndex)
                        End If

                        ColIndex = ColIndex + 1

                    Next Itm

                    'Modify the series' title for design alerts.
                    TransientJctColors = chk_TransientJunctionsDesignAlerts.Tag

                    If (MaxDesignAlertExistsY1) Then
                        Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY1
                        FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientJctColors(0)
                        ColIndex = ColIndex + 1
                    End If
                    If (MinDesignAlertExistsY1) Then
                        Graphics.NumSetTitles(ColIndex) = MinDesignAlertDescriptionY1
                        FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientJctColors(0)
                        ColIndex = ColIndex + 1
                    End If

                    ' Only a selected index above 0 counts as a second junction parameter.
                    If cmb_TransientJunctionsParameterY2.SelectedIndex > 0 Then

                        For Each Itm As AFTListItem In lst_TransientJunctions.Items

                            JctNum = Itm.Value

                            JctIndx = JctIndexFromTag(JctNum)

                            Graphics.NumSetTitles(ColIndex) = cmb_TransientJunctionsParameterY2.AFTListSelectedNameText & " - " & JctObj(JctIndx).NumberAndName(True, 1, True)

                            If (ScenarioIDXsExisting.Count > 1) Then
                                Graphics.NumSetTitles(ColIndex) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColIndex)
                            End If

                            ColIndex = ColIndex + 1
                        Next Itm

                        ' The right axis title is rebuilt on every scenario pass, giving the same
                        ' text each time.
                        With cmb_TransientJunctionsParameterY2
                            ParameterCaption = JctTransGraphOutputParams(cmb_TransientJunctionsParameterY2.AFTListSelectedValue).OutputCtrlName
                        End With

                        If UnitsExist(cmb_TransientJunctionsY2Units.Text) Then
                            TempRightTitle = ParameterCaption & " " & AddParen(cmb_TransientJunctionsY2Units.AFTListSelectedNameDisplayText())
                        Else
                            TempRightTitle = ParameterCaption
                        End If
                        ' Y2 alerts come after the Y2 junction titles and use element 1 of the Tag
                        ' array.
                        If (MaxDesignAlertExistsY2) Then
                            Graphics.NumSetTitles(ColIndex) = MaxDesignAlertDescriptionY2
                            FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientJctColors(1)
                            ColIndex = ColIndex + 1
                        End If
                        If (MinDesignAlertExistsY2) Then
                            Graphics.NumSetTitles(ColIndex) = MinDesignAlertDescriptionY2
                            FORMGraph.GRA_Data.Series.Item(ColIndex - 1).Visible = TransientJctColors(1)
                            ColIndex = ColIndex + 1
                        End If
                    End If

                Next Scenario

                With cmb_TransientJunctionsParameter
                    ' The graph and left titles use the Y1 parameter's control name, read after
                    ' the loop.
                    ParameterCaption = JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName
                End With

                TempGraphTitle = ParameterCaption & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                If (UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameText)) Then
                    TempBottomTitle = TempBottomTitle & " " & AddParen((cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText))
                End If

                TempLeftTitle = ParameterCaption

                If (UnitsExist(cmb_TransientJunctionsYUnits.Text)) Then
                    TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText())
                End If

            Case formusageEnum.formusageGraphProfile  ' COMMAND BUTTON PROFILES 

                YAxis = 1

                ' Profile plot entries are read from index 1, so the usable count is Count - 1. A
                ' single entry gives 0 and the method exits with only the empty slot set at the
                ' start.
                NumAxes = FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1

                If (NumAxes = 0) Then
                    Exit Sub
                End If

                NumYAxes = 1

                ' A second axis is used only when a Y2 profile parameter is chosen.
                If (cmb_ProfileParametersY2.AFTListSelectedValue > -1) Then
                    NumYAxes = 2
                End If


                ' Both arrays share one size so TempIndex addresses a title and its visibility
                ' flag together. For example, 3 profile plots, 2 groups, 2 axes and 1 scenario
                ' give upper bound 13.
                ReDim Graphics.NumSetTitles(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumYAxes * ScenarioIDXsExisting.Count + 1)
                ReDim Graphics.NumSetTitlesVisible(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumYAxes * ScenarioIDXsExisting.Count + 1)


                Parameter = cmb_ProfileParameters.SelectedItem.value

                TempIndex = 1
                StepCounter = 1

                ' Titles are written in the nested order scenario, axis, group, plot, with
                ' TempIndex rising by one per plot.
                For Each Scenario In ScenarioIDXsExisting

                    For YAxis = 1 To NumYAxes

                        If (YAxis = 1) Then
                            Parameter = cmb_ProfileParameters.SelectedItem.value
                        Else
                            Parameter = cmb_ProfileParametersY2.SelectedItem.value
                        End If


                        ' Transient water hammer runs with data, and XTS runs, prefix steady-state
                        ' curves with a translated "Steady-State " so they can be told apart from
                        ' transient curves.
                        SteadyStateDescrip = ""
                        If ((GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists) Or
                                (GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS)) Then
                            SteadyStateDescrip = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State") & " "
                        End If

                        ' With transient water hammer data the caption comes from the transient
                        ' output header of the parameter. Otherwise it comes from the selected
                        ' combo text of the axis being built.
                        If ((GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) And (TransientDataExists = True)) Then
                            ParameterCaption = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeTransOutputParams(Parameter).HeaderNoUnits)
                        Else

                            If (YAxis = 1) Then

                                ParameterCaption = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParameters.AFTListSelectedNameText)
                            Else

                                ParameterCaption = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, CStr(cmb_ProfileParametersY2.AFTListSelectedNameText))
                            End If
                        End If

                        LowerProfileBound = 0

                        UpperProfileBound = FORMGraph.GraphGrTransObj.ProfileGroups.Count - 1

                        ProfileSpacing = FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1

                        For GroupIndx = LowerProfileBound To UpperProfileBound

                            For PlotIndx = 1 To ProfileSpacing

                                ' Each slot starts with the plot kind's enum name, and any kind
                                ' not matched in the title selection below keeps that name.
                                Graphics.NumSetTitles(TempIndex) = (FORMGraph.GraphGrTransObj.ProfilePlots.Item(PlotIndx)).ToString

                                ' Visibility starts True and is cleared when the current parameter
                                ' settings for this axis turn off that plot kind.
                                Graphics.NumSetTitlesVisible(TempIndex) = True

                                Select Case YAxis

                                    Case 1
                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(PlotIndx)

                                            Case paramValEnum.paramValMax
                                                If ParameterCurrent.Y1Maximum = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValMin
                                                If ParameterCurrent.Y1Minimum = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValDesignAlertMax
                                                If ParameterCurrent.Y1DesignAlerts = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValDesignAlertMin
                                                If ParameterCurrent.Y1DesignAlerts = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValSteadyState
                                                If ParameterCurrent.Y1SteadyState = False Then Graphics.NumSetTitlesVisible(TempIndex) = False
                                                ' In a steady analysis the steady-state curve stays
                                                ' visible whatever the Y1 steady-state setting says.
                                                If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Graphics.NumSetTitlesVisible(TempIndex) = True

                                        End Select

                                    Case 2
                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(PlotIndx)
                                            Case paramValEnum.paramValMax
                                                If ParameterCurrent.Y2Maximum = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValMin
                                                If ParameterCurrent.Y2Minimum = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValDesignAlertMax
                                                If ParameterCurrent.Y2DesignAlerts = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValDesignAlertMin
                                                If ParameterCurrent.Y2DesignAlerts = False Then Graphics.NumSetTitlesVisible(TempIndex) = False

                                            Case paramValEnum.paramValSteadyState
                                                If ParameterCurrent.Y2SteadyState = False Then Graphics.NumSetTitlesVisible(TempIndex) = False
                                                ' In a steady analysis the steady-state curve stays
                                                ' visible whatever the Y2 steady-state setting says.
                                                If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Graphics.NumSetTitlesVisible(TempIndex) = True

                                        End Select
                                End Select


                                Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(PlotIndx)

                                    Case paramValEnum.paramValAnimateOutfile, paramValEnum.paramValAnimateSolver

                                        ' Animated curves end with a tab. The group-name step
                                        ' below inserts before that tab, so the tab stays last.
                                        Graphics.NumSetTitles(TempIndex) = (ParameterCaption & Chr(9))

                                    Case paramValEnum.paramValMax

                                        Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & ParameterCaption

                                    Case paramValEnum.paramValMin

                                        Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & ParameterCaption

                                    Case paramValEnum.paramValSteadyState

                                        ' Elevation titles get no steady-state prefix. Other
                                        ' steady-state titles get SteadyStateDescrip in front.
                                        If (Parameter = transFilePipeEnum.transFilePipeElevation) Then

                                            Graphics.NumSetTitles(TempIndex) = ParameterCaption

                                        Else

                                            Graphics.NumSetTitles(TempIndex) = SteadyStateDescrip & (ParameterCaption)

                                        End If


                                    Case paramValEnum.paramValDesignAlertMax

                                        ' Design alert titles come from the description stored for
                                        ' the axis being built.
                                        Select Case YAxis

                                            Case 1
                                                Graphics.NumSetTitles(TempIndex) = MaxDesignAlertDescriptionY1
                                            Case 2
                                                Graphics.NumSetTitles(TempIndex) = MaxDesignAlertDescriptionY2
                                        End Select

                                    Case paramValEnum.paramValDesignAlertMin

                                        Select Case YAxis

                                            Case 1
                                                Graphics.NumSetTitles(TempIndex) = MinDesignAlertDescriptionY1
                                            Case 2
                                                Graphics.NumSetTitles(TempIndex) = MinDesignAlertDescriptionY2

                                        End Select

                                End Select


                                ' Group id 0 adds no suffix. A positive id adds the group's name,
                                ' taken from the object indexed by that id. For example, a title
                                ' with a trailing tab and group "Path 2" becomes "<caption> - Path
                                ' 2" followed by the tab.
                                If (FORMGraph.GraphGrTransObj.ProfileGroups.Item(GroupIndx) > 0) Then

                                    If (Graphics.NumSetTitles(TempIndex).Contains(Chr(9))) Then
                                        Graphics.NumSetTitles(TempIndex) = Graphics.NumSetTitles(TempIndex).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups.Item(GroupIndx)).GroupName & Chr(9))
                                    Else
                                        Graphics.NumSetTitles(TempIndex) = Graphics.NumSetTitles(TempIndex) & " - " & FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups.Item(GroupIndx)).GroupName
                                    End If
                                End If

                                ' The scenario prefix is added last, so it comes before the group
                                ' suffix and the plot text.
                                If (ScenarioIDXsExisting.Count > 1) Then
                                    Graphics.NumSetTitles(TempIndex) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(TempIndex)
                                End If
                                TempIndex = TempIndex + 1

                            Next PlotIndx

                        Next GroupIndx

                    Next YAxis

                Next Scenario

            Case formusageEnum.formusageGraphGradeline  ' COMMAND BUTTON GRADELINE

                YAxis = 1

                ' As with profiles, gradeline plot entries start at index 1, and a single entry
                ' means there is nothing to title.
                NumAxes = FORMGraph.GraphGrTransObj.GradelinePlots.Count - 1

                If (NumAxes = 0) Then
                    Exit Sub
                End If

                ' tempstring is reset and reused as the steady-state prefix for the EGL and HGL
                ' steady-state titles.
                tempstring = ""

                If ((GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists) Or
                        (GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS)) Then
                    tempstring = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State") & " "
                End If

                ' There is one title per plot per gradeline group and no scenario or second-axis
                ' factor. For example, 4 plots and 2 groups give upper bound 8.
                ReDim Graphics.NumSetTitles(NumAxes * FORMGraph.GraphGrTransObj.GradelineGroups.Count)

                TempIndex = 1

                For GroupIndx = 0 To FORMGraph.GraphGrTransObj.GradelineGroups.Count - 1

                    For PlotIndx = 1 To NumAxes

                        ' The enum name is the fallback title, kept for the None kind and any kind
                        ' not listed below.
                        Graphics.NumSetTitles(TempIndex) = FORMGraph.GraphGrTransObj.GradelinePlots.Item(PlotIndx).ToString

                        Select Case FORMGraph.GraphGrTransObj.GradelinePlots.Item(PlotIndx)

                            Case paramValGradelineEnum.EGLAnimateOutfile, paramValGradelineEnum.EGLAnimateSolver
                                ' The tab is part of the lookup key here, and the title keeps it
                                ' so a group name can be inserted before it.
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline [EGL]" & Chr(9))

                            Case paramValGradelineEnum.EGLMax
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")

                            Case paramValGradelineEnum.EGLMin
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")

                            Case paramValGradelineEnum.EGLSteadyState
                                ' Steady-state EGL takes its text from PipeProfileParameters entry
                                ' 0, and HGL below uses entry 3.
                                Graphics.NumSetTitles(TempIndex) = tempstring & Graphics.PipeProfileParameters(0).Description

                            Case paramValGradelineEnum.Elevation
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation")

                            Case paramValGradelineEnum.HGLAnimateOutfile, paramValGradelineEnum.HGLAnimateSolver
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline [HGL]" & Chr(9))

                            Case paramValGradelineEnum.HGLMax
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")

                            Case paramValGradelineEnum.HGLMin
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")

                            Case paramValGradelineEnum.HGLSteadyState
                                Graphics.NumSetTitles(TempIndex) = tempstring & Graphics.PipeProfileParameters(3).Description

                            Case paramValGradelineEnum.EGLDesignAlertMax
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")

                            Case paramValGradelineEnum.EGLDesignAlertMin
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")

                            Case paramValGradelineEnum.HGLDesignAlertMax
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")

                            Case paramValGradelineEnum.HGLDesignAlertMin
                                Graphics.NumSetTitles(TempIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")

                            Case paramValGradelineEnum.None

                        End Select

                        ' The group-name rule matches the profile case, but the name comes from
                        ' GradelineFlowPaths indexed by the group id.
                        If (FORMGraph.GraphGrTransObj.GradelineGroups.Item(GroupIndx) > 0) Then

                            If (Graphics.NumSetTitles(TempIndex).Contains(Chr(9))) Then
                                Graphics.NumSetTitles(TempIndex) = Graphics.NumSetTitles(TempIndex).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups.Item(GroupIndx)).GroupName & Chr(9))
                            Else
                                Graphics.NumSetTitles(TempIndex) = Graphics.NumSetTitles(TempIndex) & " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups.Item(GroupIndx)).GroupName
                            End If
                        End If
                        TempIndex = TempIndex + 1

                    Next PlotIndx
                Next GroupIndx

            Case formusageEnum.formusageGraphSolutions  ' COMMAND BUTTON SOLUTIONS IN ENGINEERING UNITS

                ' There is one title per checked solution parameter. With none checked the array
                ' holds only the empty slot 0.
                NumSeries = chklst_SolutionsParameters.CheckedItems.Count

                ReDim Graphics.NumSetTitles(NumSeries)

                With chklst_SolutionsParameters
                    NumActive = 0
                    ' Titles follow the order of the checked items. For example, checking the
                    ' second and fourth items gives their names in slots 1 and 2.
                    For Indx = 0 To .CheckedItems.Count - 1
                        NumActive = NumActive + 1
                        Graphics.NumSetTitles(NumActive) = chklst_SolutionsParameters.CheckedItems.Item(Indx).Name
                    Next Indx
                End With

            Case formusageEnum.formusageTransientXTSData

                NumSeries = FORMGraph.GRA_Data.Series.Count

                ReDim Graphics.NumSetTitles(NumSeries)

                ' ColInCharts is advanced before each write, so the first title lands in slot 1.
                ColInCharts = 0

                ' The same Tag array covers both pipe and junction objects here. Element 0 applies
                ' to Y1 alerts and element 1 to Y2 alerts.
                TransientJctColors = CHK_XTSDesignAlerts.Tag

                For Each Scenario In ScenarioIDXsExisting
                    For Indx = 0 To chklst_XTSObjects.CheckedItems.Count - 1

                        ColInCharts = ColInCharts + 1

                        'CommonStrings.ToSTR allows public enums for 32 bit Integers to work properly in this section
                        JctNum = CommonStrings.ToSTR(chklst_XTSObjects.CheckedItems.Item(Indx).Value)

                        ' With no object type selected the method exits, keeping only the titles
                        ' written so far.
                        If (cmb_XTSTypes.SelectedIndex < 0) Then
                            Exit Sub
                        ElseIf cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value = objtypesEnum.objtypePipeTransient Then
                            JctNum = PipeIndexFromTag(JctNum)
                            title = PipeObj(JctNum).NumberAndName(False, 1, True)
                            Graphics.NumSetTitles(ColInCharts) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb_XTSParameterY.AFTListSelectedNameText) & " - " &
                                (LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe")) + " " + title

                            If (ScenarioIDXsExisting.Count > 1) Then
                                Graphics.NumSetTitles(ColInCharts) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColInCharts)
                            End If

                        Else
                            JctNum = JctIndexFromTag(JctNum)

                            title = JctObj(JctNum).NumberAndName(False, 1, True)

                            Graphics.NumSetTitles(ColInCharts) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb_XTSParameterY.AFTListSelectedNameText) & " - " &
                                (LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction")) + " " + title

                            If (ScenarioIDXsExisting.Count > 1) Then
                                Graphics.NumSetTitles(ColInCharts) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColInCharts)
                            End If

                        End If
                    Next Indx

                    ' Each alert gets its own title slot. Its series is hidden when the
                    ' description is empty or the Tag flag is off, and it is left as it was
                    ' otherwise.
                    If MaxDesignAlertExistsY1 Then
                        ColInCharts = ColInCharts + 1
                        Graphics.NumSetTitles(ColInCharts) = MaxDesignAlertDescriptionY1

                        If MaxDesignAlertDescriptionY1 = "" Or Not TransientJctColors(0) Then
                            FORMGraph.GRA_Data.Series.Item(ColInCharts - 1).Visible = False
                        End If
                    End If
                    If MinDesignAlertExistsY1 Then
                        ColInCharts = ColInCharts + 1
                        Graphics.NumSetTitles(ColInCharts) = MinDesignAlertDescriptionY1
                        If MinDesignAlertDescriptionY1 = "" Or Not TransientJctColors(0) Then
                            FORMGraph.GRA_Data.Series.Item(ColInCharts - 1).Visible = False
                        End If
                    End If

                    ' Only a selected index above 0 adds the second parameter's set of object
                    ' titles and alerts.
                    If cmb_XTSParameterY2.SelectedIndex > 0 Then
                        With chklst_XTSObjects

                            For Indx = 0 To .CheckedItems.Count - 1

                                ColInCharts = ColInCharts + 1

                                'CommonStrings.ToSTR allows public enums for 32 bit Integers to work properly in this section
                                JctNum = CommonStrings.ToSTR(.CheckedItems.Item(Indx).Value)

                                If (cmb_XTSTypes.SelectedIndex < 0) Then
                                    Exit Sub
                                ElseIf cmb_XTSTypes.Items.Item(cmb_XTSTypes.SelectedIndex).Value = objtypesEnum.objtypePipeTransient Then
                                    JctNum = PipeIndexFromTag(JctNum)
                                    title = PipeObj(JctNum).NumberAndName(False, 1, True)
                                    Graphics.NumSetTitles(ColInCharts) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb_XTSParameterY2.AFTListSelectedNameText) & " - " &
                                        (LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe")) + " " + title

                                    If (ScenarioIDXsExisting.Count > 1) Then
                                        Graphics.NumSetTitles(ColInCharts) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColInCharts)
                                    End If
                                Else
                                    JctNum = JctIndexFromTag(JctNum)
                                    title = JctObj(JctNum).NumberAndName(False, 1, True)
                                    Graphics.NumSetTitles(ColInCharts) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb_XTSParameterY2.AFTListSelectedNameText) & " - " &
                                        (LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction")) + " " + title

                                    If (ScenarioIDXsExisting.Count > 1) Then
                                        Graphics.NumSetTitles(ColInCharts) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(ColInCharts)
                                    End If

                                End If

                            Next Indx

                            ' Y2 alerts follow the same hiding rule using element 1 of the Tag
                            ' array.
                            If MaxDesignAlertExistsY2 Then
                                ColInCharts = ColInCharts + 1
                                Graphics.NumSetTitles(ColInCharts) = MaxDesignAlertDescriptionY2

                                If MaxDesignAlertDescriptionY2 = "" Or Not TransientJctColors(1) Then
                                    FORMGraph.GRA_Data.Series.Item(ColInCharts - 1).Visible = False
                                End If
                            End If
                            If MinDesignAlertExistsY2 Then
                                ColInCharts = ColInCharts + 1
                                Graphics.NumSetTitles(ColInCharts) = MinDesignAlertDescriptionY2
                                If MinDesignAlertDescriptionY2 = "" Or Not TransientJctColors(1) Then
                                    FORMGraph.GRA_Data.Series.Item(ColInCharts - 1).Visible = False
                                End If
                            End If

                        End With
                    End If
                Next Scenario

            Case formusageEnum.formusageGraphSlurrySystemCurve
                ' Without the pump curve, only the system curve is titled. With it, the pump or
                ' compressor title comes first and the system curve second.
                If chk_SlurryShowPumpCurve.Checked = False Then
                    ReDim Graphics.NumSetTitles(1)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                    NumSeries = 1
                Else

                    ReDim Graphics.NumSetTitles(2)
                    ' The lookup key is built from pumpString, so it becomes "Compressor/Fan
                    ' Curve" when that wording was chosen above.
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, pumpString & " Curve")
                    Graphics.NumSetTitles(2) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                    NumSeries = 2

                End If

                ' The water curve is appended after the existing titles. For example, with the
                ' pump shown the result is pump, system, water in slots 1 to 3.
                If chk_SlurryShowWaterCurve.Checked = True Then
                    NumSeries = NumSeries + 1
                    ReDim Preserve Graphics.NumSetTitles(NumSeries)
                    Graphics.NumSetTitles(NumSeries) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Water System Curve")
                End If

            Case formusageEnum.formusageTransientWHForceData
                ColInCharts = 1

                ParameterCaption = "Force"

                ' numyunits becomes 2 only when a Y2 unit is chosen and recognised. It scales the
                ' array size below.
                Dim numyunits As Integer = 1

                ' Graph and axis titles are built from the fixed caption "Force" with optional
                ' units in parentheses.
                TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, ParameterCaption) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                If (UnitsExist(cmb_XUnits_Forces.Text)) Then
                    TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_XUnits_Forces.AFTListSelectedNameDisplayText())
                End If

                TempLeftTitle = ParameterCaption
                If (UnitsExist(cmb_YUnits_Forces.Text)) Then
                    TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_YUnits_Forces.AFTListSelectedNameDisplayText())
                End If

                TempRightTitle = ParameterCaption
                ' -1 means no Y2 unit is chosen, and the right title is then the bare caption.
                If (cmb_YUnits_ForcesY2.AFTListSelectedValue = -1) Then
                Else
                    If (UnitsExist(cmb_YUnits_ForcesY2.Text)) Then
                        TempRightTitle = TempRightTitle & " " & AddParen(cmb_YUnits_ForcesY2.AFTListSelectedNameDisplayText())
                        numyunits = 2
                    End If
                End If

                ' Upper bound is checked forces times unit sets times scenarios. For example, 3
                ' forces, 1 unit set and 2 scenarios give 6.
                ReDim Graphics.NumSetTitles(chklst_Forces.CheckedItems.Count * numyunits * ScenarioIDXsExisting.Count)

                Dim tempcolincharts As Integer = 0

                ' The loop writes one title per checked force per scenario in scenario order,
                ' prefixed with the scenario name when there is more than one.
                For Each Scenario In ScenarioIDXsExisting
                    For ForcesIndx As Integer = 0 To chklst_Forces.CheckedItems.Count - 1
                        tempcolincharts += 1
                        Graphics.NumSetTitles(tempcolincharts) = chklst_Forces.CheckedItems(ForcesIndx).name

                        If (ScenarioIDXsExisting.Count > 1) Then
                            Graphics.NumSetTitles(tempcolincharts) = ScenarioMgr.Scenario(Scenario).Name & " - " & Graphics.NumSetTitles(tempcolincharts)
                        End If
                    Next
                Next
            Case formusageEnum.formusagePFA
                ' The legend text of each existing series is copied one slot up to fit the 1-based
                ' layout. For example, 4 series fill slots 1 to 4 and leave slot 5 empty.
                ReDim Graphics.NumSetTitles(FORMGraph.GRA_Data.Series.Count + 1)
                For i As Integer = 0 To FORMGraph.GRA_Data.Series.Count - 1
                    Graphics.NumSetTitles(i + 1) = FORMGraph.GRA_Data.Series(i).LegendText
                Next
        End Select

    End Sub

End Class

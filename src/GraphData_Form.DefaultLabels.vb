' Builds the default graph title and the bottom, left and right axis titles from the graph form's
' current selections, and stores them in TempGraphTitle, TempBottomTitle, TempLeftTitle and
' TempRightTitle. A single Select Case on mFormUsageType picks which group of controls to read:
' pump/system curves, a junction system curve, transient junction, profile, gradeline, solutions,
' XTS, slurry, force or acoustical frequency graphs. Each label text is passed through
' LanguageObj.GetLangString before use, and unit text is added only when UnitsExist accepts it or,
' in some branches, always in parentheses. Option Compare Text makes every string comparison here
' case-insensitive, including the slurry flow-parameter matching and the rightYUnits empty check.
Option Compare Text

Imports EGIS.ShapeFileLib
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each usage case reads its own controls and writes the Temp title fields; none of the
    ''' branches returns a value, so callers read the fields afterwards. Two early Exit Sub paths
    ''' (no system junctions, no XTS Y parameter) leave all four titles exactly as they were before
    ''' the call.
    ''' </summary>
    Private Sub SetDefaultLabels()
        'Called Whenever Parameters For Plots Are Created,
        'Added, Or Removed - Assigns Default Title Text

        Dim j As Integer
        ' Index follows a count-first layout in the multiple-pump branch: Index(0) holds the
        ' number of pumps collected and Index(1) to Index(n) hold their junction indices into
        ' JctObj. The single-pump and junction paths only use Index(1).
        Dim Index() As Integer
        Dim k As Integer
        ' MaxGroup and MinGroup stay empty unless a transient profile or gradeline graph asks for
        ' maximum or minimum curves; an empty value means no prefix is added to the title.
        Dim MaxGroup As String = ""
        Dim MinGroup As String = ""
        Dim strYUnits As String

        Try

            'Create Index If Parameters Are For Pumps/Valves
            ReDim Index(1)
            k = 0

            Select Case mFormUsageType

                Case formusageEnum.formusagePumpSystemCurve
                    ' The single-pump path is taken when the curve type is index 0 or 3, or when
                    ' exactly one pump is checked in the multiple-pump list. For example, type 1
                    ' with two pumps checked falls to the Else branch and builds a composite
                    ' title.
                    If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Or chklst_PvSMultiplePumps.CheckedItems.Count = 1 Then
                        ' Types 0 and 3 take the pump from the single-selection list; otherwise
                        ' the one checked entry in the multiple list supplies it.
                        If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Then
                            'Find The Junction Number Of The Pump Of Interest
                            'If Pump Data To Be Plotted
                            With lst_PvSSinglePumps
                                ' JctIndexFromTag turns the list item's stored value into an index
                                ' into JctObj, which is later used to read the junction Number for
                                ' the title.
                                Index(1) = Workspace_Mod.JctIndexFromTag(lst_PvSSinglePumps.Items(.SelectedIndex).Value)
                            End With
                        Else
                            'If System Curve Data To Be Plotted
                            With chklst_PvSMultiplePumps
                                'This Should Only Contain One Item Since We Already
                                'Know That Only One Item Is Checked
                                Index(1) = Workspace_Mod.JctIndexFromTag(chklst_PvSMultiplePumps.CheckedItems(0).Value)
                            End With
                        End If

                        ' Curve type 3 produces the interstage bleed title, with the selected pump
                        ' name concatenated into the lookup text itself rather than passed as a
                        ' substitution argument.
                        If cmb_PvSCurveType.SelectedIndex = 3 Then
                            'Pump Curve vs. Flow
                            Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Interstage Bleed Pump Curve vs. Flow - " & lst_PvSSinglePumps.AFTListSelectedNameText, "", "", "", "", "", "")
                            ' The flow axis label comes from FlowParameterText for the selected
                            ' flow type, followed by the selected X units in parentheses; the
                            ' pressure axis is built the same way from PressureParameterText and
                            ' the Y units.
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0), "", "", "", "", "", "") & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")"
                            Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0, False), "", "", "", "", "", "") & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")"
                        Else
                            ' The "Pump Curve vs. " prefix is only added when PumpCurveExists
                            ' reports a curve; otherwise the title starts empty and contains only
                            ' the system curve part.
                            If PumpCurveExists() Then
                                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " "
                            Else
                                Me.TempGraphTitle = ""
                            End If
                            ' The junction Number, converted with ToSTR, is passed as the first
                            ' extra argument alongside the "System Curve for Pump xxxx" text, so
                            ' the finished title names that pump.
                            Me.TempGraphTitle = Me.TempGraphTitle & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Pump xxxx", ToSTR(JctObj(Index(1)).Number), "", "", "", "", "")
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0), "", "", "", "", "", "") & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")"
                            Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0, False), "", "", "", "", "", "") & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")"
                        End If
                    Else
                        ' Re-dimensioning to CheckedItems.Count gives Count + 1 slots: slot 0 for
                        ' the running count and one slot per checked pump.
                        ReDim Index(chklst_PvSMultiplePumps.CheckedItems.Count)
                        Index(0) = 0
                        With chklst_PvSMultiplePumps
                            ' Walks every item and uses GetItemChecked to keep list order;
                            ' Index(0) grows by one for each checked item, so after three checked
                            ' pumps Index(0) is 3 and Index(1) to Index(3) hold their junction
                            ' indices.
                            For j = 0 To .Items.Count - 1
                                If .GetItemChecked(j) Then
                                    Index(Index(0) + 1) = Workspace_Mod.JctIndexFromTag(chklst_PvSMultiplePumps.Items(j).Value)
                                    Index(0) = Index(0) + 1
                                End If
                            Next j
                        End With

                        ' Without a pump curve the title is just "System Curve"; with one, more
                        ' than one checked pump gives "Composite Pump Curve vs. System Curve", and
                        ' exactly one gives "Pump Curve vs. System Curve".
                        If PumpCurveExists() = False Then
                            Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                        Else
                            If chklst_PvSMultiplePumps.CheckedItems.Count > 1 Then
                                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Pump Curve", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                            Else
                                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                            End If
                        End If

                        ' Up to five pumps are listed by number: pumps numbered 2, 7 and 9 give "
                        ' - Pumps 2, 7, 9", where the first number fills the template and the rest
                        ' are appended with commas. Six or more pumps give the count instead, for
                        ' example " - 6 Pumps".
                        If Index(0) <= 5 Then
                            Me.TempGraphTitle = Me.TempGraphTitle & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pumps xxxx", ToSTR(JctObj(Index(1)).Number), "", "", "", "", "")
                            For j = 2 To Index(0)
                                Me.TempGraphTitle = Me.TempGraphTitle & ", " & ToSTR(JctObj(Index(j)).Number)
                            Next
                        Else
                            Me.TempGraphTitle = Me.TempGraphTitle & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "xxxx Pumps", ToSTR(Index(0)), "", "", "", "", "")
                        End If

                        ' Axis titles are the same for single and multiple pumps, so only the
                        ' graph title differs between the two paths.
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(cmb_PVSFlowType.SelectedIndex, 0), "", "", "", "", "", "") & " (" & cmb_PvSXUnits.AFTListSelectedNameDisplayText & ")"
                        Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.PressureParameterText(cmb_PvSPressureType.SelectedIndex, 2, 0, False), "", "", "", "", "", "") & " (" & cmb_PvSYUnits.AFTListSelectedNameDisplayText & ")"
                    End If

                    'Is A System Curve Vs. Certain Parameter
                    'For Junctions In The System
                    'We Would Only Want Data For One Junction At A Time

                Case formusageEnum.formusageGraphSystemCurve
                    ' Without any junctions in the combo there is no item to look up, so the
                    ' method leaves every title unchanged.
                    If cmb_SystemJunctions.Items.Count = 0 Then Exit Sub
                    With cmb_SystemJunctions
                        Index(1) = Workspace_Mod.JctIndexFromTag(cmb_SystemJunctions.Items(.SelectedIndex).Value)
                    End With
                    ' One junction at a time: the selected junction's Number fills the "System
                    ' Curve for Junction xxxx" template, and the axes are built from the system
                    ' flow and pressure combos.
                    Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve for Junction xxxx", ToSTR(JctObj(Index(1)).Number), "", "", "", "", "")
                    Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(cmb_SystemFlowType.SelectedIndex, 0), "", "", "", "", "", "") & " (" & cmb_SystemXUnits.AFTListSelectedNameDisplayText & ")"
                    Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.PressureParameterText(cmb_SystemPressureType.SelectedIndex, 2, 0, False), "", "", "", "", "", "") & " (" & cmb_SystemYUnits.AFTListSelectedNameDisplayText & ")"

                Case formusageEnum.formusageTransientWHPipeData

                Case formusageEnum.formusageTransientWHJctData
                    ' The selected transient junction parameter value indexes
                    ' JctTransGraphOutputParams; its OutputCtrlName is used both in the title
                    ' ("<name> vs. Time") and, untranslated, as the left axis title.
                    strYUnits = ComponentData.JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName
                    Me.TempGraphTitle = strYUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    ' Units are appended to an axis title only when UnitsExist accepts the
                    ' selected display text, so a parameter without units gets a bare "Time" or
                    ' parameter name.
                    If UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText, False)
                    Me.TempLeftTitle = strYUnits
                    If UnitsExist(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText, False)

                ' Profile graphs use transient pipe output names when the analysis is transient
                ' waterhammer and TransientDataExists; otherwise they use the steady-state
                ' PipeProfileParameters descriptions and "Flow Length" as the X label.
                Case formusageEnum.formusageGraphProfile
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then
                        ' Max/min prefixes apply only to a static (non-animated) graph with the
                        ' steady-state check box cleared. MaxMin index 1 sets both, 2 only
                        ' Maximum, 3 only Minimum, and 0 neither.
                        If opt_ProfileAnimateNone.Checked Then
                            If chk_ProfileSteadyState.Checked Then
                                'Do Nothing
                            Else
                                Select Case cmb_ProfileMaxMin.SelectedIndex
                                    Case 0
                                        'Do Nothing
                                    Case 1
                                        MaxGroup = "Maximum"
                                        MinGroup = "Minimum"
                                    Case 2
                                        MaxGroup = "Maximum"
                                    Case 3
                                        MinGroup = "Minimum"
                                End Select
                            End If
                        End If

                        ' The default Y label is the primary parameter's OutputCtrlName; the
                        ' nested Select below replaces it only when both the primary and the
                        ' second Y parameter are EGL, HGL or Elevation.
                        strYUnits = ComponentData.PipeTransOutputParams(cmb_ProfileParameters.AFTListSelectedValue).OutputCtrlName
                        ' Combines the two gradeline-type selections into one label in
                        ' primary/secondary order, for example primary HGL with second Y EGL gives
                        ' "HGL/EGL", and the same parameter twice gives just "HGL". Any other
                        ' second Y keeps the primary name.
                        Select Case cmb_ProfileParameters.AFTListSelectedValue
                            Case transFilePipeEnum.transFilePipeEGL
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case transFilePipeEnum.transFilePipeEGL
                                        strYUnits = "EGL"
                                    Case transFilePipeEnum.transFilePipeHGL
                                        strYUnits = "EGL/HGL"
                                    Case transFilePipeEnum.transFilePipeElevation
                                        strYUnits = "EGL/Elevation"
                                End Select
                            Case transFilePipeEnum.transFilePipeHGL
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case transFilePipeEnum.transFilePipeEGL
                                        strYUnits = "HGL/EGL"
                                    Case transFilePipeEnum.transFilePipeHGL
                                        strYUnits = "HGL"
                                    Case transFilePipeEnum.transFilePipeElevation
                                        strYUnits = "HGL/Elevation"
                                End Select
                            Case transFilePipeEnum.transFilePipeElevation
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case transFilePipeEnum.transFilePipeEGL
                                        strYUnits = "Elevation/EGL"
                                    Case transFilePipeEnum.transFilePipeHGL
                                        strYUnits = "Elevation/HGL"
                                    Case transFilePipeEnum.transFilePipeElevation
                                        strYUnits = "Elevation"
                                End Select
                        End Select

                        ' The title is rebuilt from scratch: optional Maximum and Minimum
                        ' prefixes, then the Y label, "vs." and "Length".
                        Me.TempGraphTitle = ""
                        If String.IsNullOrEmpty(MaxGroup) = False Then Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MaxGroup, "", "", "", "", "", "") & " "
                        If String.IsNullOrEmpty(MinGroup) = False Then
                            If String.IsNullOrEmpty(Me.TempGraphTitle) Then
                                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MinGroup, "", "", "", "", "", "") & " "
                            Else
                                ' When both prefixes are set the result reads "Maximum / Minimum "
                                ' before the Y label, because the first prefix already ends with a
                                ' space and the join adds "/ ".
                                Me.TempGraphTitle = Me.TempGraphTitle & "/ " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MinGroup, "", "", "", "", "", "") & " "
                            End If
                        End If
                        Me.TempGraphTitle = Me.TempGraphTitle & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Length", "", "", "", "", "", "")

                        ' Path type 0 appends the first group's name; path type 1 appends a pipe's
                        ' group name only when exactly one pipe is checked. Any other path type
                        ' adds nothing.
                        Select Case cmb_ProfilePathType.SelectedIndex
                            Case 0
                                Me.TempGraphTitle = Me.TempGraphTitle & ", " & FORMGraph.GraphGrTransObj(0).GroupName
                            Case 1
                                ' NumberOfSelectedItemsInGrid counts checked cells in column 0;
                                ' the group name is only usable when that count is exactly one.
                                Dim PipeSelected As Integer = CommonControls.NumberOfSelectedItemsInGrid(GRD_ProfilePipes, 0)
                                If PipeSelected = 1 Then
                                    Dim Seq As Integer
                                    With GRD_ProfilePipes
                                        ' The scan starts at row 1 and stops at the first checked
                                        ' row; that row number is used directly as the index into
                                        ' GraphGrTransObj, so grid row i corresponds to group i.
                                        For i As Integer = 1 To .Rows - 1
                                            If .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked Then
                                                Seq = i
                                                Exit For
                                            End If
                                        Next
                                    End With
                                    Me.TempGraphTitle = Me.TempGraphTitle & ", " & FORMGraph.GraphGrTransObj(Seq).GroupName
                                Else
                                    'IGNORE:  NO PIPES Or MULTIPLE PIPES SELECTED IN GRID, thus DO NOT ADD TO GraphTitle
                                End If
                        End Select
                        ' Axis titles are set after the graph title; the left title uses the
                        ' combined Y label as is, without passing it through GetLangString.
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Length", "", "", "", "", "", "")
                        Me.TempLeftTitle = strYUnits
                        ' The unit check looks at AFTListSelectedNameText but the text put in
                        ' parentheses is AFTListSelectedNameDisplayText.
                        If UnitsExist(cmb_ProfileXUnits.AFTListSelectedNameText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_ProfileXUnits.AFTListSelectedNameDisplayText, False)
                        If UnitsExist(cmb_ProfileYUnits.AFTListSelectedNameText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_ProfileYUnits.AFTListSelectedNameDisplayText, False)
                        ' A selected value of -1 means no second Y parameter; only a selection of
                        ' 0 or more fills TempRightTitle from the second parameter's output name
                        ' and units.
                        If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                            strYUnits = ComponentData.PipeTransOutputParams(cmb_ProfileParametersY2.AFTListSelectedValue).OutputCtrlName
                            Me.TempRightTitle = strYUnits

                            If UnitsExist(cmb_ProfileY2Units.AFTListSelectedNameText) Then Me.TempRightTitle = Me.TempRightTitle & " " & AddParen(cmb_ProfileY2Units.AFTListSelectedNameDisplayText, False)
                        End If

                    Else

                        ' Steady-state profile: the Y label starts as the Description of the
                        ' selected PipeProfileParameters entry and is then combined with the
                        ' second Y parameter by the same EGL/HGL/Elevation rules as the transient
                        ' branch.
                        strYUnits = PipeProfileParameters(cmb_ProfileParameters.AFTListSelectedValue).Description

                        Select Case cmb_ProfileParameters.AFTListSelectedValue
                            Case GraphProfileEnum.GraphProfileEGL
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case GraphProfileEnum.GraphProfileEGL
                                        strYUnits = "EGL"
                                    Case GraphProfileEnum.GraphProfileHGL
                                        strYUnits = "EGL/HGL"
                                    Case GraphProfileEnum.GraphProfileElevation
                                        strYUnits = "EGL/Elevation"
                                End Select
                            Case GraphProfileEnum.GraphProfileHGL
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case GraphProfileEnum.GraphProfileEGL
                                        strYUnits = "HGL/EGL"
                                    Case GraphProfileEnum.GraphProfileHGL
                                        strYUnits = "HGL"
                                    Case GraphProfileEnum.GraphProfileElevation
                                        strYUnits = "HGL/Elevation"
                                End Select
                            Case GraphProfileEnum.GraphProfileElevation
                                Select Case cmb_ProfileParametersY2.AFTListSelectedValue
                                    Case GraphProfileEnum.GraphProfileEGL
                                        strYUnits = "Elevation/EGL"
                                    Case GraphProfileEnum.GraphProfileHGL
                                        strYUnits = "Elevation/HGL"
                                    Case GraphProfileEnum.GraphProfileElevation
                                        strYUnits = "Elevation"
                                End Select
                        End Select

                        ' Steady-state titles end with "Flow Length" instead of "Length" and carry
                        ' no max/min prefix or path name.
                        Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length", "", "", "", "", "", "")

                        Me.TempLeftTitle = strYUnits
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length", "", "", "", "", "", "")
                        If UnitsExist(cmb_ProfileXUnits.AFTListSelectedNameText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_ProfileXUnits.AFTListSelectedNameDisplayText, False)
                        If UnitsExist(cmb_ProfileYUnits.AFTListSelectedNameText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_ProfileYUnits.AFTListSelectedNameDisplayText, False)
                        If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                            strYUnits = PipeProfileParameters(cmb_ProfileParametersY2.AFTListSelectedValue).Description
                            ' The second Y description is translated before it becomes
                            ' TempRightTitle, then units are appended under the same UnitsExist
                            ' check as the other axes.
                            strYUnits = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "")
                            Me.TempRightTitle = strYUnits
                            If UnitsExist(cmb_ProfileY2Units.AFTListSelectedNameText) Then Me.TempRightTitle = Me.TempRightTitle & " " & AddParen(cmb_ProfileY2Units.AFTListSelectedNameDisplayText, False)
                        End If

                    End If

                ' Gradeline graphs follow the profile logic, but the Y label is assembled from
                ' check-box states in the gradeline parameter list instead of two combo
                ' selections.
                Case formusageEnum.formusageGraphGradeline
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists Then
                        If OPT_GradelineAnimateNone.Checked Then
                            If chk_GradelineSteadyState.Checked Then
                                'Do Nothing
                            Else
                                ' The max/min prefixes are read from cmb_ProfileMaxMin with the
                                ' same index mapping as in the profile branch.
                                Select Case cmb_ProfileMaxMin.SelectedIndex
                                    Case 0
                                        'Do Nothing
                                    Case 1
                                        MaxGroup = "Maximum"
                                        MinGroup = "Minimum"
                                    Case 2
                                        MaxGroup = "Maximum"
                                    Case 3
                                        MinGroup = "Minimum"
                                End Select
                            End If
                        End If

                        ' Item data 3, 4 and 15 are treated as EGL, HGL and Elevation; each
                        ' checked one is added to the label in that fixed order with "/" between
                        ' them. For example, HGL and Elevation checked gives "HGL/Elevation". If
                        ' none of the three is checked, strYUnits stays empty.
                        strYUnits = ""
                        If chklst_GradelineParameters.AFTListItemDataIsChecked(3) Then
                            strYUnits = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "EGL", "", "", "", "", "", "")
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(4) Then strYUnits = strYUnits & "/" & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "HGL", "", "", "", "", "", "")
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(15) Then strYUnits = strYUnits & "/" & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation", "", "", "", "", "", "")
                        Else
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(4) Then
                                strYUnits = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "HGL", "", "", "", "", "", "")
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(15) Then strYUnits = strYUnits & "/" & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation", "", "", "", "", "", "")
                            Else
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(15) Then strYUnits = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation", "", "", "", "", "", "")
                            End If
                        End If

                        ' Builds the same prefix and "vs. Length" structure as the transient
                        ' profile title, using the assembled gradeline label.
                        Me.TempGraphTitle = ""
                        If String.IsNullOrEmpty(MaxGroup) = False Then Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MaxGroup, "", "", "", "", "", "") & " "
                        If String.IsNullOrEmpty(MinGroup) = False Then
                            If String.IsNullOrEmpty(Me.TempGraphTitle) Then
                                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MinGroup, "", "", "", "", "", "") & " "
                            Else
                                Me.TempGraphTitle = Me.TempGraphTitle & "/ " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, MinGroup, "", "", "", "", "", "") & " "
                            End If
                        End If
                        Me.TempGraphTitle = Me.TempGraphTitle & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Length", "", "", "", "", "", "")

                        ' Path type 0 takes the first entry of GradelineFlowPaths; path type 1
                        ' appends a group name only when exactly one pipe row is checked in the
                        ' gradeline grid.
                        Select Case cmb_GradelinePathType.SelectedIndex
                            Case 0
                                Me.TempGraphTitle = Me.TempGraphTitle & ", " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).GroupName
                            Case 1
                                Dim Seq As Integer
                                Dim PipeSelected As Integer = CommonControls.NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                                If PipeSelected = 1 Then
                                    With GRD_GradelinePipes
                                        For i As Integer = 1 To .Rows - 1
                                            If .Cell(CellPropertySettings.flexcpChecked, i, 0) = CellCheckedSettings.flexChecked Then
                                                Seq = i
                                                Exit For
                                            End If
                                        Next
                                    End With
                                    Me.TempGraphTitle = Me.TempGraphTitle & ", " & FORMGraph.GraphGrTransObj(Seq).GroupName
                                Else
                                    'IGNORE:  NO PIPES Or MULTIPLE PIPES SELECTED IN GRID, thus DO NOT ADD TO GraphTitle
                                End If
                        End Select
                        ' Unlike the profile branch, the gradeline axes both check and display
                        ' AFTListSelectedNameText inside the parentheses.
                        Me.TempLeftTitle = strYUnits
                        If UnitsExist(cmb_GradelineYUnits.AFTListSelectedNameText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_GradelineYUnits.AFTListSelectedNameText, False)
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Length", "", "", "", "", "", "")
                        If UnitsExist(cmb_GradelineXUnits.AFTListSelectedNameText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_GradelineXUnits.AFTListSelectedNameText, False)

                    Else
                        ' Steady-state gradeline titles use only the first checked parameter's
                        ' Description, so this branch depends on at least one parameter being
                        ' checked.
                        strYUnits = PipeProfileParameters(chklst_GradelineParameters.CheckedItems(0).value).Description
                        Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length", "", "", "", "", "", "")
                        Me.TempLeftTitle = strYUnits
                        If UnitsExist(cmb_GradelineYUnits.AFTListSelectedNameText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_GradelineYUnits.AFTListSelectedNameText, False)

                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Flow Length", "", "", "", "", "", "")
                        If UnitsExist(cmb_GradelineXUnits.AFTListSelectedNameText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_GradelineXUnits.AFTListSelectedNameText, False)
                    End If


                Case formusageEnum.formusageGraphSolutions
                    ' Filter index 0 draws the Y label from pipe output parameters and labels the
                    ' X axis "Pipe Number"; any other filter uses junction output parameters and
                    ' "Junction Number". Only the first checked parameter is used.
                    If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
                        With chklst_SolutionsParameters
                            strYUnits = ComponentData.PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName
                        End With
                        Me.TempGraphTitle = strYUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number", "", "", "", "", "", "")
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pipe Number", "", "", "", "", "", "")
                    Else
                        With chklst_SolutionsParameters
                            strYUnits = ComponentData.JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName
                        End With
                        Me.TempGraphTitle = strYUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number", "", "", "", "", "", "")
                        Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Junction Number", "", "", "", "", "", "")
                    End If
                    ' The solutions left title always wraps the Y units in parentheses, even when
                    ' no UnitsExist check would accept them.
                    Me.TempLeftTitle = strYUnits & " (" & cmb_SolutionsYUnits.AFTListSelectedNameDisplayText & ")"


                Case formusageEnum.formusageTransientXTSData
                    With cmb_XTSParameterY
                        ' With no Y parameter selected there is nothing to label, so the method
                        ' leaves every title unchanged.
                        If .SelectedIndex < 0 Then Exit Sub
                        ' j is reused here to hold the parameter value from the selected item; it
                        ' indexes the output table chosen by the object type below.
                        j = cmb_XTSParameterY.Items(.SelectedIndex).Value
                        ' The object type selected in cmb_XTSTypes decides which transient output
                        ' table supplies the name: pipe, junction, pump, valve, heat exchanger or
                        ' tank.
                        Select Case CType(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value, ComponentData.objtypesEnum)
                            Case ComponentData.objtypesEnum.objtypePipeTransient
                                strYUnits = ComponentData.PipeTransOutputParams(j).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeJctTransient
                                strYUnits = ComponentData.JctTransOutputParams(j).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypePumpTransient
                                strYUnits = ComponentData.PumpTransSumOutputParams(j).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeValveTransient
                                strYUnits = ComponentData.ValveTransSumOutputParams(j).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeHexTransient
                                strYUnits = ComponentData.HexTransSumOutputParams(j).OutputCtrlName
                            Case ComponentData.objtypesEnum.objtypeTankTransient
                                strYUnits = ComponentData.TankTransSumOutputParams(j).OutputCtrlName
                        End Select
                    End With

                    ' rightYUnits stays empty unless a second Y parameter is selected; the final
                    ' title format depends on that.
                    Dim rightYUnits As String = ""

                    Me.TempGraphTitle = strYUnits
                    Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    If UnitsExist(cmb_XTSXUnits.AFTListSelectedNameDisplayText) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_XTSXUnits.AFTListSelectedNameDisplayText, False)
                    Me.TempLeftTitle = strYUnits
                    If UnitsExist(cmb_XTSYUnits.AFTListSelectedNameDisplayText) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_XTSYUnits.AFTListSelectedNameDisplayText, False)
                    ' A selected value of -1 means no second Y; otherwise the second parameter is
                    ' looked up in the same object-type table and overwrites strYUnits.
                    If cmb_XTSParameterY2.AFTListSelectedValue = -1 Then
                        'No 2nd Y Selected
                    Else
                        With cmb_XTSParameterY2
                            j = cmb_XTSParameterY2.Items(.SelectedIndex).Value

                            'Determine Parameter Output Name
                            Select Case CType(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value, ComponentData.objtypesEnum)
                                Case ComponentData.objtypesEnum.objtypePipeTransient
                                    strYUnits = ComponentData.PipeTransOutputParams(j).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeJctTransient
                                    strYUnits = ComponentData.JctTransOutputParams(j).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypePumpTransient
                                    strYUnits = ComponentData.PumpTransSumOutputParams(j).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeValveTransient
                                    strYUnits = ComponentData.ValveTransSumOutputParams(j).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeHexTransient
                                    strYUnits = ComponentData.HexTransSumOutputParams(j).OutputCtrlName
                                Case ComponentData.objtypesEnum.objtypeTankTransient
                                    strYUnits = ComponentData.TankTransSumOutputParams(j).OutputCtrlName
                            End Select
                        End With

                        ' The second name is kept in rightYUnits so the title can list both
                        ' parameters. After this, strYUnits no longer holds the first parameter's
                        ' name.
                        rightYUnits = strYUnits
                        Me.TempRightTitle = strYUnits
                        If UnitsExist(cmb_XTSY2Units.AFTListSelectedNameDisplayText) Then Me.TempRightTitle = Me.TempRightTitle & " " & AddParen(cmb_XTSY2Units.AFTListSelectedNameDisplayText, False)
                    End If

                    ' One parameter gives "<Y> vs. Time"; two give "<Y>, <Y2> vs. Time", because
                    ' TempGraphTitle already starts with the first name.
                    If rightYUnits = "" Then
                        Me.TempGraphTitle = Me.TempGraphTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    Else
                        Me.TempGraphTitle = Me.TempGraphTitle & ", " & rightYUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    End If


                Case formusageEnum.formusageGraphSlurrySystemCurve
                    ' And binds tighter than Or, so this reads as Count = 1 Or (Count = 2 And
                    ' water curve shown). One series, or two series where the second is the water
                    ' curve, gives "System Curve"; otherwise the pump curve is assumed present.
                    If GlobalDeclarations.FORMGraph.GRA_Data.Series.Count = 1 Or GlobalDeclarations.FORMGraph.GRA_Data.Series.Count = 2 And chk_SlurryShowWaterCurve.CheckState = System.Windows.Forms.CheckState.Checked Then
                        Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                    Else
                        Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Pump vs. System Curve", "", "", "", "", "", "")
                    End If

                    ' Matches the displayed flow-parameter text case-insensitively and maps it to
                    ' the FlowParameterText index (mass 1, velocity 2, volumetric 0). Any other
                    ' text leaves TempBottomTitle unchanged.
                    Select Case cmb_SlurryFlowParameter.Text
                        Case "Mass Flowrate"
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(1, 0), "", "", "", "", "", "") & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")"
                        Case "Velocity"
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(2, 0), "", "", "", "", "", "") & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")"
                        Case "Volumetric Flowrate"
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Junction_Mod.FlowParameterText(0, 0), "", "", "", "", "", "") & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & ")"
                        ' 8V/D is a reciprocal quantity, so "^-1" is appended to the selected unit
                        ' inside the parentheses; a unit shown as "s" gives "(s^-1)".
                        Case "8V/D"
                            Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "8V/D", "", "", "", "", "", "") & " (" & cmb_SlurryXUnits.AFTListSelectedNameDisplayText & "^-1)"
                    End Select
                    ' The pressure combo's displayed text is used directly as the Y label key, and
                    ' units are always added in parentheses.
                    strYUnits = cmb_SlurryPressureParameter.Text

                    Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, strYUnits, "", "", "", "", "", "") & " (" & cmb_SlurryYUnits.AFTListSelectedNameDisplayText & ")"

                Case formusageEnum.formusageTransientWHForceData
                    ' The graph title translates "Force" through the general language group, while
                    ' the left title uses the literal "Force". Units come from the combo Text
                    ' rather than an AFT list property.
                    strYUnits = "Force"
                    Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, strYUnits, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
                    If UnitsExist(cmb_XUnits_Forces.Text) Then Me.TempBottomTitle = Me.TempBottomTitle & " " & AddParen(cmb_XUnits_Forces.Text, False)
                    Me.TempLeftTitle = strYUnits
                    If UnitsExist(cmb_YUnits_Forces.Text) Then Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_YUnits_Forces.Text, False)

                ' Acoustical frequency graphs have fixed titles; only the left axis gets units.
                Case formusageEnum.formusagePFA
                    strYUnits = "Acoustical Frequency Analysis"
                    Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, strYUnits, "", "", "", "", "", "")
                    Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Frequency (Hz)", "", "", "", "", "", "")
                    Me.TempLeftTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Amplitude Peak-to-Peak", "", "", "", "", "", "")
                    ' Pressure units are required for any units to appear: pressure and flow
                    ' together give "(P/Q)" style text such as pressure unit "a" with flow unit
                    ' "b" becoming "a/b". Pressure alone gives just the pressure unit, and flow
                    ' alone adds nothing.
                    If UnitsExist(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText) Then
                        If UnitsExist(cmb_PFAFlowUnits.AFTListSelectedNameDisplayText) Then
                            Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText & "/" & cmb_PFAFlowUnits.AFTListSelectedNameDisplayText, False)
                        Else
                            Me.TempLeftTitle = Me.TempLeftTitle & " " & AddParen(cmb_PFAPressureUnits.AFTListSelectedNameDisplayText, False)
                        End If
                    End If

            End Select

        Catch ex As Exception
            ' Any exception in any branch is reported with its full text through MsgBoxtoErrorMsg;
            ' titles assigned before the failure keep their new values, and the rest keep their
            ' old ones.
            MsgBoxtoErrorMsg(ex.ToString, Nothing, Nothing)
        End Try

    End Sub

End Class

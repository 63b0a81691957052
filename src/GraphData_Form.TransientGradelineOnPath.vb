' Builds the data layout for a transient gradeline graph along pipe paths, and fills the transient
' chart-type picker. Show_TransientGradelineOnPath first checks the user's selections. It then
' builds either one flow path from the checked pipes or one entry per checked group row. For each
' plot slot it records the flow path and the parameter to draw, and it sets a skip factor so the
' total point count stays under GraphMaxTotalPoints. Finally it lists the plot kinds to draw on
' FORMGraph.GraphGrTransObj. LoadTransientTypes offers only the component categories that exist in
' the model.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets ErrorFlag to True on any failed check and leaves. With CalcNumPlotsOnly set, it stops
    ''' once the plot list is built, skipping the legend, labels and density warning. The optional
    ''' argument is only read, never changed.
    ''' </summary>
    Private Sub Show_TransientGradelineOnPath(ByRef ErrorFlag As Boolean, Optional ByRef CalcNumPlotsOnly As Boolean = False)

        Dim errmsg As String
        Dim p As Integer, pp As Integer

        Dim SelectedPipeList, PipeIndexList, JctIndexList As New List(Of Integer)
        Dim EGLPrm, HGLPrm, ElevPrm As Integer
        Dim i As Integer
        Dim raterow As Integer
        Dim NumPts As Integer
        Dim NumPoints As Integer
        Dim NumPlots As Integer
        Dim plot As Integer

        EGLPrm = paramValGradelineEnum.EGLAnimateOutfile
        HGLPrm = paramValGradelineEnum.HGLAnimateOutfile
        ElevPrm = paramValGradelineEnum.Elevation
        ' skipdata is reset to 1 on each call so the size check below starts from unskipped data.
        skipdata = 1

        ErrorFlag = False

        ' Path type 0 graphs one path built from the checked pipes. Path type 1 graphs the checked
        ' rows of GRD_GradelinePipes as separate groups.
        If cmb_GradelinePathType.SelectedIndex = 0 And chklst_GradelinePipes.CheckedItems.Count = 0 Then
            errmsg = "At least one pipe must be selected."
            If Not CalcNumPlotsOnly Then
                errmsg = errmsg & " Cannot produce graph."
            Else
                errmsg = errmsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ' In both modes the method leaves here. Only the normal mode goes through ExitRoutine
            ' and calls CloseFile; plot-count mode exits directly.
            ErrorFlag = True : If Not CalcNumPlotsOnly Then GoTo ExitRoutine
            Exit Sub
        End If

        If chklst_GradelineParameters.CheckedItems.Count = 0 Then
            errmsg = "No parameters are specified."
            If Not CalcNumPlotsOnly Then
                errmsg = errmsg & " Cannot produce graph."
            Else
                errmsg = errmsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ErrorFlag = True : If Not CalcNumPlotsOnly Then GoTo ExitRoutine
            Exit Sub
        End If

        Dim MultiGroup As Boolean
        Dim PipeEnum As transFilePipeEnum

        MultiGroup = (cmb_GradelinePathType.SelectedIndex = 1)

        ' Only multi-group mode needs at least one checked grid row; single-path mode was checked
        ' against the pipe list above.
        If MultiGroup And NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0) = 0 Then
            errmsg = "No groups were selected for plotting."
            If Not CalcNumPlotsOnly Then
                errmsg = errmsg & " Cannot produce graph."
            Else
                errmsg = errmsg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ErrorFlag = True : If Not CalcNumPlotsOnly Then GoTo ExitRoutine
            Exit Sub
        End If

        ErrorFlag = False

        If cmb_GradelinePathType.SelectedIndex = 0 Then
            GetPipeListFromList(chklst_GradelinePipes, SelectedPipeList)
            ' FindFlowPath orders the selected pipes into a connected path; a non-empty errmsg
            ' means they could not be joined.
            FindFlowPath(SelectedPipeList, PipeIndexList, JctIndexList, errmsg, False, Nothing, False)
            If Not String.IsNullOrEmpty(errmsg) Then
                ErrorFlag = True
                MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                If Not CalcNumPlotsOnly Then GoTo ExitRoutine
                Exit Sub
            End If
            ' Flow path 0 is rebuilt from scratch. Pipes are read from positions 1..N of
            ' PipeIndexList, and junctions from positions 1..N+1, because a path of N pipes has
            ' N+1 junctions. For example, 3 pipes give junction positions 1 to 4.
            FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).Clear()
            For i = 1 To SelectedPipeList.Count
                FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddPipe(PipeIndexList(i))
            Next
            ' The first pipe on the ordered path becomes the path's common tag.
            FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).PipeTagCommon = PipeIndexList(1)
            For i = 1 To SelectedPipeList.Count + 1
                FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddJct(JctIndexList(i))
            Next
        End If

        PipeEnum = EGLPrm

        ' PipeEnum is always EGLPrm here, so the graph is set up with the EGL parameter and the
        ' chosen X and Y units whatever parameters are checked.
        FORMGraph.GraphGrTransObj.SetupGraph(PipeEnum, cmb_GradelineXUnits.AFTListSelectedNameText, cmb_GradelineYUnits.AFTListSelectedNameText, False)

        NumPlots = 0

        Select Case cmb_GradelinePathType.SelectedIndex

            Case 0
                FORMGraph.GraphGrTransObj.GradelineGroups.Clear()
                FORMGraph.GraphGrTransObj.GradelineGroups.Add(0)

                ' NumPlots stays 0 throughout, so NumStaticPlots ends as 1 when Elevation is
                ' checked and 0 otherwise.
                NumPts = NumPlots
                FORMGraph.GraphGrTransObj.NumStaticPlots = NumPlots
                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                    FORMGraph.GraphGrTransObj.NumStaticPlots += 1
                End If

                ' In single-path mode, EGL and HGL each take two plot slots when either Max or Min
                ' is checked. Multi-group mode below takes two slots only when both are checked.
                If chk_GradelineMax.Checked Or chk_GradelineMin.Checked Then

                    NumPts = NumPlots
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        NumPts += 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        NumPts += 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        NumPts += 1
                    End If

                    ' This count is replaced later by the size of GradelinePlots.
                    FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPts

                    ' Plot slots are 1-based, and every slot in single-path mode draws from flow
                    ' path 0.
                    For p = 1 To NumPts
                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(p) = 0
                    Next

                    pp = 0
                    ' A one-pipe path is labelled with that pipe's tag. A longer path is labelled
                    ' "first - last", for example "Pipe 4 - 9".
                    If FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).NumPipes = 1 Then
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp)(1))
                    Else
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).PipeTagLast)
                    End If
                    plot = 0

                    ' Slots fill in the fixed order EGL, HGL, Elevation. For example, with EGL and
                    ' Elevation checked, slots 1 and 2 are EGL and slot 3 is Elevation, which
                    ' matches NumPts = 3.
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        plot = plot + 2
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot - 1) = EGLPrm
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = EGLPrm
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        plot = plot + 2
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot - 1) = HGLPrm
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = HGLPrm
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        plot = plot + 1
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = ElevPrm
                    End If

                Else

                    ' Without Max or Min, each checked parameter takes exactly one slot.
                    NumPts = NumPlots
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        NumPts = NumPts + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        NumPts = NumPts + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        NumPts = NumPts + 1
                    End If
                    FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPts

                    For p = 1 To NumPts
                        FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(p) = 0
                    Next

                    pp = 0
                    If FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).NumPipes = 1 Then
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp)(1))
                    Else
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(pp).PipeTagLast)
                    End If
                    plot = 0

                    ' Same fixed order as above with one slot each. For example, with HGL and
                    ' Elevation checked, slot 1 is HGL and slot 2 is Elevation.
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        plot = plot + 1
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = EGLPrm
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        plot = plot + 1
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = HGLPrm
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        plot = plot + 1
                        FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = ElevPrm
                    End If

                End If

                ' Single-path mode gets its point count from the ordered pipe list of flow path 0.
                NumPoints = GetNumPointsInFlowPath(PipeIndexList, 0)
                FORMGraph.GraphGrTransObj.NumGradelinePoints = NumPoints

            Case 1

                ' In multi-group mode each checked grid row number serves as both the group entry
                ' and the flow path index of its plots.
                FORMGraph.GraphGrTransObj.GradelineGroups.Clear()

                NumPts = 0
                FORMGraph.GraphGrTransObj.NumStaticPlots = 0
                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                    ' One elevation plot per selected group.
                    FORMGraph.GraphGrTransObj.NumStaticPlots = NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                End If

                ' Per group, EGL and HGL take two slots each and Elevation one. The total is that
                ' sum times the number of checked rows. For example, EGL plus Elevation with 2
                ' rows checked gives (2+1)*2 = 6.
                If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then

                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        NumPts = NumPts + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        NumPts = NumPts + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        NumPts = NumPts + 1
                    End If
                    NumPts = NumPts * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                    FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPts

                    plot = 0
                    ' The scan starts at row 1, so row 0 is never read as a group, and column 0
                    ' holds the check mark. Slots are handed out group by group in row order.
                    For raterow = 1 To GRD_GradelinePipes.Rows - 1
                        If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, raterow, 0, raterow, 0) = CellCheckedSettings.flexChecked Then

                            FORMGraph.GraphGrTransObj.GradelineGroups.Add(raterow)

                            If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                                plot = plot + 2
                                ' The pair of slots for one parameter shares the same row and
                                ' parameter. They are written at plot-1 and plot after plot is
                                ' advanced by 2.
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot - 1) = raterow
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot - 1) = EGLPrm
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = EGLPrm
                            End If
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                                plot = plot + 2
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot - 1) = raterow
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot - 1) = HGLPrm
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = HGLPrm
                            End If
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                                plot = plot + 1
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = ElevPrm
                            End If

                        End If

                    Next

                Else

                    NumPts = 0
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                        NumPts = NumPts + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                        NumPts = NumPts + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                        NumPts = NumPts + 1
                    End If
                    ' For example, with EGL and HGL checked and rows 2 and 5 ticked, NumPts = 2*2
                    ' = 4. The slots become 1:(2,EGL), 2:(2,HGL), 3:(5,EGL), 4:(5,HGL).
                    NumPts = NumPts * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                    FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPts

                    plot = 0
                    For raterow = 1 To GRD_GradelinePipes.Rows - 1
                        If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, raterow, 0, raterow, 0) = CellCheckedSettings.flexChecked Then

                            FORMGraph.GraphGrTransObj.GradelineGroups.Add(raterow)

                            If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                                plot = plot + 1
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = EGLPrm
                            End If
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                                plot = plot + 1
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = HGLPrm
                            End If
                            If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                                plot = plot + 1
                                FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(plot) = raterow
                                FORMGraph.GraphGrTransObj.GradelineParameterForPlot(plot) = ElevPrm
                            End If

                        End If

                    Next

                End If

                ' Groups can differ in length, so all of them use the largest point count found
                ' among the flow paths.
                NumPoints = FORMGraph.GraphGrTransObj.GetMaxPointsInAnyGradelineFlowPath
                FORMGraph.GraphGrTransObj.NumGradelinePoints = NumPoints

                ' Called only after the groups and the point count have been set.
                FORMGraph.GraphGrTransObj.SetupGradelineOffsets()

        End Select

        SkippedData = False
        ' Plots times points is compared with GraphMaxTotalPoints. For example, if the limit were
        ' 5000 and there were 3 plots of 2000 points, then 6000 > 5000 gives skipdata =
        ' Int(6000/5000) + 1 = 2. The sub-1 guard and the SkippedData flag follow from the result.
        If NumPts * NumPoints / skipdata > GraphMaxTotalPoints Then
            skipdata = Int(NumPts * NumPoints / GraphMaxTotalPoints) + 1
        End If
        If skipdata < 1 Then skipdata = 1
        If skipdata > 1 Then SkippedData = True
        FORMGraph.GraphGrTransObj.SkipData = skipdata

        ' From here on, every way out of the method passes through a CloseFile call.
        TransOutFile.OpenFile(False, -1, False, False)

        With FORMGraph

            .GraphGrTransObj.GradelinePlots.Clear()
            ' A None entry always sits first in the list, so a count of 1 means no plot kind was
            ' added after it.
            .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.None)
            If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevPrm) Then
                .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.Elevation)
            End If
            ' Outfile animation and solver animation each add their own EGL and HGL entries.
            ' InitializeAnimation runs only for the solver option, before its entries are added.
            If OPT_GradelineAnimateOutput.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLAnimateOutfile)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLAnimateOutfile)
                End If
            End If
            If OPT_GradelineAnimateSolver.Checked Then
                InitializeAnimation()
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLAnimateSolver)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLAnimateSolver)
                End If
            End If

            ' With both boxes checked, Max and Min entries are added in pairs. With only one
            ' checked, only that kind is added. The list follows the EGL then HGL order.
            If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMax)
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMin)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMax)
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMin)
                End If
            ElseIf chk_GradelineMax.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMax)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMax)
                End If
            ElseIf chk_GradelineMin.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLMin)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLMin)
                End If
            End If

            If chk_GradelineSteadyState.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.EGLSteadyState)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLPrm) Then
                    .GraphGrTransObj.GradelinePlots.Add(paramValGradelineEnum.HGLSteadyState)
                End If
            End If

            .GraphGrTransObj.GradeLinePlotMaxDesignAlert = False
            .GraphGrTransObj.GradeLinePlotMinDesignAlert = False

            ' The count now reflects the actual plot list, including the None entry, not the slot
            ' counts set above.
            .GraphGrTransObj.NumGradelinePlots = .GraphGrTransObj.GradelinePlots.Count

            ' Elevation alone still counts as a chosen plot here. Only a list holding just the
            ' None entry fails.
            If .GraphGrTransObj.NumGradelinePlots = 1 Then
                ErrorFlag = True
                errmsg = "You need to select a Parameter (Max/Min, Animation, Steady-State) to show a graph."
                MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                If Not CalcNumPlotsOnly Then GoTo ExitRoutine
                TransOutFile.CloseFile(False)
                Exit Sub
            End If

            ' Plot-count mode ends here. The list and counts are left set on GraphGrTransObj, and
            ' the file is still closed.
            If CalcNumPlotsOnly Then GoTo ExitRoutine

            ' SetDefaultLegend receives ErrorFlag by reference and may change the result the
            ' caller sees.
            SetDefaultLegend(ErrorFlag)

        End With

        SetDefaultLabels()

        ' The warning appears when properties vary and density is not constant. Because PipeEnum
        ' is always EGLPrm here, the inner test never blocks it.
        If ComponentData.SystemData.VariableProperties >= 1 And ComponentData.SystemData.ConstantDensity = 0 Then
            If PipeEnum = EGLPrm Or PipeEnum = HGLPrm Then
                errmsg = "EGL/HGL parameters may be inconsistent for variable density models."
                errmsg = errmsg & " A default density of " & ToSTR(ComponentData.SystemData.Density) & " " & ComponentData.SystemData.DensityUnits
                errmsg = errmsg & " was used for head/pressure conversions."
                MsgBoxtoErrorMsg(errmsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            End If
        End If

        TransOutFile.CloseFile(False)
        Exit Sub

ExitRoutine:

        TransOutFile.CloseFile(False)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds the transient chart-type combo from an empty list between BindStart and BindEnd.
    ''' Pipes and general junctions are always offered; other categories appear only when the model
    ''' contains components of those types.
    ''' </summary>
    Friend Sub LoadTransientTypes()

        cmb_XTSTypes.BindStart()

        With cmb_XTSTypes
            .AFTList.Clear()
            .AFTListAdd("Pipes", transGraphChartType.transchartPipe)
            .AFTListAdd("Junctions (General)", transGraphChartType.transchartJunction)
            If NumberOfComponentTypes(componenttype.pumpenum) > 0 Then .AFTListAdd("Pumps", transGraphChartType.transchartPump)
            ' Valves is a single entry covering several component types. It appears when their
            ' combined count is above zero.
            If NumberOfComponentTypes(componenttype.reliefenum) + NumberOfComponentTypes(componenttype.controlenum) + NumberOfComponentTypes(componenttype.cvbckflenum) + NumberOfComponentTypes(componenttype.crbreakerenum) + _
               NumberOfComponentTypes(componenttype.tankintakeenum) > 0 Then .AFTListAdd("Valves", transGraphChartType.transchartValve)
            If NumberOfComponentTypes(componenttype.hrtexchgrenum) > 0 Then .AFTListAdd("Heat Exchangers", transGraphChartType.transchartHeatExchanger)
            If NumberOfComponentTypes(componenttype.reservoirenum) > 0 Then .AFTListAdd("Reservoir", transGraphChartType.transchartSimpleReservoirNodes)
            ' Pipes is always added above, so the lookup finds it and Pipes is selected by
            ' default.
            .SelectedIndex = cmb_XTSTypes.AFTListGetIndex(transGraphChartType.transchartPipe)
        End With

        cmb_XTSTypes.BindEnd()

    End Sub

End Class

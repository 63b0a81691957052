' Builds the transient pipe results grid and provides small junction and loss-coefficient helpers
' used alongside it. DispPipeTransientResults first works out which transient parameters become
' grid columns and which pipes are visible. It then builds one tab-separated text line per visible
' pipe per saved time step and loads those lines into the grid, grouping each pipe's block of rows
' under an outline header. Grid row numbers come from (visible pipe count - 1) * NumTimeGridLines
' + 1 + T \ Frequency, used both when filling text and when labelling rows, so the two loops must
' stay in step. The remaining functions convert a fathom-based K to and from Cv or Kv using the
' pipe's flow area, average density at a junction, and pick which connected pipe supplies a
' junction's area.
Imports System.Text
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Module Solver3

    ''' <summary>
    ''' Does nothing for steady runs or when no transient pipe parameters are selected; otherwise
    ''' adds a new tab page holding the grid to the pipe output tabs and fills it.
    ''' </summary>
    Friend Sub DispPipeTransientResults()
        Dim OutputColDefs(MaxPipeIndex) As Integer
        Dim gridColText(MaxPipeIndex) As String
        Dim NumGridOutputCols As Integer = 0
        Dim NoDataPipes As New List(Of Integer)
        Dim NumTimeGridLines As Integer
        Dim NumGridDataRows As Integer
        Dim NewText As New List(Of StringBuilder)
        Dim CurPipeIndex As Integer
        Dim pipStart As Integer
        Dim ParamIDArray() As Integer
        Dim ParamUnits() As String
        Dim formatString As String
        Dim NumGridOutputLineCols As Integer
        Dim LineCount, PipeNumberRows, NumActualColumns As Integer
        Dim InputNodeNumbers() As String
        Dim OutputParameterArray() As Double
        Dim pipN As Integer
        Dim UnitIndex As Integer
        Dim MinPressure, MaxPressure As Double
        Dim HeaderText, tdelim As String
        Dim tempspeccond As SpecCondEnum

        ' When both flags are set, runtime errors are skipped and execution carries on; Err.Clear
        ' further down discards any error left from the text-building loops.
        If EXE_Mode And SolveMod.ErrorTrap Then On Error Resume Next

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            Exit Sub
        End If
        If OutputData.NumPipeTransParamsUsed = 0 Then
            Exit Sub
        End If
        ' Arrays are used from index 1, so slot 0 stays unused.
        ReDim ParamIDArray(OutputData.NumPipeTransParamsUsed)
        ReDim ParamUnits(OutputData.NumPipeTransParamsUsed)
        ' NumGridOutputCols equals pg on each pass, so parameter pg goes to grid column pg, and
        ' that column is written back on the display-order entry.
        For pg = 1 To OutputData.NumPipeTransParamsUsed
            NumGridOutputCols = NumGridOutputCols + 1
            ParamIDArray(NumGridOutputCols) = OutputData.DisplayOrderPipeTrans(pg).ParamID
            ParamUnits(NumGridOutputCols) = OutputData.DisplayOrderPipeTrans(pg).OutputDisplayUnits
            OutputData.DisplayOrderPipeTrans(pg).GridColumn = NumGridOutputCols
        Next
        NumGridOutputLineCols = 0
        ' The -1 placeholder fills index 0 so real hidden-pipe indexes start at 1, matching the
        ' loop that later blanks them out.
        NoDataPipes.Add(-1)
        ' Row walks pipes in display order; PipeIndexFromRow gives the array index into PipeObj,
        ' while OutputColDefs keeps the tag of each visible pipe.
        For Row = 1 To MaxPipeIndex
            CurPipeIndex = PipeIndexFromRow(Row)
            If PipeObj(CurPipeIndex).ShowInOutput Then
                NumGridOutputLineCols = NumGridOutputLineCols + 1
                OutputColDefs(NumGridOutputLineCols) = PipeTagArray(Row)
                gridColText(NumGridOutputLineCols) = Format(OutputColDefs(NumGridOutputLineCols), "###0")
            Else
                '  Keep track of which output lines have blank columns because the pipe doesn't show in the output
                NoDataPipes.Add(CurPipeIndex)
            End If
        Next Row
        ' The count ends one above the number of visible pipes, so 1 means no visible pipes and
        ' NumGridDataRows is this value minus 1.
        NumGridOutputLineCols = NumGridOutputLineCols + 1

        If NumGridOutputCols = 0 Then
            Exit Sub
        End If

        FORMMDI.displayStatus("Preparing Output -- Pipe Transient Results")
        ' Lets the status text repaint before the lengthy grid build starts.
        System.Windows.Forms.Application.DoEvents()

        With FORMOutput.GRD_TransientPipeOutput
            .Rows = 1
            .Visible = False
            .Tag = FORMOutput.GridTagPipeTransient
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
            ' With no visible pipes the grid is left disabled and the method returns before the
            ' tab page is added.
            If NumGridOutputLineCols = 1 Then
                .Enabled = False
                Exit Sub
            End If
            ' Integer division counts the saved steps; with 100 total steps and Frequency 10 this
            ' gives 100 \ 10 + 1 = 11 rows per pipe, matching T = 0, 10, ..., 100 in the later
            ' loops.
            NumTimeGridLines = (TransientControl.TotalTimeSteps \ TransientControl.Frequency) + 1
            NumGridDataRows = NumGridOutputLineCols - 1
            For x As Integer = 0 To NumGridDataRows * NumTimeGridLines
                NewText.Add(New StringBuilder())
            Next
            .Cols = NumGridOutputCols + 1
            .Enabled = True
        End With

        With FORMOutput.TAB_PipeOutput
            Dim tP As New AFTTabPage()
            With tP
                .Name = "Pipe_Transient_Results"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient", "", "", "", "", "", "")
                .Tag = CommonStrings.ToSTR(-7)
                .Controls.Add(FORMOutput.GRD_TransientPipeOutput)
                .BackColor = SystemColors.Control
            End With
            .TabPages.Add(tP)
        End With

        ' Records each visible pipe's first grid row and sets 0 for hidden pipes; with 11 rows per
        ' pipe the third visible pipe starts at row 23.
        PipeNumberRows = 0
        For I As Integer = 1 To MaxPipeIndex
            CurPipeIndex = PipeIndexFromRow(I)
            If PipeObj(CurPipeIndex).ShowInOutput Then
                PipeNumberRows = PipeNumberRows + 1
                pipStart = (PipeNumberRows - 1) * NumTimeGridLines + 1
                PipeObj(CurPipeIndex).OutputTransGridStartRow = pipStart
            Else
                PipeObj(CurPipeIndex).OutputTransGridStartRow = 0
            End If
        Next

        NumActualColumns = 0
        ' Parameters are looped inside time steps, so each row's text gains its columns in
        ' parameter order, each followed by a tab.
        For T = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
            NumActualColumns += 1
            For pipT = 1 To NumGridOutputCols
                ' The text-only call does not pass T, so it is made again at every time step and
                ' appends its text to each time row.
                If PipeTransOutputParams(ParamIDArray(pipT)).TextOnlyOutput Then
                    ReDim InputNodeNumbers(MaxPipeIndex)
                    Call GetPipeInputVars(InputNodeNumbers, ParamIDArray(pipT), 0, 0, -1)
                    pipN = 0
                    For Row = 1 To MaxPipeIndex
                        CurPipeIndex = PipeIndexFromRow(Row)
                        If PipeObj(CurPipeIndex).ShowInOutput Then
                            pipN = pipN + 1
                            ' Example: second visible pipe, 11 rows per pipe, T = 30 with
                            ' Frequency 10 gives (2 - 1) * 11 + 1 + 3 = 15.
                            LineCount = (pipN - 1) * NumTimeGridLines + 1 + T \ TransientControl.Frequency
                            NewText(LineCount).Append(InputNodeNumbers(CurPipeIndex)).Append(vbTab)
                        End If
                    Next Row
                Else
                    ReDim OutputParameterArray(MaxPipeIndex)

                    ' Fills the array, indexed by pipe index, with this parameter's values at time
                    ' step T in the chosen units.
                    Call GetPipeOutputVars(OutputParameterArray, ParamIDArray(pipT), ParamUnits(pipT), 0, False, True, T, True)
                    '  Don't look at the hidden pipes for the max and min value
                    For ParLine = 1 To NoDataPipes.Count - 1
                        ' Starts at 1 to pass over the -1 placeholder in NoDataPipes.
                        OutputParameterArray(NoDataPipes(ParLine)) = -1.0E+30
                    Next
                    ' The min and max found here are passed to FormattedNumber with every value of
                    ' this parameter at this time step.
                    Call Find_MaxMin_AbsoluteValues_In_Array(OutputParameterArray, MaxPipeIndex, MinPressure, MaxPressure)
                    pipN = 0
                    For Row = 1 To MaxPipeIndex
                        CurPipeIndex = PipeIndexFromRow(Row)
                        If PipeObj(CurPipeIndex).ShowInOutput Then
                            pipN = pipN + 1
                            LineCount = (pipN - 1) * NumTimeGridLines + 1 + T \ TransientControl.Frequency
                            ' Parameter ID 89 always uses scientific notation; with Digits = 4 the
                            ' format is "0.000E+00".
                            If ParamIDArray(pipT) = 89 Then
                                formatString = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                                NewText(LineCount).Append(Format(OutputParameterArray(CurPipeIndex), formatString)).Append(vbTab)
                            ElseIf OutputParameterArray(CurPipeIndex) > GetSpecialOutputFlags(0, True) Then
                                NewText(LineCount).Append(FormattedNumber(OutputParameterArray(CurPipeIndex), MinPressure, MaxPressure, OutputData.Digits)).Append(vbTab)
                            Else
                                ' A pipe whose SolutionStatus is true shows "No Solution" rather
                                ' than the flag's own text.
                                If PipeObj(CurPipeIndex).SolutionStatus Then
                                    NewText(LineCount).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)
                                Else
                                    NewText(LineCount).Append(GetSpecialOutputText(OutputParameterArray(CurPipeIndex))).Append(vbTab)
                                End If
                            End If
                        End If
                    Next Row
                End If
            Next pipT
        Next T

        Err.Clear()
        With FORMOutput.GRD_TransientPipeOutput
            .SupressDrawing = True
            ' One row per pipe per saved time step, plus header row 0.
            .Rows = NumGridDataRows * NumTimeGridLines + 1
            .Cols = NumGridOutputCols + 1
            .OutlineCol = 0
            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
            For I As Integer = 1 To NumGridDataRows * NumTimeGridLines
                .Cell(CellPropertySettings.flexcpText, I, 1, I, .Cols - 1) = NewText(I).ToString()
                .InitCellDataStructForRow(I)
                ' The first row of each pipe block is marked as a subtotal so it acts as the
                ' outline group header; if NumTimeGridLines is 1, I Mod 1 is never 1, so no row is
                ' marked.
                If I Mod NumTimeGridLines = 1 Then
                    .IsSubtotal(I) = True
                Else
                    .IsSubtotal(I) = False
                End If
            Next
            ''  Draw in the borders between the data sets
            .DrawTopBorder(1, 0, 1, NumGridOutputCols, 1)
            ' Draws a border above the first row of every block after the first; with 11 rows per
            ' pipe and 3 pipes, I = 11 and 22 give borders above rows 12 and 23.
            For I As Integer = NumTimeGridLines To (NumGridDataRows - 1) * NumTimeGridLines Step NumTimeGridLines
                .DrawTopBorder(I + 1, 0, I + 1, NumGridOutputCols, 1)
            Next I

            .Row = 0
            .Col = 0
            .ColData(0) = 0
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbCrLf & CommonStrings.AddParen(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", ""), False)

            For pipT = 1 To NumGridOutputCols
                .Col = pipT
                .Row = 0
                ' WrapHeaders of 0 selects a single-line header; any other value selects the
                ' three-line form.
                If OutputData.WrapHeaders = 0 Then
                    .Text = PipeTransOutputParams(ParamIDArray(pipT)).HeaderText(ParamUnits(pipT))
                Else
                    .Text = PipeTransOutputParams(ParamIDArray(pipT)).HeaderText3Lines(ParamUnits(pipT))
                End If
                .AutoSizeCol(pipT)
            Next pipT

            For PipeLine = 1 To NumGridOutputLineCols - 1
                For T = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                    ' PipeLine counts visible pipes in the same order as pipN did above, so this
                    ' yields the same row as when the text was built.
                    LineCount = (PipeLine - 1) * NumTimeGridLines + 1 + T \ TransientControl.Frequency
                    HeaderText = FORMOutput.CurrentTimeText(T, False)

                    ' Pipes reported as closed at time T get the workspace's closed-pipe symbol in
                    ' front of their label; every label starts with four spaces either way.
                    tempspeccond = GetSpecCondAndStatus(objtypesEnum.objtypePipe, PipeIndexFromTag(OutputColDefs(PipeLine)), SpecCondEnum.SPECIAL_CLOSED, T)
                    If tempspeccond = SpecCondEnum.SPECIAL_CLOSED Then
                        tdelim = ComponentData.WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    Else
                        tdelim = ""
                    End If
                    tdelim = "    " & tdelim

                    .TextMatrix(LineCount, 0) = tdelim & gridColText(PipeLine) & " " & CommonStrings.AddParen(HeaderText, False)
                    ' Each row's RowData keeps the pipe index, so any row can be traced back to
                    ' its pipe.
                    .RowData(LineCount) = PipeIndexFromTag(OutputColDefs(PipeLine))
                Next T
            Next PipeLine

            With FORMOutput
                SetGridColAlignment(.GRD_TransientPipeOutput, TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
            End With
            .AutoSizeCol(0)
            .ColWidth(0) = .ColWidth(0) + 20
            For pipT = 1 To NumGridOutputCols
                If Not PipeTransOutputParams(ParamIDArray(pipT)).TextOnlyOutput Then
                    SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, TextAlignEnum.RightBottom, pipT, 1, TextAlignEnum.CenterTop)
                Else
                    SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, TextAlignEnum.LeftBottom, pipT, 1, TextAlignEnum.CenterTop)
                End If

                With PipeTransOutputParams(ParamIDArray(pipT))
                    ' Parameters with a negative UnitType have no unit list, so UnitIndex -1 is
                    ' stored in that column's ColData.
                    If .UnitType >= 0 Then UnitIndex = GetUnitIndex(.UnitType, ParamUnits(pipT)) Else UnitIndex = -1
                End With

                .ColData(pipT) = UnitIndex
            Next pipT

            '  Make all the data rows invisible
            CollapseEntireGrid(FORMOutput.GRD_TransientPipeOutput)
            ' The flag records that the grid was left collapsed, with only the pipe header rows
            ' showing.
            .GridCollapsed = True

            ' Clears the current cell selection and scrolls back to the first data row and column
            ' before drawing resumes.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .SupressDrawing = False
            .Visible = True
        End With

        ' Restores the status bar to the current scenario name once the grid is ready.
        FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(ComponentData.ScenarioMgr.CurrentPathName, "Scenario: "))
    End Sub

    '******************************************************************************
    Friend Function AvgRhoAtJct(ByRef jct As Integer) As Single
        Dim i, iPipe As Integer

        ' With constant properties, pipe 1's density stands for every junction; otherwise the
        ' result is the plain mean of the densities of the junction's connected pipes.
        AvgRhoAtJct = 0
        If SystemData.VariableProperties = 0 Then
            AvgRhoAtJct = PipeObj(1).rho
            Exit Function
        End If

        With JctObj(jct)
            For i = 1 To .NumberOfPipes
                iPipe = .PipeIndex(i)
                AvgRhoAtJct = AvgRhoAtJct + PipeObj(iPipe).rho
            Next
            AvgRhoAtJct = AvgRhoAtJct / .NumberOfPipes
        End With
    End Function

    '******************************************************************************
    Friend Function Cv_From_K_Fathom(ByRef PipeIndex As Integer, ByRef k As Single, Optional ByRef LocaldiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        ' k In fathoms

        If k = 0 Then
            ' K = 0 returns a special flag value instead of an infinite Cv, and negative K returns
            ' 0.
            Cv_From_K_Fathom = GetSpecialOutputFlags(3, False)
        ElseIf k < 0 Then
            Cv_From_K_Fathom = 0.0F
        Else
            ' Cv = sqrt(constant * A^2 / K) with A taken at the requested diameter type;
            ' Math.Sign(k) is 1 here, and quadrupling K halves Cv.
            Cv_From_K_Fathom = Math.Sign(k) * Math.Sqrt(29926318.226984765 * ((PipeObj(PipeIndex).Area(LocaldiaType)) ^ 2) / Math.Abs(k))
        End If
    End Function

    '******************************************************************************
    Friend Function Kv_From_K_Fathom(ByRef PipeIndex As Integer, ByRef k As Single, Optional ByRef LocaldiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single
        Dim Cv_Val As Single

        If k = 0 Then
            Kv_From_K_Fathom = GetSpecialOutputFlags(3, False)
        ElseIf k < 0 Then
            Kv_From_K_Fathom = 0.0F
        Else
            ' Same Cv formula as Cv_From_K_Fathom, then converted to Kv with the same zero and
            ' negative K handling.
            Cv_Val = Math.Sign(k) * Math.Sqrt(29926318.226984765 * ((PipeObj(PipeIndex).Area(LocaldiaType)) ^ 2) / Math.Abs(k))
            Kv_From_K_Fathom = Cv_To_Kv(Cv_Val)
        End If
    End Function

    ''' <summary>
    ''' Inverts the Cv formula as K = constant * A^2 / Cv^2, always using the solver-reduced area;
    ''' Cv of zero or below returns -1 instead of a coefficient.
    ''' </summary>
    Friend Function K_From_Cv_Fathom(ByRef PipeIndex As Integer, ByRef Cv As Single) As Single
        ' k In fathoms
        If Cv > 0 Then
            K_From_Cv_Fathom = 29926318.226984765 * ((PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2) / (Cv ^ 2)
        Else
            K_From_Cv_Fathom = -1.0F
        End If
    End Function

    '******************************************************************************
    Friend Function K_From_Kv_Fathom(ByRef PipeIndex As Integer, ByRef Kv As Single) As Single
        Dim Cv_Val As Single

        ' Kv is turned into Cv first, so the result matches K_From_Cv_Fathom for the equivalent
        ' Cv, including -1 for non-positive values.
        Cv_Val = Kv_To_Cv(Kv)

        If Cv_Val > 0 Then
            K_From_Kv_Fathom = 29926318.226984765 * ((PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2) / (Cv_Val ^ 2)
        Else
            K_From_Kv_Fathom = -1.0F
        End If
    End Function

    ''' <summary>
    ''' The listed junction types always take their area from PipeIndex(3); any other type uses
    ''' PipeIndex(2) when PipeIndexSigned(2) is positive and PipeIndex(1) otherwise.
    ''' </summary>
    Friend Function GetPipeIndexForArea(jct As Integer) As Integer
        With JctObj(jct)
            'For both junctions with one or more pipes, pipeIndex(3) exists
            Select Case .JctType
                Case JunctionTypeEnum.FlowDivider, JunctionTypeEnum.FlowCombining, JunctionTypeEnum.SwingCheck,
                     JunctionTypeEnum.PipeCap, JunctionTypeEnum.JctFDHeader, JunctionTypeEnum.JctIDHeader,
                     JunctionTypeEnum.JctPipeEntrance, JunctionTypeEnum.JctPipeExit, JunctionTypeEnum.JctValveEntrance, JunctionTypeEnum.JctValveExit, JunctionTypeEnum.JctVessel, JunctionTypeEnum.JctBodyForceDP

                    Return .PipeIndex(3)
                Case Else
                    If Math.Sign(.PipeIndexSigned(2)) > 0 Then
                        Return .PipeIndex(2)
                    Else
                        Return .PipeIndex(1)
                    End If
            End Select
        End With
    End Function

End Module

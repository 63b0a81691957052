' Builds the pipe sections of the output form after a solve, lists stock viscosity coefficients in
' the general output list, and computes the pressure change across a flow-balance FCV or a
' jet-control pump junction. The steady pipe grid is filled one column at a time from the ordered
' list of chosen parameters, using the scenario rows held by MSPipeOutput. The transient, heat
' transfer, slurry and force-summary sections are then shown, or their tabs removed, depending on
' analysis type, solver errors and model content. The grid settings, tabs and status text are
' shared through FORMOutput and FORMMDI. Option Compare Text makes every string comparison in this
' module case-insensitive.
Option Compare Text

Partial Module SolveMod

    ''' <summary>
    ''' SetupOutput chooses between a first build, which clears the form, creates the tab page and
    ''' writes headers, and a refresh of values, which keeps the existing headers and suppresses
    ''' repainting until the end. TimeStep is passed to the value and row-label lookups, and a value
    ''' of zero or less also reinitializes the grid.
    ''' </summary>
    Private Sub DispPipeResults(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim GridRows As Integer
        Dim NumRows As Integer
        Dim PipeOutputParamsUsed() As Integer
        Dim Steady As Double()
        Dim TextList As New List(Of System.Text.StringBuilder)
        Dim NumColsUsed As Integer
        Dim I As Integer
        Dim J As Integer
        Dim JM As Integer
        Dim CurrentScenarioIndex As Integer
        Dim MaxValue As Double
        Dim MinValue As Double
        Dim SingleScenOnly As Boolean
        Dim AllScenarios As Boolean
        Dim PipeOutputValues As String()
        Dim PipeParamName() As String

        ' Output controls are cleared only on a first build, so a refresh keeps the existing tabs.
        If SetupOutput Then
            FORMOutput.ClearFormOutputCtrls(2)
        End If

        ' In ScenInColumns mode both flags are False. In any other mode both are True, and
        ' AllScenarios then turns on per-row scenario colouring and outline grouping further down.
        If ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.ScenInColumns Then
            SingleScenOnly = False
            AllScenarios = False
        Else
            SingleScenOnly = True
            AllScenarios = True
        End If

        ' When only the output file is used, the data is read for a single scenario whatever the
        ' display mode is.
        If UseOutputFileOnly Then
            SingleScenOnly = True
        End If

        ' With no pipe parameters chosen, the steady grid is skipped, but the transient, heat
        ' transfer, slurry and force sections below still run.
        If ComponentData.OutputData.NumPipeParamsUsed <> 0 Then

            FORMMDI.displayStatus("Preparing Output -- Pipe Results")
            ' DoEvents lets the status bar repaint before the long grid build starts.
            System.Windows.Forms.Application.DoEvents()

            ' Both arrays are used from index 1, so slot 0 stays empty and NumColsUsed indexes
            ' them directly.
            ReDim PipeOutputParamsUsed(ComponentData.OutputData.NumPipeParamsUsed)
            ReDim PipeParamName(ComponentData.OutputData.NumPipeParamsUsed)

            For I = 1 To ComponentData.OutputData.NumPipeParamsUsed

                ' Each chosen parameter gets a grid column number, and the excluded ones get 0 so
                ' they are left out of this grid. For example, with four chosen parameters where
                ' the first is PIPE_Pressure_Start and the third is
                ' PIPE_TotNeutronAbsorpWtPerUnitLen, the second and fourth become columns 1 and 2,
                ' and NumColsUsed ends at 2.
                Select Case ComponentData.OutputData.DisplayOrderPipe(I).ParamID
                    Case ParamsEnum.PIPE_Pressure_Start, ParamsEnum.PIPE_Pressure_End
                        ComponentData.OutputData.DisplayOrderPipe(I).GridColumn = 0
                    Case ParamsEnum.PIPE_PRESS_BOTTOM_FILTERCAKE_STEADY, ParamsEnum.PIPE_PRESS_SOLIDS_S_SIDE_OF_FILTER_CAKE_STEADY, ParamsEnum.PIPE_PRESS_SOLIDS_N_SIDE_OF_FILTER_CAKE_STEADY, ParamsEnum.PIPE_PRESS_SOLIDS_OF_FILTER_CAKE_STEADY, ParamsEnum.PIPE_PRESS_AVG_SOLIDS_STEADY
                        'These pressure signifies no filter cake present in pipe so ignore
                        ComponentData.OutputData.DisplayOrderPipe(I).GridColumn = 0
                    Case ParamsEnum.PIPE_TotNeutronAbsorpWtPerUnitLen
                        'This variables schedule output only
                        ComponentData.OutputData.DisplayOrderPipe(I).GridColumn = 0
                    Case Else
                        NumColsUsed += 1
                        PipeOutputParamsUsed(NumColsUsed) = ComponentData.OutputData.DisplayOrderPipe(I).ParamID
                        ' This array holds each column's display units and not a label; the units
                        ' are later used for value conversion, header text and the column's unit
                        ' index.
                        PipeParamName(NumColsUsed) = ComponentData.OutputData.DisplayOrderPipe(I).OutputDisplayUnits
                        ComponentData.OutputData.DisplayOrderPipe(I).GridColumn = NumColsUsed
                End Select

            Next I

            ' Leaving here when there are no rows also skips the transient, heat transfer, slurry
            ' and force sections below.
            NumRows = MSPipeOutput.NumItems
            If NumRows = 0 Then Exit Sub

            ' The extra row is for the header in row 0.
            GridRows = NumRows + 1
            If NumColsUsed > 0 Then
                With FORMOutput.GRD_PipeOutput
                    .Tag = FORMOutput.GridTagPipe
                    .Dock = DockStyle.Fill

                    ' The grid is reinitialized only when no positive time step is given. The font
                    ' is saved before InitAFTGrid and put back after it, so the reinitialization
                    ' does not change the font.
                    If TimeStep <= 0 Then
                        Dim OrigFont As System.Drawing.Font
                        OrigFont = .Font

                        .InitAFTGrid(FORMOutput.Name, True)

                        .Font = OrigFont
                    End If

                    ' A refresh turns off repainting while the cells are rewritten, and the redraw
                    ' setting is restored near the end of the method.
                    If SetupOutput = True Then
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                    Else
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                    End If

                    ' The grid is cut back to the header row only, and the data rows are appended
                    ' later by AddItem in row order.
                    .Rows = 1
                    If GridRows = 1 Then
                        'Either pipe level info is being exported or no pipes are in the model so exit
                        .Height = 15
                        .Enabled = False
                        Exit Sub
                    End If


                    ' One builder is made for each index from 0 to NumRows, and index 0 is not
                    ' used. Each builder collects one grid row as tab-separated cell text.
                    For I = 0 To NumRows
                        TextList.Add(New Text.StringBuilder)
                    Next
                    ' Column 0 is kept for the pipe label, so the data columns run from 1 to
                    ' NumColsUsed.
                    .Cols = NumColsUsed + 1
                    .Enabled = True
                End With

                ' The tab page that hosts the grid is created only on a first build; a refresh
                ' reuses the page already on the form.
                If SetupOutput Then
                    With FORMOutput.TAB_PipeOutput
                        .Visible = False
                        Dim TabPage As New AFTTabPage
                        With TabPage
                            .Name = "Pipe_Output_Table"
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes")
                            .Tag = ToSTR(0)
                            .Controls.Add(FORMOutput.GRD_PipeOutput)
                            .BackColor = System.Drawing.SystemColors.Control
                        End With
                        .TabPages.Add(TabPage)
                    End With
                End If

                ' The rows are built one column at a time. Each parameter's values for all rows
                ' are fetched into an array, and each row's builder then gets one cell followed by
                ' a tab.
                For J = 1 To NumColsUsed
                    ' Text-only parameters come back already as strings from the pipe input data
                    ' and are added without number formatting.
                    If ComponentData.PipeOutputParams(PipeOutputParamsUsed(J)).TextOnlyOutput Then
                        ReDim PipeOutputValues(NumRows)
                        GetPipeInputVars(PipeOutputValues, PipeOutputParamsUsed(J), -1, 0, -1)
                        For I = 1 To NumRows
                            TextList(I).Append(PipeOutputValues(I)).Append(vbTab)
                        Next
                    Else
                        ' MinValue and MaxValue are the smallest and largest absolute values in
                        ' the column. FormattedNumber receives them so that the whole column is
                        ' formatted in one consistent way.
                        ReDim Steady(NumRows)
                        GetPipeOutputVars(Steady, PipeOutputParamsUsed(J), PipeParamName(J), -1, False, True, TimeStep, SingleScenOnly)
                        Find_MaxMin_AbsoluteValues_In_Array(Steady, NumRows, MinValue, MaxValue)
                        For I = 1 To NumRows
                            ' Deflection is always shown in scientific notation with Digits
                            ' significant digits. For example, Digits = 4 builds the format
                            ' "0.000E+00".
                            If PipeOutputParamsUsed(J) = ParamsEnum.PIPE_DeflectionFromStraightPct Then
                                Dim NumDigits As String = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                TextList(I).Append(Format(Steady(I), NumDigits)).Append(vbTab)
                            ElseIf Steady(I) > GetSpecialOutputFlags(0, True) Then
                                TextList(I).Append(FormattedNumber(Steady(I), MinValue, MaxValue, ComponentData.OutputData.Digits)).Append(vbTab)
                            Else
                                TextList(I).Append(GetSpecialOutputText(Steady(I))).Append(vbTab)
                            End If
                        Next
                    End If
                Next

                ' This resets the VB Err object before the grid rows are added.
                Err.Clear()

                With FORMOutput.GRD_PipeOutput
                    For I = 1 To NumRows
                        ' The row label plus a tab is put in front so that the text fills column 0
                        ' and the data cells line up with columns 1 and up. RowData keeps the
                        ' scenario object index, which the grouping loop below compares.
                        TextList(I).Insert(0, GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePipe, I, SingleScenOnly, TimeStep) & vbTab)
                        .AddItem(TextList(I).ToString)
                        .InitCellDataStructForRow(I)
                        .RowData(I) = MSPipeOutput.CurrentScenarioObjIndex(I)
                    Next I

                    .Row = 0
                    .Col = 0
                    .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady") & ")"
                    For J = 1 To NumColsUsed
                        .Col = J
                        .Row = 0
                        ' Headers are written only on a first build. WrapHeaders = 0 gives the
                        ' single-form header; any other value gives the three-line form.
                        If SetupOutput And ComponentData.OutputData.WrapHeaders = 0 Then
                            .Text = ComponentData.PipeOutputParams(PipeOutputParamsUsed(J)).HeaderText(PipeParamName(J))
                        ElseIf SetupOutput Then
                            .Text = ComponentData.PipeOutputParams(PipeOutputParamsUsed(J)).HeaderText3Lines(PipeParamName(J))
                        End If
                        ' Each column is auto-sized after its header is set, so the header width
                        ' is counted.
                        .AutoSizeCol(J)
                    Next J
                    .Row = 0
                    .Col = 0
                    ' Column 0 is left-aligned and widened by 20 after auto-sizing when scenarios
                    ' are grouped by row, and centred otherwise.
                    If AllScenarios Then
                        SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                        .ColWidth(0) = .ColWidth(0) + 20
                    Else
                        SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                    End If

                    ' Numeric columns are right-aligned and text-only columns are left-aligned.
                    For J = 1 To NumColsUsed
                        If Not ComponentData.PipeOutputParams(PipeOutputParamsUsed(J)).TextOnlyOutput Then
                            SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, J, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        Else
                            SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, J, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        End If
                        With ComponentData.PipeOutputParams(PipeOutputParamsUsed(J))
                            ' ColData stores the column's unit index, or -1 when the parameter has
                            ' a negative UnitType.
                            If .UnitType >= 0 Then
                                JM = GetUnitIndex(.UnitType, PipeParamName(J))
                            Else
                                JM = -1
                            End If
                        End With
                        .ColData(J) = JM
                    Next J

                    ' CurrentScenarioIndex starts at 0, so the first row whose RowData is not 0
                    ' starts a group. For example, RowData values 1, 1, 2 make rows 1 and 3
                    ' subtotal rows with a top border.
                    CurrentScenarioIndex = 0
                    For I = 1 To NumRows
                        If AllScenarios Then
                            SetGridCellColor(FORMOutput.GRD_PipeOutput, MSOutputScenarioColor(MSPipeOutput.MSOutScenIndex(I)), I, 1, I, NumColsUsed)
                        Else
                            SetGridCellColor(FORMOutput.GRD_PipeOutput, System.Drawing.Color.White, I, 1, I, NumColsUsed)
                        End If

                        If AllScenarios Then
                            If CurrentScenarioIndex <> .RowData(I) Then
                                .OutlineCol = 0
                                .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                                .IsSubtotal(I) = True
                                .DrawTopBorder(I, 0, I, NumColsUsed, 1)
                            Else
                                .IsSubtotal(I) = False
                            End If
                            CurrentScenarioIndex = CInt(.RowData(I))
                        End If
                    Next

                    ' Setting row and column to -1 leaves no cell selected, and the view is then
                    ' scrolled back to the first data row and column.
                    .Row = -1
                    .Col = -1

                    .TopRow = 1
                    .LeftCol = 1

                End With

                ' Repainting is turned back on after a refresh, which had set it to flexRDNone
                ' above.
                If SetupOutput = False Then
                    FORMOutput.GRD_PipeOutput.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End If
            End If
        End If
        ' The transient pipe sections are built only for a water hammer transient that finished
        ' with no solver error. In every other case their tabs are removed and their grids hidden,
        ' so old transient results are not left on screen.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            FORMMDI.displayStatus("Preparing Output -- Pipe Transient Results")
            System.Windows.Forms.Application.DoEvents()
            With FORMOutput
                .SetupSlider(-1)
                DispPipeTransientResults_Impulse(True)
                ' MaxMinTransientType 0 gives the detailed max/min table; any other value gives
                ' the summary table.
                If ComponentData.OutputData.MaxMinTransientType = 0 Then 'Detailed
                    DispPipeTransientMaxMinDetailed()
                Else
                    DispPipeTransientMaxMinSummary()
                End If
            End With
        Else
            With FORMOutput
                RemoveTabFromTabStrip(.TAB_PipeOutput, "Pipe_Transient_Results_Currently_Displayed_Only")
                RemoveTabFromTabStrip(.TAB_PipeOutput, "Pipe_Transient_Max_Min_Table")
                .GRD_TransientPipeOutput.Visible = False
                .GRD_TransientPipeMaxMin.Visible = False
            End With
        End If


        ' And binds tighter than OrElse, so heat transfer output appears for a steady run with
        ' heat transfer modelled, or whenever GetAppNumber returns 20.
        If IsHeatTransferModeled() And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady OrElse GetAppNumber("") = 20 Then DispPipeHTOutput(SetupOutput)

        ' Slurry output appears only in settling mode with solids in the model. Its transient tab
        ' is kept only for a transient XTS run with no solver error.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SolidsExistInModel() Then
            DispSlurryOutput(SetupOutput, TimeStep)
            If Not (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
                With FORMOutput
                    RemoveTabFromTabStrip(.TAB_PipeOutput, "Slurry_Transient_Output")
                End With
            End If
        Else
            With FORMOutput
                RemoveTabFromTabStrip(.TAB_PipeOutput, "Slurry_Output_Table")
                .GRD_PipeSlurry.Visible = False
                RemoveTabFromTabStrip(.TAB_PipeOutput, "Slurry_Transient_Output")
                .GRD_PipeSlurryTransient.Visible = False
            End With
        End If

        ' And is not short-circuited here, so the force sets are counted even when the analysis is
        ' not a water hammer transient.
        If Pipe_Mod.ForceSetManager.NumAppliedForceSets(True) > 0 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then      'Force event
            FORMMDI.displayStatus("Preparing Output -- Force Summary")
            System.Windows.Forms.Application.DoEvents()
            DispForceSetSummary(SetupOutput)
        End If

        ' At the end the status bar shows the current scenario name in place of the progress text.
        FORMMDI.displayStatus(GetTrimmedScenarioName(ComponentData.ScenarioMgr.CurrentPathName, "Scenario: "))

    End Sub


    Private Sub DispPipeOptOutput()

    End Sub

    Private Sub DispJctTransientData()

    End Sub

    ''' <summary>
    ''' Lists the Duffy and Brecht-Heller stock coefficients once for each distinct pulp type. Coeff
    ''' and Coeff2 are lists used from index 1, with Max1 and Max2 as their counts. When
    ''' VariableProperties is 0, the system-wide correlation adds at most one entry; otherwise every
    ''' pipe is scanned and repeated pulp types are skipped.
    ''' </summary>
    Public Sub DispStockData()
        Dim JM As Integer
        ' Both arrays start with length 2, and ReDim Preserve grows them by one element for each
        ' new pulp type.
        Dim Coeff(1) As Integer
        Dim Coeff2(1) As Integer
        Dim Max1 As Integer
        Dim Max2 As Integer
        Dim Alpha, Beta, Gamma As Single
        Dim KK, Sigma, Kprime As Single
        Dim I As Integer
        Dim K As Integer
        Dim TextToPrint As String

        Max1 = 0
        Max2 = 0
        If ComponentData.SystemData.VariableProperties = 0 Then
            With ComponentData.SystemData.ViscosityData
                Select Case .CorrelationType
                    Case ViscosityCorrelationType.Duffy
                        Max1 += 1
                        ReDim Preserve Coeff(Max1)
                        Coeff(Max1) = .PulpType
                    Case ViscosityCorrelationType.BrechtHeller
                        Max2 += 1
                        ReDim Preserve Coeff2(Max2)
                        Coeff2(Max2) = .PulpType

                End Select
            End With
        Else
            'Collect every pulp type used in each pipe
            For JM = 1 To MaxPipeIndex
                I = 0
                With PipeObj(JM).ViscosityData
                    If .CorrelationType = ViscosityCorrelationType.Duffy Then
                        For K = 1 To Max1
                            If Coeff(K) = .PulpType Then
                                I = -1
                                Exit For
                            End If
                        Next
                        If I = 0 Then
                            Max1 += 1
                            ReDim Preserve Coeff(Max1)
                            Coeff(Max1) = .PulpType
                        End If
                    ElseIf .CorrelationType = ViscosityCorrelationType.BrechtHeller Then
                        For K = 1 To Max2
                            If Coeff2(K) = .PulpType Then
                                I = -1
                                Exit For
                            End If

                        Next

                        If I = 0 Then
                            Max2 += 1
                            ReDim Preserve Coeff2(Max2)
                            Coeff2(Max2) = .PulpType
                        End If

                    End If
                End With

            Next JM
        End If


        ' A blank separator line is added only when at least one coefficient line follows it.
        If Max1 + Max2 > 0 Then
            FORMOutput.LST_GeneralOutput.Items.Add("")

        End If

        For JM = 1 To Max1

            GetStockCoeffDuffy(Coeff(JM), Alpha, Beta, Gamma, KK, Sigma, Kprime)
            FORMOutput.LST_GeneralOutput.Items.Add("Duffy Data Used:")
            ' Each coefficient line is indented by five spaces and begins with the stock text for
            ' that pulp type.
            TextToPrint = "".PadLeft(5)
            TextToPrint = TextToPrint & ComponentData.SystemData.ViscosityData.StockTextDuffy(Coeff(JM))
            TextToPrint = TextToPrint & ", alpha= " & ToSTR(Alpha)
            TextToPrint = TextToPrint & ", beta= " & ToSTR(Beta)
            TextToPrint = TextToPrint & ", gamma= " & ToSTR(Gamma)

            TextToPrint = TextToPrint & ", k= " & ToSTR(KK)
            TextToPrint = TextToPrint & ", sigma= " & ToSTR(Sigma)
            TextToPrint = TextToPrint & ", K'= " & ToSTR(Kprime)
            FORMOutput.LST_GeneralOutput.Items.Add(TextToPrint)

        Next
        For JM = 1 To Max2

            ' For Brecht-Heller only the k value is printed, so the call only needs KK.
            GetStockCoeffBH(Coeff2(JM), KK)
            FORMOutput.LST_GeneralOutput.Items.Add("Brecht & Heller " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Data Used") & ":")
            TextToPrint = "".PadLeft(5)
            TextToPrint = TextToPrint & ComponentData.SystemData.ViscosityData.StockTextBH(Coeff2(JM))
            TextToPrint = TextToPrint & ", k= " & ToSTR(KK)
            FORMOutput.LST_GeneralOutput.Items.Add(TextToPrint)

        Next
    End Sub

    ''' <summary>
    ''' Returns the pressure change across a flow-balance FCV or a jet-control pump junction. Any
    ''' other junction or valve type leaves through Exit Function, which returns the Single default
    ''' of 0. The case is chosen by SpecialConditionSolver and by the leg chosen below.
    ''' </summary>
    Public Function DP_FCV_or_PumpFlow(ByRef jct As Integer, Optional ByVal IncludeHydoPressure As Boolean = True) As Single

        Dim LM, LM2 As Integer
        Dim NJI As Integer
        Dim PI, PI2 As Integer

        With JctObj(jct)

            If .JctType <> JunctionEnum.FCV Then
                If .JctType <> JunctionEnum.PumpJct Then
                    Exit Function
                End If
                If .JPump.PumpType <> PumpTypEnum.JetCntrlPumpType Then
                    Exit Function
                End If
            ElseIf .JControlValve.ValveType <> ValveTypeEnum.flowbalancefcv Then
                Exit Function
            End If

            ' The leg whose signed entry is negative becomes LM, and the other one becomes LM2.
            If .LegsAtJctSigned(1) < 0 Then
                LM = .LegsAtJct(1)
                LM2 = .LegsAtJct(2)
            Else
                LM = .LegsAtJct(2)
                LM2 = .LegsAtJct(1)
            End If

            ' SpecialConditionSolver 2 returns 0. The case for 1, or for no leg, uses the
            ' stagnation pressure at end 2 of the first pipe minus that at end 1 of the second
            ' pipe, minus the junction hydrostatic term. The leg holding the first pipe is
            ' transferred first, so its output values are current.
            If .SpecialConditionSolver = 2 Then
                Return 0.0
            ElseIf (.SpecialConditionSolver = 1) Or LM = 0 Then 'FCV is closed or just Pipe Flow.
                PI = .PipeIndex(1)
                PI2 = .PipeIndex(2)
                LM = PipeObj(PI).PipeInWhichLeg
                XferSolutionVars(LM, False, True)

                Return CSng(PipeObj(PI).OutputPressureStag(2) - PipeObj(PI2).OutputPressureStag(1) - DP_JctHydro(jct))
            ElseIf LM <= 0 Then 'Jumper
                Exit Function
            Else
                With SolverLegObj(LM)
                    ' NJI, the last junction on the leg, gives the downstream pressure that is
                    ' subtracted.
                    NJI = .LastJctIndex

                    Dim PumpedDP As Single

                    ' The leg term is dPAddLeg minus RLeg times FlowLeg squared. For example,
                    ' dPAddLeg = 10, RLeg = 2 and FlowLeg = -1.5 give 10 - 4.5 = 5.5, and the
                    ' branch that negates it returns -5.5.
                    If JctObj(jct).JctType = JunctionEnum.PumpJct AndAlso JctObj(jct).JPump.SubmergedPump = ComponentEnum.NO Then
                        XferSolutionVars(LM, False, True, False)

                        If JctObj(jct).JPump.PumpType = PumpTypEnum.DAFNormalPumpType OrElse JctObj(jct).JPump.PumpType = PumpTypEnum.Cent Then
                            PumpedDP = JctObj(jct).JPump.SubmergedPressureSolver - JctObj(NJI).OutputPressureStag + .dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2
                        Else
                            PumpedDP = -(.dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2)
                        End If
                    Else
                        ' Both legs are transferred before this junction's and NJI's stagnation
                        ' pressures are read.
                        XferSolutionVars(LM, False, True)
                        XferSolutionVars(LM2, False, True)
                        PumpedDP = JctObj(jct).OutputPressureStag - JctObj(NJI).OutputPressureStag + .dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2
                    End If

                    ' When the hydrostatic term is included, it is subtracted for a pump and added
                    ' for an FCV.
                    If IncludeHydoPressure = True Then 'Then ignores included Hydrostatic head.
                        Select Case JctObj(jct).JctType
                            Case JunctionEnum.PumpJct
                                Return PumpedDP - DP_JctHydro(jct)
                            Case JunctionEnum.FCV
                                Return PumpedDP + DP_JctHydro(jct)
                        End Select
                    Else
                        Return PumpedDP
                    End If

                End With
            End If
        End With

    End Function

End Module

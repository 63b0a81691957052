Imports System.Reflection
Imports System.Collections.Concurrent

''' <summary>
''' Shared state for the serial and parallel transient solvers, plus the routines that fill the
''' transient output grids. Nothing in this module clears the checkpoint queues or
''' CheckpointStepsCached.
''' </summary>
Module SolverTransientCommon
    ' Common Transient Solver Settings pertaining to both serial and parallel solver cores
    Friend LastTimeWritten As Single ' This global variable used to keep track of the last time a record was printed in the Transient Output File
    Friend LastStepWritten As Single ' This global variable used to keep track of the last step number written to the Transient Output File
    Friend HaltingTransientError As SolveMod.SolverErrorEnum ' Impulse's new internal error handling scheme -- Halting errors handled by throwing exceptions to masterSolve and handled in masterSolve's catch statement

    Friend DbgPriorToCheckpoint As Dictionary(Of String, DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))) = New Dictionary(Of String, DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object)))
    Friend DbgAfterCheckpoint As Dictionary(Of String, DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))) = New Dictionary(Of String, DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object)))

    ' Checkpoint file management
    ''' Queue (FIFO list) containing the last set of SENTENEL diagnostic-frequency checkpoints.  Items are removed from this 
    ''' cache whenever an "ALWAYS" diagnostic-frequency is written to a checkpoint file, and the checkpoints that were printed 
    ''' to the checkpoint file prior the latest either "ALWAYS"-marked checkpoint are flushed when
    '''     a) The transient simulation is completed
    '''     b) The number of checkpoints in the cache exceeds the threshold specified on the Checkpoint Assistant
    Friend CheckpointFinalStepsCache As New Queue(Of Tuple(Of ComponentData.CheckpointDiagFreq, Checkpoint))
    ''' Queue (FIFO list) containing all the checkpoints that wish to write at the next "ALWAYS" checkpoint to the checkpoint
    ''' that in turn to be save to the checkpoint file.
    Friend CheckpointCache As New Queue(Of Tuple(Of ComponentData.CheckpointDiagFreq, Checkpoint))
    ''' <summary>
    ''' Step numbers already placed in CheckpointCache. It keeps any step from being cached twice.
    ''' </summary>
    Friend CheckpointStepsCached As New HashSet(Of Integer)

    ''' <summary>
    ''' Memo for DbgIsSimpleType, safe to share across threads.
    ''' </summary>
    Friend ReadOnly DbgIsSimpleTypeCache As New ConcurrentDictionary(Of Type, Boolean)

    ''' <summary>
    ''' Determines if the structure of the solution is such that no transient solution exists and thus no output
    ''' </summary>
    ''' <returns>True if there are no pressures above basis at any pipe sections (this includes a min check for liquid systems)</returns>
    Friend Function NoSolutionExists() As Boolean
        Dim p As Integer
        Dim MaxMinP As Double
        Dim Col As Integer
        Dim ChkMin As Boolean
        Dim ChkEndsOnly As Boolean
        Dim Press As Double

        NoSolutionExists = False

        ' Stops at the first pipe whose maximum section pressure falls below the flag pressure.
        ' One such pipe makes the whole result True.
        For p = 1 To GlobalDeclarations.MaxPipeIndex
            Col = 6
            ChkMin = False
            ChkEndsOnly = False
            MaxMinP = SolveMod.MaxMinPipePress(p, Col, ChkMin, ChkEndsOnly, False)
            Col = 4
            ChkEndsOnly = False
            Press = Common_Mod.GetSpecialOutputFlags(Col, ChkEndsOnly)
            ' 0.9999 is a 0.01 % tolerance. With Press = 100, the pipe counts as having no
            ' solution only if MaxMinP is below 99.99.
            If MaxMinP < Press * 0.9999 Then
                NoSolutionExists = True
                Exit For
            End If
        Next p
    End Function

    ''' <summary>
    ''' JunctionTransientDataCheck - Subroutine which checks the input data to various junction types to ensure that 
    ''' transient data has entered for those junctions needing it.
    ''' </summary>
    Friend Sub JunctionTransientDataCheck()
        ' Three passes, one per junction type. NumHdr resets per pass so each group prints its
        ' heading once. NumIncorrect runs across all passes and adds the blank line between
        ' groups. SolverError keeps the value of the last failing pass, so a pump or control valve
        ' problem replaces AIR_VALVE_TEMPERATURE_ERROR with TRANSIENT_INPUT_ERROR.
        Dim j As Integer
        Dim msg As String = Nothing
        Dim NumIncorrect As Integer = 0
        Dim NumHdr As Integer = 0

        Dim LF As General_Info_Form = New General_Info_Form

        For j = 1 To GlobalDeclarations.MaxJctIndex
            With GlobalDeclarations.JctObj(j)
                If .JctType = ComponentData.CompTypes.iCompType_AirValve Then
                    ' This junction needs transient temperature data if temperature data is entered for this project.  Not needed for ideal gases.
                    ' 10/10/2010 Modify so that temperature values are not shared for liquid, steam and air-water project types.
                    If ComponentData.SystemData.VariableProperties > 0 Or ComponentData.SystemData.ProjectFluid(1).FluidType = GlobalDeclarations.fluidType.ftypeIdealGas Or Not Units_Mod.IsUnitsInFamily(UnitConstants.UnitFamilies.Temperature, ComponentData.SystemData.TemperatureUnits) Then
                        ' SteadyTransientConsistent fills msg. It is printed above the heading
                        ' only for the first failing air valve.
                        If Not .JAirValve.SteadyTransientConsistent(GlobalDeclarations.JctObj(j), msg) Then
                            If NumHdr = 0 Then
                                LF.LST_Info.AFTListAdd(msg)
                                LF.LST_Info.AFTListAdd("These air valve junctions need liquid temperature data:")
                                LF.LST_Info.AFTListAdd("")
                            End If
                            NumHdr = NumHdr + 1
                            NumIncorrect = NumIncorrect + 1
                            LF.LST_Info.AFTListAdd("Junction " & .NumberAndName(False, 1, True))
                            SolveMod.SolverError = SolveMod.SolverErrorEnum.AIR_VALVE_TEMPERATURE_ERROR
                        End If
                    End If
                End If

            End With
        Next j


        ' Now check the pump junctions --> Do they have a pump efficiency curve selected when the efficiency model is being used for transient (TransientModel >= 2)
        NumHdr = 0
        For j = 1 To GlobalDeclarations.MaxJctIndex
            With GlobalDeclarations.JctObj(j)
                If .JctType = ComponentData.CompTypes.iCompType_Pump Then
                    ' Transient models at or above ReverseMaximumHeadCapacity need efficiency or
                    ' power data.
                    If .JPump.TransientModel >= PumpModel.ReverseMaximumHeadCapacity Then
                        ' Testing for valid pump curve data
                        If Not .JPump.EfficiencyDataExists(0) Then
                            ' If more than one junction has this problem stick a blank line in between their informational blurbs
                            If NumIncorrect <> 0 Then LF.LST_Info.AFTListAdd("")
                            ' If this is the first junction having this tye of problem print the problem type line at the beginning of the junction list below
                            If NumHdr = 0 Then
                                LF.LST_Info.AFTListAdd("These pump junctions need efficiency/power data:")
                                LF.LST_Info.AFTListAdd("")
                            End If
                            NumHdr = NumHdr + 1
                            NumIncorrect = NumIncorrect + 1
                            LF.LST_Info.AFTListAdd("Junction " & .NumberAndName(False, 1, False))
                            SolveMod.SolverError = SolveMod.SolverErrorEnum.TRANSIENT_INPUT_ERROR
                        End If
                    End If
                End If
            End With
        Next j

        ' Now check the Control Valve junctions --> In transient theyCAnnot be set to "Always Control but never FAIL"
        NumHdr = 0
        For j = 1 To GlobalDeclarations.MaxJctIndex
            With GlobalDeclarations.JctObj(j)
                If .JctType = ComponentData.CompTypes.iCompType_ControlValve Then
                    If .JControlValve.AlwaysControl And Not .JControlValve.ValveType = ControlValve.Model.iCompModel_CVFixedLoss And Not .JControlValve.TransientExists And .SpecialCondition = 0 Then
                        ' If more than one junction has this problem stick a blank line in between their informational blurbs
                        If NumIncorrect <> 0 Then LF.LST_Info.AFTListAdd("")
                        ' If this is the first junction having this tye of problem print the problem type line at the beginning of the junction list below
                        If NumHdr = 0 Then
                            LF.LST_Info.AFTListAdd("These control valve junctions cannot be modeled as 'Always Control / Never Fail'")
                            LF.LST_Info.AFTListAdd("")
                        End If
                        NumHdr = NumHdr + 1
                        NumIncorrect = NumIncorrect + 1
                        LF.LST_Info.AFTListAdd("Junction " & .NumberAndName(False, 1, False))
                        SolveMod.SolverError = SolveMod.SolverErrorEnum.TRANSIENT_INPUT_ERROR
                    End If
                End If
            End With
        Next j
        ' Nothing is shown when every junction passes. In batch mode the list goes to the batch
        ' log and BatchFileError is set instead of showing a dialog.
        If NumIncorrect > 0 Then
            LF.Text = "Incorrect or Missing Required Data"
            LF.LBL_Header.Text = "These junctions have problems with input data:"
            If Not BatchMode Then
                LF.ShowData(0, 0, True)
                LF.ShowDialog()
            Else
                LF.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        End If
        LF = Nothing
    End Sub
    ''' <summary>
    ''' Builds the per-section transient grid for the displayed step, FORMOutput.CurrentStep.
    ''' FirstCall True clears the grid, adds the tab page and collapses every pipe. False keeps the
    ''' page and restores each row's earlier collapse state.
    ''' </summary>
    Friend Sub DispPipeTransientResults_Impulse(Optional ByVal FirstCall As Boolean = True)
        Dim p As Integer
        Dim PipeTag As Integer
        Dim Sec As Integer
        Dim RowCount As Long
        Dim OutUnitType As Integer
        Dim ColCount As Integer
        Dim ColNum As Integer
        Dim CurRow As Long
        Dim SecRow As Long
        Dim CurCol As Long
        Dim OutUnits As String
        Dim CnvFac As Single
        Dim ColIndex() As Integer
        Dim ColUnits() As String
        Dim OutTextY As String
        Dim storeOutText As Boolean
        Dim MaxWHAll As Double
        Dim MinWHAll As Double
        Dim SectionAmbientPress As Single
        Dim NumRows As Long
        Dim TextCollector As List(Of System.Text.StringBuilder)
        Dim PipeSectionTimeRowIndexList() As Integer, PipeSectionNumRowIndexList() As Integer, PipeSectionNumStringList() As String, CurNumStart As Long
        Dim isCollapsedRowIndexList() As Boolean
        ' Errors jump to L2, which closes the results file. When EXE_Mode and ErrorTrap are both
        ' set, Resume Next replaces this and errors are passed over.
        On Error GoTo L2
        If EXE_Mode And ErrorTrap Then
            On Error Resume Next
        End If

        FORMMDI.displayStatus("Preparing Output -- Pipe Transient Results")

        ' Determine total number of pipe time sections
        NumRows = TotalNumberOfSections(True)
        ' Row arrays are 1-based; index 0 is unused.
        ReDim PipeSectionTimeRowIndexList(NumRows),
              PipeSectionNumRowIndexList(NumRows),
              PipeSectionNumStringList(NumRows),
              isCollapsedRowIndexList(NumRows)

        'Initialize the table -- Find the number of columns and the portion of headers and data after units have been specified
        CurRow = FORMOutput.CurrentStep
        ColCount = 0
        ReDim ColIndex(ComponentData.OutputData.NumPipeTransParamsUsed)
        ReDim ColUnits(ComponentData.OutputData.NumPipeTransParamsUsed)
        For CurCol = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
            ' SSL-only parameters appear only in settling slurry mode. Each shown parameter
            ' records its grid column in GridColumn.
            If IsPipeTransParamSSLOnly(ComponentData.OutputData.DisplayOrderPipeTrans(CurCol).ParamID) Then
                If IsSettlingSlurryMode() Then
                    storeOutText = True
                Else
                    storeOutText = False
                End If
            Else
                storeOutText = True
            End If

            If storeOutText Then
                ColCount += 1
                ColIndex(ColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurCol).ParamID
                ColUnits(ColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurCol).OutputDisplayUnits
                'Set the column location for this output parameter
                ComponentData.OutputData.DisplayOrderPipeTrans(CurCol).GridColumn = ColCount
            End If
        Next CurCol

        'Determine how many rows will be needed in the output table for this time step
        RowCount = 0
        CurNumStart = 0
        ' Each shown pipe takes NumTransientOutputSections consecutive rows, in PipeIndexFromRow
        ' order. RowCount first points at the pipe's first row and, after the addition below, at
        ' its last. A pipe with 3 sections starting at row 1 fills rows 1 to 3, and the next pipe
        ' starts at row 4. NumRows from TotalNumberOfSections must equal this total.
        For p = 1 To GlobalDeclarations.MaxPipeIndex
            PipeTag = SolveMod.PipeIndexFromRow(p)
            If GlobalDeclarations.PipeObj(PipeTag).ShowInOutput Then
                'Accumulate number of total rows
                RowCount = RowCount + 1

                'Establish a unique time index for item in the transient outputs, and store it for later reference
                For SecRow = RowCount To RowCount + GlobalDeclarations.PipeObj(PipeTag).NumTransientOutputSections - 1
                    PipeSectionTimeRowIndexList(SecRow) = PipeTag
                    PipeSectionNumRowIndexList(SecRow) = GlobalDeclarations.PipeObj(PipeTag).Number
                    ' The label is the pipe number, read from the pipe's first row, and its output
                    ' section. SecRow - RowCount + 1 is the 1-based section within the pipe.
                    PipeSectionNumStringList(SecRow) = Format(PipeSectionNumRowIndexList(RowCount), "###0") & " -- " & CStr(GlobalDeclarations.PipeObj(PipeTag).TransientOutputSection(SecRow - RowCount + 1))
                Next
                RowCount = RowCount + GlobalDeclarations.PipeObj(PipeTag).NumTransientOutputSections - 1
            End If
        Next p
        RowCount = RowCount + 1

        ' With no displayable parameter, the routine leaves before the grid is touched.
        If ColCount = 0 Then Exit Sub


        ' Determine the current collapsed state
        If Not FirstCall Then
            ' Retrieve the current collapse states for the next operation
            For CurCol = 1 To NumRows
                ' Collapse states are read from the grid as it stands, before it is reinitialised
                ' below, so the same rows can be folded again afterwards.
                isCollapsedRowIndexList(CurCol) = FORMOutput.GRD_TransientPipeOutput.IsCollapsed(CurCol)
            Next
        End If

        'Initialize the table, assuming MaxMin output table points to TransientOutput table
        With FORMOutput.GRD_TransientPipeOutput
            If FirstCall Then .Clear()
            .Tag = FORMOutput.GridTagPipeTransient
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            .Visible = False
            ' Row 0 is the header.
            .Rows = NumRows + 1

            ' With no sections, the grid is shrunk and disabled. The routine leaves before the
            ' file is read or the tab page is added.
            If NumRows = 0 Then
                .Height = 15
                .Enabled = False
                Exit Sub
            End If

            'Extra extra large grid, contains info for large number of solutions.
            TextCollector = New List(Of System.Text.StringBuilder)
            ' One builder per row from 0 to NumRows; index 0 is unused.
            For CollectorIndex As Integer = 0 To CInt(NumRows)
                Dim Temp = New System.Text.StringBuilder()
                TextCollector.Add(Temp)
            Next

            .Cols = ColCount + 1
            .Enabled = True
            ' Column 0 holds the outline tree, so each pipe can fold down to its first row.
            .OutlineCol = 0
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
        End With

        ' The tab page is created once. Later calls write into the grid it already holds.
        If FirstCall Then
            'If there is no transient output results table yet in the Outputs Notebook, make one
            With FORMOutput.TAB_PipeOutput
                .Visible = False
                Dim InitialTransientTab = New AFTTabPage With {
                    .Name = "Pipe_Transient_Results_Currently_Displayed_Only",
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Output", "", "", "", "", "", ""),
                    .Tag = CStr(ComponentData.OutputTabIndexEnum.iOutputTab_TransData)}
                With InitialTransientTab
                    .Controls.Add(FORMOutput.GRD_TransientPipeOutput)
                    .Controls.Add(FORMOutput.pnlPipeTimeSlider)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                .TabPages.Add(InitialTransientTab)
            End With
        End If

        'Now begin accumulating the data for the table
        TransOutFile.OpenFile(False, -1, False, False)
        ' If the file cannot be opened, the grid stays hidden.
        If Not TransOutFile.FileIsOpen Then Exit Sub
        For ColNum = 1 To ColCount
            ' Setup for reading from transient file - determine column to read 
            Dim CurItemIndex As transFilePipeEnum = ColIndex(ColNum)

            Dim isMassFlowRateItem As Boolean = CurItemIndex = transFilePipeEnum.transFilePipeWm OrElse CurItemIndex = transFilePipeEnum.transFilePipePm OrElse CurItemIndex = transFilePipeEnum.transFilePipeVm
            ' Only the pipe name is filled for text columns. SectionTextOut is indexed by pipe
            ' index, so every section row of a pipe repeats the same text. Other text parameters
            ' append empty cells, which keeps the columns aligned.
            If ComponentData.PipeTransOutputParams(CurItemIndex).TextOnlyOutput Then
                Dim SectionTextOut() As String
                ReDim SectionTextOut(NumRows)

                'Go through every pipe and every time section on the same pipe in sequence 
                RowCount = 0
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    PipeTag = SolveMod.PipeIndexFromRow(p)
                    With GlobalDeclarations.PipeObj(PipeTag)
                        If .ShowInOutput Then
                            'Only one possible row for indivual pipes
                            If CurItemIndex = transFilePipeEnum.transFilePipeName Then
                                GetPipeInputVars(SectionTextOut, 114, PipeTag, 0, -1)
                            End If

                            For Sec = 1 To .NumTransientOutputSections
                                RowCount += 1
                                TextCollector(RowCount).Append(SectionTextOut(PipeTag) & ControlChars.Tab)
                            Next Sec
                        End If
                    End With
                Next p

            Else

                ' The pipe item is numeric in nature and cannot come from Pipe() 
                Dim CurSectionValues() As Double
                ReDim CurSectionValues(NumRows)
                OutUnits = ColUnits(ColNum)
                If UnitsExist(OutUnits) Then
                    OutUnitType = GetUnitFamilyIndexFromUnitName(OutUnits)
                    If OutUnitType = UnitConstants.UnitFamilies.Pressure Then
                        If IsPressAbsolute(UnitFamily(OutUnitType).BaseUnit) And IsPressAbsolute(OutUnits) Then
                            ' With both units absolute, ambient pressure does not enter, so
                            ' converting 1 gives a multiplier valid for every section.
                            CnvFac = Units_Mod.ConvertPressure(1, UnitFamily(OutUnitType).BaseUnit, OutUnits, -1.0F)
                        Else
                            ' Here -1 is a marker, not a factor. Converting between gauge and
                            ' absolute scales depends on the ambient pressure of each section, so
                            ' the conversion is done per value below. A single multiplier is used
                            ' only when both the base unit and the output unit are absolute.
                            CnvFac = -1.0F
                        End If
                    ElseIf OutUnitType = UnitConstants.UnitFamilies.Temperature Then
                        ' Must param be deltaTemperature only for dT from base, plain temperature sent separately?
                        If CurItemIndex = transFilePipeEnum.transFilePipeTemperatureSuperheat Then
                            ' Superheat is a temperature difference, so it scales by a delta
                            ' factor with no offset.
                            CnvFac = Units_Mod.Convert_From_DeltaRankine(OutUnits)
                        Else
                            ' -2 marks an absolute temperature. That conversion has an offset, so
                            ' it is done per value rather than by a multiplier.
                            CnvFac = -2.0F
                        End If

                    Else
                        If CurItemIndex = transFilePipeEnum.transFilePipeIm Then
                            ' Im is converted as a ft/ft ratio instead of through its unit
                            ' family's base unit.
                            CnvFac = Units_Mod.Convert_From_FtPerFt(OutUnits)
                        Else
                            CnvFac = Units_Mod.GetConversionFactor(OutUnitType, UnitFamily(OutUnitType).BaseUnit, OutUnits)
                        End If
                    End If
                Else
                    ' Parameters without units pass through unscaled.
                    CnvFac = 1.0F
                End If

                ' Pass CurIndex through to the GetPipeTrans function. If not applicable it will
                ' return a NaN or Inf, must detect these and print a text string instead.
                RowCount = 0
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    PipeTag = SolveMod.PipeIndexFromRow(p)
                    With GlobalDeclarations.PipeObj(PipeTag)
                        If .ShowInOutput Then
                            For Sec = 1 To .NumTransientOutputSections
                                ' Updated for Serial / Parallel Solver Core Integration
                                RowCount += 1
                                Dim TimeStepSec As Long = .TransientOutputSection(Sec) ' ONLY Use this to index into Transient Output File
                                ' TimeStepSec selects the section in the results file and CurRow
                                ' selects the time step.
                                CurSectionValues(RowCount) = GlobalDeclarations.TransOutFile.GetSinglePipeTransWHValue(CurItemIndex, .Number, TimeStepSec, 0.0F, CurRow, "None", False)
                                ' Values at or below the special-output threshold are markers, not
                                ' results. They skip conversion so the second pass can still
                                ' recognise them and print text in their place.
                                If CurSectionValues(RowCount) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    ' A positive CnvFac is a real multiplier. The markers -1 and
                                    ' -2 select per-value pressure and temperature conversion.
                                    If CnvFac > 0.0F Then
                                        CurSectionValues(RowCount) = CnvFac * CurSectionValues(RowCount)
                                    ElseIf CnvFac = -1.0F Then
                                        ' Absolute Pressure Converstion -- but currently transient output file always stores gauge pressures
                                        If UseOutputFileOnly Then
                                            Dim PipeIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, .Number, 0)
                                            ' When reading from the output file only, the section
                                            ' elevation comes from the file. Otherwise it comes
                                            ' from the pipe's ZSec. The ambient pressure at that
                                            ' elevation is handed to ConvertPressure.
                                            SectionAmbientPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, TransOutFile.GetPipeZSecElev(PipeIndex, CInt(TimeStepSec)), 0)
                                        Else
                                            SectionAmbientPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(TimeStepSec), 0)
                                        End If
                                        CurSectionValues(RowCount) = Units_Mod.ConvertPressure(CurSectionValues(RowCount), UnitFamily(OutUnitType).BaseUnit, OutUnits, SectionAmbientPress)
                                    ElseIf CnvFac = -2.0F Then
                                        CurSectionValues(RowCount) = Units_Mod.ConvertTemperature(CurSectionValues(RowCount), "", OutUnits)
                                    End If
                                End If
                                ' For liquid water projects, viscosity and bubble vapor volume are
                                ' always replaced by special flag 3, overriding anything read or
                                ' converted above.
                                If CurItemIndex = transFilePipeEnum.transFilePipeVisc Or CurItemIndex = transFilePipeEnum.transFilePipeVaporVolumeBubble Then
                                    If ComponentData.SystemData.ProjectFluid(1).FluidType = GlobalDeclarations.fluidType.ftypeLiquidWater Then
                                        CurSectionValues(RowCount) = Common_Mod.GetSpecialOutputFlags(3, False)
                                    End If
                                End If
                            Next Sec
                        End If
                    End With
                Next p
                'Find MaxMin values for FormattedNumber function
                Call CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(CurSectionValues, NumRows, MinWHAll, MaxWHAll)

                ' The second pass needs MinWHAll and MaxWHAll from the whole column, so
                ' FormattedNumber gives every row the same digit layout. It must walk pipes and
                ' sections in the same order, with the same ShowInOutput filter, as the first
                ' pass, or values land on the wrong rows.
                RowCount = 0
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    PipeTag = SolveMod.PipeIndexFromRow(p)
                    If GlobalDeclarations.PipeObj(PipeTag).ShowInOutput Then
                        For Sec = 1 To GlobalDeclarations.PipeObj(PipeTag).NumTransientOutputSections
                            RowCount += 1
                            If isMassFlowRateItem Then
                                ' Mass and flow items always use scientific notation with Digits
                                ' significant figures; Digits = 4 gives "0.000E+00". Every value
                                ' in this branch is formatted this way, special flags included.
                                OutTextY = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                TextCollector(RowCount).Append(Format(CurSectionValues(RowCount), OutTextY) & ControlChars.Tab)
                            Else
                                If CurSectionValues(RowCount) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                    TextCollector(RowCount).Append(FormattedNumber(CurSectionValues(RowCount), MinWHAll, MaxWHAll, ComponentData.OutputData.Digits) & ControlChars.Tab)
                                Else
                                    TextCollector(RowCount).Append(Common_Mod.GetSpecialOutputText(CurSectionValues(RowCount)) & ControlChars.Tab)
                                End If
                            End If
                        Next Sec
                    End If
                Next p
            End If
        Next ColNum

        ' When reading from the output file only, the file stays open for later reads.
        If Not UseOutputFileOnly Then TransOutFile.CloseFile(False)

        'In the case where we are not creating a whole new output table, re-initialize the grid and expand the rows appropriately.
        Err.Clear()
        ' From here on, errors are skipped instead of jumping to L2, so the grid is still filled
        ' row by row.
        On Error Resume Next

        With FORMOutput.GRD_TransientPipeOutput

            ' Suppress drawing of grid until completed
            .SupressDrawing = True
            .Tag = FORMOutput.GridTagPipeTransient

            For RowCount = 1 To NumRows
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowCount, 1, RowCount, .Cols - 1) = TextCollector(RowCount).ToString()
                .InitCellDataStructForRow(RowCount)
                ' RowData holds the pipe index for lookups from the grid.
                .RowData(RowCount) = PipeSectionTimeRowIndexList(RowCount)
                If RowCount > 1 Then
                    ' The first row of each pipe, where the pipe number differs from the row
                    ' above, gets a thick top border and becomes an outline node. The rows below
                    ' it up to the next pipe fold under it. Row 1 is always a node.
                    If PipeSectionNumRowIndexList(RowCount) <> PipeSectionNumRowIndexList(RowCount - 1) Then
                        ' Mark destinction between new section start
                        .DrawTopBorder(RowCount, 0, RowCount, ColCount, 2)
                        .IsSubtotal(RowCount) = True
                    Else
                        .IsSubtotal(RowCount) = False
                    End If
                Else
                    .IsSubtotal(RowCount) = True
                End If
            Next RowCount
        End With

        ' Force the inadvertant update to the time slider
        If FirstCall Then FORMOutput.SLD_TransientGrid_Scroll(FORMOutput.SLD_TransientGrid, New System.EventArgs())

        'This sub sets the column headers
        DispPipeTransientResultHeaders(ColIndex, ColUnits, PipeSectionNumStringList)

        ' Perform collapse operation depending on whether this is new and which conditions are true
        If FirstCall Then
            ' Initially collapse grid and propagate status to all collapsed nodes
            CommonControls.CollapseEntireGrid(FORMOutput.GRD_TransientPipeOutput)
            FORMOutput.GRD_TransientPipeOutput.GridCollapsed = True
        Else
            ' Restore previous row collapse states and expand column header width beyond shortest text
            For RowCount = 1 To NumRows
                FORMOutput.GRD_TransientPipeOutput.IsCollapsed(RowCount) = isCollapsedRowIndexList(RowCount)
            Next
            Dim HeaderExtraHeight As Integer = 3
            ' Each call with FirstCall False adds another 3 to the header row height.
            FORMOutput.GRD_TransientPipeOutput.RowHeight(0) = FORMOutput.GRD_TransientPipeOutput.RowHeight(0) + HeaderExtraHeight
        End If

        ' Scroll to top of pane, left of scroll bars to input row 0 and col 0 (MaxMin)
        ' Turn off selection
        With FORMOutput.GRD_TransientPipeOutput
            ' -1 clears the selection. Drawing resumes only after all rows and headers are
            ' written.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .SupressDrawing = False
            .Visible = True
        End With


        Exit Sub

L2:
        TransOutFile.CloseFile(False)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes the header row and the row labels of the per-section grid. ColOutType and ColUnits
    ''' are 1-based per grid column; RowPipeNumText is 1-based per row.
    ''' </summary>
    Private Sub DispPipeTransientResultHeaders(ColOutType() As Integer, ColUnits() As String, RowPipeNumText() As String)
        Dim ColCount As Integer, RowCount As Long
        Dim MaxCol As Integer
        Dim MaxRow As Long
        Dim UnitIndex As Integer
        Dim WrapHead1 As Integer
        Dim WrapHead2 As Integer
        Dim TransParam As transFilePipeEnum

        Err.Clear()
        On Error Resume Next

        With FORMOutput.GRD_TransientPipeOutput
            'Initialize some variables denoting the extent of the grid
            MaxRow = .Rows - 1
            MaxCol = .Cols - 1

            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            'Set up the headers across the top
            For ColCount = 1 To MaxCol
                TransParam = ColOutType(ColCount)
                .Col = ColCount
                .Row = 0

                ' With wrapping on, the column is sized empty and then with the bare name. If the
                ' name alone widens the column, the three-line header with units is used;
                ' otherwise the one-line form is.
                If ComponentData.OutputData.WrapHeaders = 0 Then
                    .Text = ComponentData.PipeTransOutputParams(ColOutType(ColCount)).HeaderText(ColUnits(ColCount))
                Else
                    .Text = ""
                    .AutoSizeCol(ColCount)
                    WrapHead1 = FORMOutput.GRD_TransientPipeOutput.ColumnCollection(.Col).Width
                    .Text = ComponentData.PipeTransOutputParams(ColOutType(ColCount)).HeaderNoUnits
                    .AutoSizeCol(ColCount)
                    WrapHead2 = FORMOutput.GRD_TransientPipeOutput.ColumnCollection(.Col).Width
                    If WrapHead2 > WrapHead1 Then
                        .Text = ComponentData.PipeTransOutputParams(ColOutType(ColCount)).HeaderText3Lines(ColUnits(ColCount))
                    Else
                        .Text = ComponentData.PipeTransOutputParams(ColOutType(ColCount))(ColUnits(ColCount))
                    End If
                End If
                .AutoSizeCol(ColCount)
            Next ColCount

            'Now set the column data for the columns
            .ColData(0) = 0
            .AutoSizeRow(0)

            'Set the entire leftmost column for pipe tags, which will serve as row headers
            .Col = 0
            For RowCount = 1 To MaxRow
                .TextMatrix(RowCount, 0) = RowPipeNumText(RowCount)
            Next RowCount
            SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            .AutoSizeCol(0)
            For ColCount = 1 To MaxCol
                SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ColCount, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                With ComponentData.PipeTransOutputParams(ColOutType(ColCount))
                    If .UnitType >= 0 Then
                        UnitIndex = Units_Mod.GetUnitIndex(.UnitType, ColUnits(ColCount))
                    Else
                        UnitIndex = -1
                    End If
                End With
                ' ColData holds the output unit index, or -1 when the parameter has no unit type.
                .ColData(ColCount) = UnitIndex
            Next ColCount
        End With
    End Sub

    ''' <summary>
    ''' One row per shown pipe, with six columns per max/min parameter, read from the transient
    ''' results file.
    ''' </summary>
    Friend Sub DispPipeTransientMaxMinSummary()

        ' Display the transient out data for the pipe file only.
        ' This subroutine uses the Transient Output file for input.  The file is closed during the run.

        Dim PipeIndex As Integer, PipeLoop As Integer, PipeTag As Integer
        Dim RowCount As Long, RowIndex As Long, ColCount As Integer
        Dim Text2 As String
        Dim ColIndex() As Integer
        Dim ColUnits() As String
        Dim PipeIndexText() As String
        Dim CurSection As Long
        Dim PipeZIndexList() As Integer
        Dim GridColCount As Integer
        Dim isCollapsedRowIndexList() As String
        Dim MinWHAll As Double
        Dim MaxWHAll As Double
        Dim UnitIndex As Integer
        Dim WrapHead1 As Integer
        Dim WrapHead2 As Integer

        ' Same error handling as the per-section grid: L1 closes the file unless EXE_Mode and
        ' ErrorTrap switch to Resume Next.
        On Error GoTo L1
        FORMMDI.displayStatus("Preparing Output -- Pipe Max/Min Summary Results")
        If EXE_Mode And ErrorTrap Then
            On Error Resume Next
        End If

        GridColCount = 0
        ReDim ColIndex(ComponentData.OutputData.NumPipeTransParamsUsed * 6) ' Appropriated for Max(Value), Time(Max(Value)), Max(Location), Min(Value), Time(MIn(Value)), Min(Location)
        ReDim ColUnits(ComponentData.OutputData.NumPipeTransParamsUsed * 6)

        'Setup information -- How many columns are needed and what parameters will be shown
        For CurColumn As Integer = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
            ' Updated for Serial / Parallel Solver Core Integration
            If IsPipeParamMaxMin(ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID) Then
                Dim storeOutput As Boolean
                ' SSL-only parameters appear only in settling slurry mode.
                If IsPipeTransParamSSLOnly(ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID) Then
                    If IsSettlingSlurryMode() Then
                        storeOutput = True
                    Else
                        storeOutput = False
                    End If
                Else
                    storeOutput = True
                End If

                If storeOutput Then
                    'increment the GridColCount by 6 for Max and Min output in the table
                    GridColCount = GridColCount + 6
                    ColIndex(GridColCount - 5) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 4) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 3) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 2) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 1) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColUnits(GridColCount - 5) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 4) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 3) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 2) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 1) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ' TransMaxMinGridCol records the first of the six columns, or 0 when the
                    ' parameter is not in this table.
                    ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = (GridColCount - 5)
                Else
                    ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = 0
                End If
            Else
                ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = 0
            End If
        Next

        'Set the number of rows needed in the output table
        RowCount = 0
        For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
            If GlobalDeclarations.PipeObj(PipeLoop).ShowInOutput Then
                RowCount = RowCount + 1
            End If
        Next

        'Set the arrays that contain the number strings that identify each row
        ReDim PipeZIndexList(RowCount), PipeIndexText(RowCount)
        RowCount = 0

        Dim NumNonOutputPipes As Integer = 0
        Dim NonOutputPipeZIndexList() As Integer
        For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
            PipeIndex = SolveMod.PipeIndexFromRow(PipeLoop)
            If GlobalDeclarations.PipeObj(PipeIndex).ShowInOutput Then
                RowCount = RowCount + 1
                ' Rows are labelled with the pipe tag from PipeTagArray. PipeIndexFromTag turns it
                ' back into the index stored as RowData.
                PipeZIndexList(RowCount) = SolveMod.PipeTagArray(PipeLoop)
                PipeIndexText(RowCount) = Format(PipeZIndexList(RowCount), "###0")
            Else
                NumNonOutputPipes += 1
                ReDim Preserve NonOutputPipeZIndexList(NumNonOutputPipes)
                NonOutputPipeZIndexList(NumNonOutputPipes) = PipeIndex
            End If
        Next PipeLoop
        ' RowCount becomes the number of shown pipes plus one, which is the grid's row count
        ' including the header. With 5 shown pipes the grid has 6 rows and data fills rows 1 to 5.
        RowCount = RowCount + 1


        'Now initialize the table
        If GridColCount = 0 Then Exit Sub

        With FORMOutput.GRD_TransientPipeMaxMin
            .Tag = FORMOutput.GridTagPipeMaxMinSummary
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            .Visible = False
            .Rows = 1
            ' RowCount 1 means no pipe is shown. The grid stays small and disabled and no tab page
            ' is added.
            If RowCount = 1 Then
                .Height = 15
                .Enabled = False
                Exit Sub
            End If

            'Considering this was allocated to the proper dimensions to hold the Transient Pipe Output earlier, it freaking died with an out of memory error here.  Must 
            'have been retained memory holding the output from the previous operator.  The array was reallocated to this size so that pipe output will not fail in the
            'future as the string collector will take care of containing the loop results.  --> Make sure the memory allocated is not excessive, like if there are 90
            'strings worth of 10000 characters each.  Not a likely thing, to be honest.
            ReDim isCollapsedRowIndexList(RowCount)

            .Cols = GridColCount + 1
            .Enabled = True
        End With

        'Create the table in the notebook and assign it as the Output Document
        With FORMOutput.TAB_PipeOutput
            .Visible = False
            Dim TransientMaxMinPage As New AFTTabPage With {
                .Name = "Transient_MaxMin_Table",
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Max/Min", "", "", "", "", "", ""),
                .Tag = CStr(ComponentData.OutputTabIndexEnum.iOutputTab_TransMaxMin)}
            TransientMaxMinPage.Controls.Add(FORMOutput.GRD_TransientPipeMaxMin)
            TransientMaxMinPage.BackColor = System.Drawing.SystemColors.Control
            .TabPages.Add(TransientMaxMinPage)
        End With

        'First open the transient output file for the high transient output results
        TransOutFile.OpenFile(False, -1, False, False)
        If Not TransOutFile.FileIsOpen Then Exit Sub

        Dim MaxWHOverall() As Double
        Dim TrueWHOverall() As Double
        Dim MaxWHxTime() As Long
        Dim CnvFac As Single
        Dim MaxMinWH As MaxMinEnum
        Dim primaryUnits As String
        Dim OutText2 As String
        Dim CurIndex As transFilePipeEnum
        Dim PercentMaxMinPipeVaporVolume As Boolean
        Dim primaryUnitType As Integer
        Dim TimeUnits As String = Nothing
        Dim IsMassOrFlowRateItem As Boolean

        ReDim MaxWHOverall(RowCount), TrueWHOverall(RowCount), MaxWHxTime(RowCount)
        ' Per row: the extreme value, the station where it occurred, and the time it occurred in
        ' TimeUnits.
        TimeUnits = ComponentData.TransientControl.TimeUnits
        For ColCount = 1 To GridColCount Step 3 'Three columns (value, time, station) for each of the Max and Min output in the table
            'Set the index for this time and admin the max and min output
            CurIndex = ColIndex(ColCount)
            IsMassOrFlowRateItem = CurIndex = transFilePipeEnum.transFilePipeWm OrElse CurIndex = transFilePipeEnum.transFilePipePm OrElse CurIndex = transFilePipeEnum.transFilePipeVm
            primaryUnits = ColUnits(ColCount)
            If UnitsExist(primaryUnits) Then
                primaryUnitType = GetUnitFamilyIndexFromUnitName(primaryUnits)
                ' The following transplants the logic from the GetMaxMinPipeVar and GetMaxMinPipeTrans functions
                If primaryUnitType = UnitConstants.UnitFamilies.Pressure Then
                    If IsPressAbsolute(UnitFamily(primaryUnitType).BaseUnit) And IsPressAbsolute(primaryUnits) Then
                        CnvFac = Units_Mod.ConvertPressure(1, UnitFamily(primaryUnitType).BaseUnit, primaryUnits, -1.0F)
                    Else
                        CnvFac = -1.0F
                    End If
                ElseIf primaryUnitType = UnitConstants.UnitFamilies.Temperature Then
                    CnvFac = -1.0F
                Else
                    If CurIndex = transFilePipeEnum.transFilePipeIm Then
                        CnvFac = Units_Mod.Convert_From_FtPerFt(primaryUnits)
                    Else
                        CnvFac = Units_Mod.GetConversionFactor(primaryUnitType, UnitFamily(primaryUnitType).BaseUnit, primaryUnits)
                    End If
                End If
            Else
                CnvFac = 1.0F
            End If

            ' Each parameter owns two triples of value, time and station: the first for the
            ' maximum, the second for the minimum. (ColCount + 2) \ 3 numbers the triples, giving
            ' 1 for column 1, 2 for column 4 and 3 for column 7. Odd triples read maxima and even
            ' triples read minima.
            If CommonNumbers.IsEvenNumber((ColCount + 2) \ 3) Then
                MaxMinWH = MaxMinEnum.MinFlag
            Else
                MaxMinWH = MaxMinEnum.MaxFlag
            End If
            'Check to see if the pipe vapor volume data needs to be converted to percents if the MaxMin data was requested as a percent
            PercentMaxMinPipeVaporVolume = False
            If CurIndex = transFilePipeEnum.transFilePipeVaporVolume And MaxMinWH = MaxMinEnum.MinFlag Then
                ' Bypass unwanted conversion and reversal of extrememes MaxMinWH value expected for maximum in this circumstance
                PercentMaxMinPipeVaporVolume = True
                MaxMinWH = MaxMinEnum.MaxFlag
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Now run through all the pipes in turn to obtain the output -- must be two separate loops because the solution
            ' for parameters in all pipes at a particular MaxMin Section and time must first be known to find the max of all
            ' MaxMin values
            '-------------------------------------------------------------------------------------------------------------------------
            ' Determine the selected MaxMin locations in each pipe in turn
            RowIndex = 0
            For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
                PipeTag = SolveMod.PipeIndexFromRow(PipeLoop)
                With GlobalDeclarations.PipeObj(PipeTag)
                    If .ShowInOutput Then
                        RowIndex += 1
                        ' Obtain either the actual MaxMin or time averaged MaxMin values, depending on the model - the final time averaged values
                        ' are output after all the min/max values exist for all output rows (pipes in the main solution or TRANSIENT_PIPE sections in the net solutions)
                        If CnvFac < 0.0F Then
                            ' With a negative CnvFac the file is asked for the value directly in
                            ' primaryUnits. Otherwise it returns base units ("None") and the value
                            ' is scaled below. In both cases CurSection, as it stands after the
                            ' call, is stored as the station.
                            MaxWHOverall(RowIndex) = TransOutFile.GetMaxMinWHValueOverall(CurIndex, .Number, CurSection, MaxMinWH, primaryUnits, False)
                            MaxWHxTime(RowIndex) = CurSection
                            TrueWHOverall(RowIndex) = TransOutFile.GetMaxMinTransWHSummaryValueTime(CurIndex, .Number, CurSection, MaxMinWH, TimeUnits, False)
                        Else
                            ' Obtain the values at output file location
                            MaxWHOverall(RowIndex) = TransOutFile.GetMaxMinWHValueOverall(CurIndex, .Number, CurSection, MaxMinWH, "None", True)
                            MaxWHxTime(RowIndex) = CurSection
                            TrueWHOverall(RowIndex) = TransOutFile.GetMaxMinTransWHSummaryValueTime(CurIndex, .Number, CurSection, MaxMinWH, TimeUnits, False)
                        End If

                        ' For vapor volume in the Min triple, the maximum is divided by one
                        ' section's volume and shown as a percent. That volume is total length
                        ' times reduced area over NSections. With 100 ft, 0.5 ft² and 10 sections
                        ' a section holds 5 ft³, so 0.5 ft³ shows as 10, and as 20 at station 0 or
                        ' the last station.
                        If PercentMaxMinPipeVaporVolume Then
                            'Calculate the SystemVolume of this pipe and complete the conversion from percents
                            MaxWHOverall(RowIndex) = MaxWHOverall(RowIndex) / ((.LengthTotalFeet * .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) / .NSections) * 100
                            ' CnvFac is set to 1 so the percent is not rescaled below. It stays 1
                            ' for the remaining pipes of this triple and is recomputed only at the
                            ' next triple.
                            CnvFac = 1.0F
                            ' Extremes can be either 0.0 or end of pipe for maximum at end node caused by momentum in flow, use only actual maximum, not
                            ' systematically adjusted SSLFlag values.
                            If CurSection = 0 Or CurSection = .NSections Then
                                MaxWHOverall(RowIndex) = 2 * MaxWHOverall(RowIndex)
                            End If
                        End If

                        ' A CnvFac of 1 leaves the value alone and a positive one scales it. A
                        ' negative one means the file already returned display units.
                        If CnvFac = 1.0F Then
                            'Do nothing
                        ElseIf CnvFac > 0.0F Then
                            MaxWHOverall(RowIndex) = CnvFac * MaxWHOverall(RowIndex)
                        Else
                            ' The code for absolute pressures was here, but is not safe as ambient values change along the pipe now
                        End If
                        'Correct for other special cases
                        If CurIndex = transFilePipeEnum.transFilePipeVaporVolume And MaxMinWH = MaxMinEnum.MinFlag Then
                            MaxWHOverall(RowIndex) = MaxWHOverall(RowIndex) / (.LengthTotalFeet * .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) * 100
                        End If
                    End If
                End With
            Next PipeLoop

            ' Find the overall max and min values in the given row
            Call CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(MaxWHOverall, RowCount - 1, MinWHAll, MaxWHAll)

            ' Go through as many strings as needed for the given pipe to report the MaxWH values
            RowIndex = 0
            For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
                PipeTag = SolveMod.PipeIndexFromRow(PipeLoop)
                If GlobalDeclarations.PipeObj(PipeTag).ShowInOutput Then
                    RowIndex = RowIndex + 1
                    ' When the value's magnitude exceeds the threshold's magnitude, all three
                    ' cells of the triple get N/A. This keeps the tab-separated string in step
                    ' with the grid columns.
                    If Math.Abs(MaxWHOverall(RowIndex)) > Math.Abs(Common_Mod.GetSpecialOutputFlags(0, True)) Then
                        'This is a special flag and just admin the special flag to the file
                        isCollapsedRowIndexList(RowIndex) = isCollapsedRowIndexList(RowIndex) & _
                                                        Common_Mod.GetSpecialOutputTextNA() & ControlChars.Tab & _
                                                         Common_Mod.GetSpecialOutputTextNA() & ControlChars.Tab & _
                                                         Common_Mod.GetSpecialOutputTextNA() & ControlChars.Tab
                    Else
                        If IsMassOrFlowRateItem Then
                            OutText2 = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                            isCollapsedRowIndexList(RowIndex) = isCollapsedRowIndexList(RowIndex) & Format(MaxWHOverall(RowIndex), OutText2) & ControlChars.Tab
                        Else
                            isCollapsedRowIndexList(RowIndex) = isCollapsedRowIndexList(RowIndex) & FormattedNumber(MaxWHOverall(RowIndex), MinWHAll, MaxWHAll, ComponentData.OutputData.Digits) & ControlChars.Tab
                        End If
                        'No Matter what, always show the maximum time when MaxWHOverall first occurred!
                        isCollapsedRowIndexList(RowIndex) = isCollapsedRowIndexList(RowIndex) & FormattedNumber(TrueWHOverall(RowIndex), TrueWHOverall(RowIndex), TrueWHOverall(RowIndex), ComponentData.OutputData.Digits) & ControlChars.Tab
                        'MaxWHxTime holds the section at which the value occurred
                        isCollapsedRowIndexList(RowIndex) = isCollapsedRowIndexList(RowIndex) & CStr(MaxWHxTime(RowIndex)) & ControlChars.Tab
                    End If
                End If
            Next PipeLoop
        Next ColCount

        'If not using the "Read from Output Only" option then close the tranient file
        If Not UseOutputFileOnly Then TransOutFile.CloseFile(False)

        'Now write the data to the table
        Err.Clear()
        On Error Resume Next

        With FORMOutput.GRD_TransientPipeMaxMin
            ' The grid has RowCount rows: the header plus one per shown pipe.
            .Rows = RowCount
            'only one string is collected per row or no collection is needed for output file post processing
            For RowIndex = 1 To RowCount - 1
                ' Each row's text is one tab-separated string holding value, time and station for
                ' every parameter, in column order.
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowIndex, 1, RowIndex, .Cols - 1) = isCollapsedRowIndexList(RowIndex)
                .InitCellDataStructForRow(RowIndex)
                ' RowData holds the pipe index, which is what GetMaxMinRow matches.
                .RowData(RowIndex) = Workspace_Mod.PipeIndexFromTag(PipeZIndexList(RowIndex))
            Next
            .Row = 1
            .RowSel = 1
            .Col = 1
            .ColSel = 1

            For ColCount = 1 To GridColCount Step 3

                'Establish the max and min conditions for this column pair
                CurIndex = ColIndex(ColCount)
                ' Uses the same triple rule as the data pass, so each header matches the values
                ' beneath it.
                If CommonNumbers.IsEvenNumber((ColCount + 2) \ 3) Then
                    MaxMinWH = MaxMinEnum.MinFlag
                Else
                    MaxMinWH = MaxMinEnum.MaxFlag
                End If

                ' Attach special left border for Min/Max columns 
                If ColCount > 1 Then
                    ' A thick border (2) before each Max triple separates parameters. A thin one
                    ' (1) separates a parameter's Max and Min triples.
                    If MaxMinWH = MaxMinEnum.MaxFlag Then
                        .DrawLeftBorder(0, ColCount, .Rows - 1, ColCount, 2)
                    Else
                        .DrawLeftBorder(0, ColCount, .Rows - 1, ColCount, 1)
                    End If
                End If

                PercentMaxMinPipeVaporVolume = False
                ' The vapor volume Min triple is headed "Max. Pct." to match its percent values,
                ' and its unit parenthetical is stripped.
                If CurIndex = transFilePipeEnum.transFilePipeVaporVolume And MaxMinWH = MaxMinEnum.MinFlag Then
                    'Allow the display of the percentages for the Max values of pipe vapor volume as percentages
                    PercentMaxMinPipeVaporVolume = True
                    Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                Else
                    If MaxMinWH = MaxMinEnum.MinFlag Then
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                    Else
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    End If
                End If
                Text2 = Text2 & " "
                .Col = ColCount
                .Row = 0

                If ComponentData.OutputData.WrapHeaders = 0 Then
                    OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderText(ColUnits(ColCount))
                    If PercentMaxMinPipeVaporVolume Then _
                    OutText2 = RemoveEndParentheticalString(OutText2)
                    .Text = OutText2
                Else
                    .Text = ""
                    .AutoSizeCol(.Col)
                    WrapHead1 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    .Text = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderNoUnits
                    .AutoSizeCol(ColCount)
                    WrapHead2 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    If WrapHead2 > WrapHead1 Then
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderText3Lines(ColUnits(ColCount))
                        If PercentMaxMinPipeVaporVolume Then OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2
                    Else
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount))(ColUnits(ColCount))
                        If PercentMaxMinPipeVaporVolume Then OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2
                    End If
                End If
                .AutoSizeCol(.Col)
                Dim PercentMaxMinUnits As String = .Text
                ' The time and station headers drop the parameter's units. The time header gets
                ' "Time" and the transient time unit.
                .Col = .Col + 1
                If ComponentData.OutputData.WrapHeaders = 0 Then
                    OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 1)).HeaderText("None")
                    OutText2 = RemoveEndParentheticalString(OutText2)
                    .Text = OutText2 & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & " " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                Else
                    .Text = ""
                    .AutoSizeCol(.Col)
                    WrapHead1 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 1)).HeaderNoUnits
                    .Text = OutText2 & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & " "
                    .AutoSizeCol(ColCount + 1)
                    WrapHead2 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    If WrapHead2 > WrapHead1 Then
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 1)).HeaderText3Lines("None")
                        OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2 & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") &
                                " " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                    Else
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 1))("None")
                        OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2 & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") &
                                " " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                    End If
                End If
                .AutoSizeCol(.Col)
                .Col = .Col + 1
                If ComponentData.OutputData.WrapHeaders = 0 Then
                    OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 2)).HeaderText("None")
                    OutText2 = RemoveEndParentheticalString(OutText2)
                    .Text = OutText2 & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "") & " "
                Else
                    OutText2 = ""
                    .AutoSizeCol(.Col)
                    WrapHead1 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 2)).HeaderNoUnits
                    .Text = OutText2 & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "") & " "
                    .AutoSizeCol(.Col)
                    WrapHead2 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    If WrapHead2 > WrapHead1 Then
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 2)).HeaderText3Lines("None")
                        OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2 & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "")
                    Else
                        OutText2 = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount + 2))("None")
                        OutText2 = RemoveEndParentheticalString(OutText2)
                        .Text = OutText2 & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Station", "", "", "", "", "", "")
                    End If
                End If
                .AutoSizeCol(.Col)
            Next ColCount
            .ColData(0) = 0
            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
            .AutoSizeRow(0)

            '------------------------------------------------------------------------------------------------------------------------------

            'Set the entire leftmost column for pipe tags, which will serve as row headers
            .Col = 0
            ' Row labels go in column 0 for rows 1 to RowCount - 1.
            For PipeLoop = 1 To RowCount - 1
                .Row = PipeLoop
                .Text = PipeIndexText(PipeLoop)
                .AutoSizeRow(PipeLoop)
            Next PipeLoop
            SetGridColAlignment(FORMOutput.GRD_TransientPipeMaxMin, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            .AutoSizeCol(0)
            For ColCount = 1 To GridColCount
                SetGridColAlignment(FORMOutput.GRD_TransientPipeMaxMin, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ColCount, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                With ComponentData.PipeTransOutputParams(ColIndex(ColCount))
                    If .UnitType >= 0 Then
                        UnitIndex = Units_Mod.GetUnitIndex(.UnitType, ColUnits(ColCount))
                    Else
                        UnitIndex = -1
                    End If
                End With
                .ColData(ColCount) = UnitIndex
            Next ColCount

            ' Scroll to top of pane, left of scroll bars to input row 0 and col 1 (MaxMin)
            ' Turn off selection
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
        End With

        Exit Sub

L1:
        TransOutFile.CloseFile(False)
        Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' One row per station of each shown pipe, with four columns per max/min parameter: max value,
    ''' time of max, min value, time of min.
    ''' </summary>
    Friend Sub DispPipeTransientMaxMinDetailed()
        Dim PipeIndex As Integer, PipeLoop As Integer, PipeTag As Integer, Sec As Long
        Dim RowCount As Long, RowIndex As Long, ColCount As Integer, ColIndex() As Integer
        Dim ColUnits() As String
        Dim TransParam As transFilePipeEnum
        Dim UnitLabel As String
        Dim UnitIndex As Integer
        Dim ColUnitIndex As Integer
        Dim CnvFac As Single
        Dim MaxWHAll As Double
        Dim MinWHAll As Double
        Dim MaxMaxFlag As Boolean
        Dim isMassFlowRateItem As Boolean
        Dim IsTimeColumn As Boolean
        Dim MaxMinWH As MaxMinEnum
        Dim SectionAmbientPress As Single
        Dim WrapHead1 As Integer
        Dim WrapHead2 As Integer
        Dim Text2 As String, OutText2 As String
        Dim GridColCount As Integer
        Dim NumRows As Long
        Dim isCollapsedRowIndexList() As String

        ' Same error handling: L2 closes the file unless EXE_Mode and ErrorTrap switch to Resume
        ' Next.
        On Error GoTo L2
        FORMMDI.displayStatus("Preparing Output -- Pipe Max/Min Detailed Results")
        Dim PipeSectionNumRowIndexList() As Integer, PipeSectionNumStringList() As String, CurNumStart As Long
        ' Determine total number of pipe time sections
        NumRows = TotalNumberOfSectionsMaxMin(True)
        ReDim PipeSectionNumRowIndexList(NumRows),
              PipeSectionNumStringList(NumRows)

        If EXE_Mode And ErrorTrap Then
            On Error Resume Next
        End If

        'Figure the number of columns and the number of parameters to be shown
        GridColCount = 0
        ReDim ColIndex(ComponentData.OutputData.NumPipeTransParamsUsed * 4) ' Appropriated for Max(Value), Max(Location in Time), Min(Value), Min(Location in Time)
        ReDim ColUnits(ComponentData.OutputData.NumPipeTransParamsUsed * 4)
        For CurColumn As Integer = 1 To ComponentData.OutputData.NumPipeTransParamsUsed
            ' Updated for Serial / Parallel Solver Core Integration
            If IsPipeParamMaxMin(ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID) Then

                Dim storeOutput As Boolean
                If IsPipeTransParamSSLOnly(ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID) Then
                    If IsSettlingSlurryMode() Then
                        storeOutput = True
                    Else
                        storeOutput = False
                    End If
                Else
                    storeOutput = True
                End If

                If storeOutput Then
                    'increment the ColCount by 4 for Max and Min Values with Locations in time
                    GridColCount = GridColCount + 4
                    ' Perform the next operation for all four columns
                    ColIndex(GridColCount - 3) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 2) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount - 1) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColIndex(GridColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).ParamID
                    ColUnits(GridColCount - 3) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 2) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount - 1) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ColUnits(GridColCount) = ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).OutputDisplayUnits
                    ' TransMaxMinGridCol records the first of the four columns, or 0 when the
                    ' parameter is not in this table.
                    ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = (GridColCount - 3)
                Else
                    ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = 0
                End If
            Else
                ComponentData.OutputData.DisplayOrderPipeTrans(CurColumn).TransMaxMinGridCol = 0
            End If
        Next

        'Determine how many rows will be needed in the output table
        RowCount = 0
        CurNumStart = 0
        ' Each shown pipe takes NSections + 1 rows, for stations 0 through NSections. A pipe
        ' numbered 12 with 4 sections starting at row 1 fills rows 1 to 5, labelled "12 -- 0" to
        ' "12 -- 4", and the next pipe starts at row 6. NumRows from TotalNumberOfSectionsMaxMin
        ' must equal this total.
        For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
            PipeIndex = SolveMod.PipeIndexFromRow(PipeLoop)
            If GlobalDeclarations.PipeObj(PipeIndex).ShowInOutput Then
                'Accumulate number of total rows
                RowCount = RowCount + 1
                'Establish a unique time index for item in the transient outputs, and store it for later reference
                For RowIndex = RowCount To RowCount + GlobalDeclarations.PipeObj(PipeIndex).NSections
                    PipeSectionNumRowIndexList(RowIndex) = GlobalDeclarations.PipeObj(PipeIndex).Number
                    ' The station number is the distance from the pipe's first row, RowIndex -
                    ' RowCount.
                    PipeSectionNumStringList(RowIndex) = Format(PipeSectionNumRowIndexList(RowCount), "###0") & " -- " & CStr(RowIndex - RowCount)
                Next
                RowCount = RowCount + GlobalDeclarations.PipeObj(PipeIndex).NSections
            End If
        Next PipeLoop

        'Now initialize the table
        If GridColCount = 0 Then Exit Sub
        With FORMOutput.GRD_TransientPipeMaxMin
            .Tag = FORMOutput.GridTagPipeMaxMinSummary
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            .Visible = False
            .Rows = 1
            ' With no rows, the grid is disabled and the routine leaves before the tab page is
            ' added or the file is read.
            If NumRows = 0 Then
                .Height = 225
                .Enabled = False
                Exit Sub
            End If

            ReDim isCollapsedRowIndexList(NumRows)

            .Cols = GridColCount + 1
            .Enabled = True
        End With

        'Create the table in the notebook and assign it as the Output Document
        With FORMOutput.TAB_PipeOutput
            .Visible = False
            Dim TransientMaxMinPage = New AFTTabPage With {
                .Name = "Transient_MaxMin_Table",
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient Max/Min", "", "", "", "", "", ""),
                .Tag = CStr(ComponentData.OutputTabIndexEnum.iOutputTab_TransMaxMin)}
            TransientMaxMinPage.Controls.Add(FORMOutput.GRD_TransientPipeMaxMin)
            TransientMaxMinPage.BackColor = System.Drawing.SystemColors.Control
            .TabPages.Add(TransientMaxMinPage)
        End With

        'First open the transient output file for the high transient output results
        TransOutFile.OpenFile(False, -1, False, False)
        If Not TransOutFile.FileIsOpen Then Exit Sub

        ' Each column is filled separately. MaxMinWHvalue is declared inside this loop, so every
        ' column starts from a fresh zeroed array of NumRows + 1 entries.
        For ColCount = 1 To GridColCount
            'Set the type of parameter for this time
            TransParam = ColIndex(ColCount)
            MaxMaxFlag = False
            isMassFlowRateItem = TransParam = transFilePipeEnum.transFilePipeWm OrElse TransParam = transFilePipeEnum.transFilePipePm OrElse TransParam = transFilePipeEnum.transFilePipeVm

            'Set the MaxMinWH by admining the type (max or min) to MaxMinWH argument of the function; even columns hold the time of the value
            If CommonNumbers.IsEvenNumber(CLng(ColCount)) Then
                ' Even columns hold times, and ColCount \ 2 picks the half of the four-column
                ' group. Column 2 gives 1 (odd, time of max), column 4 gives 2 (even, time of
                ' min), and column 6 gives 3, the time of max for the next parameter.
                IsTimeColumn = True
                If CommonNumbers.IsEvenNumber(ColCount \ 2) Then
                    MaxMinWH = MaxMinEnum.MinFlag
                Else
                    MaxMinWH = MaxMinEnum.MaxFlag
                End If
            Else
                IsTimeColumn = False
                'Check to see if the pipe vapor volume data needs to be converted to percents if the MaxMin data was requested as a percent
                If TransParam = transFilePipeEnum.transFilePipeVaporVolume Then
                    ' Vapor volume always reads maxima, in both value slots. The second slot is
                    ' only marked to be shown as a percentage: column 3 gives (3+1)\2 = 2, even,
                    ' so MaxMaxFlag is set.
                    MaxMinWH = MaxMinEnum.MaxFlag
                    If CommonNumbers.IsEvenNumber((ColCount + 1) \ 2) Then
                        'Allow the display of the percentages for the Max values of pipe vapor volume as percentages
                        MaxMaxFlag = True
                    End If
                Else
                    ' Other value columns map through (ColCount + 1) \ 2. Column 1 gives 1 (odd,
                    ' maximum), column 3 gives 2 (even, minimum), and column 5 gives 3, the
                    ' maximum of the next parameter.
                    If CommonNumbers.IsEvenNumber((ColCount + 1) \ 2) Then
                        MaxMinWH = MaxMinEnum.MinFlag
                    Else
                        MaxMinWH = MaxMinEnum.MaxFlag
                    End If
                End If
            End If

            'Initialize the array of max and min WH values
            Dim MaxMinWHvalue(NumRows) As Double

            'Obtain the max and min values for the pipes that contain the required max or min results
            If Not IsTimeColumn Then
                UnitLabel = ColUnits(ColCount)
                If UnitsExist(UnitLabel) Then
                    UnitIndex = Units_Mod.GetUnitFamilyIndexFromUnitName(UnitLabel)
                    If UnitIndex = UnitConstants.UnitFamilies.Pressure Then
                        If IsPressAbsolute(UnitFamily(UnitIndex).BaseUnit) And IsPressAbsolute(UnitLabel) Then
                            CnvFac = Units_Mod.ConvertPressure(1, UnitFamily(UnitIndex).BaseUnit, UnitLabel, -1.0F)
                        Else
                            CnvFac = -1.0F
                        End If
                    ElseIf UnitIndex = UnitConstants.UnitFamilies.Temperature Then
                        'Will be temperature differences in a Transient Results file
                        CnvFac = -1.0F
                    Else
                        If TransParam = transFilePipeEnum.transFilePipeIm Then
                            CnvFac = Units_Mod.Convert_From_FtPerFt(UnitLabel)
                        Else
                            CnvFac = Units_Mod.GetConversionFactor(UnitIndex, UnitFamily(UnitIndex).BaseUnit, UnitLabel)
                        End If
                    End If
                Else
                    CnvFac = 1
                End If
            Else
                ' Time columns use a plain factor from the base time unit to the transient time
                ' unit. Their values are requested in "None" and scaled here.
                UnitLabel = ComponentData.TransientControl.TimeUnits
                UnitIndex = UnitConstants.UnitFamilies.Time
                CnvFac = Units_Mod.GetConversionFactor(UnitIndex, UnitFamily(UnitIndex).BaseUnit, UnitLabel)
            End If

            RowCount = 0
            For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
                PipeIndex = SolveMod.PipeIndexFromRow(PipeLoop)
                With GlobalDeclarations.PipeObj(PipeIndex)
                    If .ShowInOutput Then
                        For Sec = 0 To .NSections
                            RowCount = RowCount + 1
                            If Not IsTimeColumn Then
                                MaxMinWHvalue(RowCount) = TransOutFile.GetMaxMinTransWHSummaryValue(TransParam, .Number, Sec, MaxMinWH, "None", True)
                            Else
                                MaxMinWHvalue(RowCount) = TransOutFile.GetMaxMinTransWHSummaryValueTime(TransParam, .Number, Sec, MaxMinWH, "None", False)
                            End If
                            ' Same percent rule as the summary table: the value is divided by one
                            ' section's volume and multiplied by 100, then doubled at stations 0
                            ' and NSections. With a 5 ft³ section, a value of 0.5 gives 10, or 20
                            ' at an end station.
                            If MaxMaxFlag Then
                                'Calculate the SystemVolume of this pipe and complete the conversion from percents
                                MaxMinWHvalue(RowCount) = MaxMinWHvalue(RowCount) / ((.LengthTotalFeet * .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) / .NSections) * 100
                                ' CnvFac set to 1 keeps the percent unscaled. It stays 1 for every
                                ' later row of this column, because CnvFac is only recomputed at
                                ' the top of the next column.
                                CnvFac = 1.0F
                                'Correct for End-section = 0.0
                                If Sec = 0 Or Sec = .NSections Then
                                    MaxMinWHvalue(RowCount) = MaxMinWHvalue(RowCount) * 2
                                End If
                            End If
                            ' Special-flag values skip conversion so they can be printed as text.
                            If MaxMinWHvalue(RowCount) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                ' Pressure and temperature both carry CnvFac -1, so UnitIndex
                                ' decides which conversion applies.
                                If CnvFac = 1.0F Then
                                    'Do nothing
                                ElseIf CnvFac > 0.0F Then
                                    MaxMinWHvalue(RowCount) = CnvFac * MaxMinWHvalue(RowCount)
                                ElseIf UnitIndex = UnitConstants.UnitFamilies.Temperature Then
                                    'It will be a temperature difference, not actual temperature value from TransientResultsFile
                                    If TransParam = transFilePipeEnum.transFilePipeTemperatureSuperheat Then
                                        ' Superheat is a difference and scales by a delta factor
                                        ' with no offset.
                                        MaxMinWHvalue(RowCount) = MaxMinWHvalue(RowCount) * Units_Mod.Convert_From_DeltaRankine(UnitLabel)
                                    Else
                                        MaxMinWHvalue(RowCount) = Units_Mod.ConvertTemperature(MaxMinWHvalue(RowCount), UnitFamily(UnitIndex).BaseUnit, UnitLabel)
                                    End If
                                Else
                                    ' Note that pressures and vapor volume are loaded in gauge, so it must be converted back to absolute pressures
                                    If UseOutputFileOnly Then
                                        Dim PipeIndexVar As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, .Number, 0)
                                        SectionAmbientPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, TransOutFile.GetPipeZSecElev(PipeIndexVar, CInt(Sec)), 0)
                                    Else
                                        SectionAmbientPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, .ZSec(Sec), 0)
                                    End If
                                    ' The ambient pressure at the section elevation is handed to
                                    ' ConvertPressure. The elevation comes from the file when
                                    ' reading from the output file only, otherwise from ZSec.
                                    MaxMinWHvalue(RowCount) = Units_Mod.ConvertPressure(MaxMinWHvalue(RowCount), UnitFamily(UnitIndex).BaseUnit, UnitLabel, SectionAmbientPress)
                                End If
                            End If
                        Next Sec
                    End If
                End With
            Next PipeLoop

            'Search through all the pipes and examine the data in the array, admining it to the MaxMin data in the table
            If Not IsTimeColumn Then
                ' Time columns skip the range search; each time is formatted against itself as its
                ' own range.
                Call CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(MaxMinWHvalue, NumRows, MinWHAll, MaxWHAll)
            End If

            RowCount = 0
            For PipeLoop = 1 To GlobalDeclarations.MaxPipeIndex
                PipeTag = SolveMod.PipeIndexFromRow(PipeLoop)
                If GlobalDeclarations.PipeObj(PipeTag).ShowInOutput Then
                    For Sec = 0 To GlobalDeclarations.PipeObj(PipeTag).NSections
                        RowCount = RowCount + 1

                        'Now write to the grid

                        If isMassFlowRateItem Then
                            If Not IsTimeColumn Then
                                OutText2 = "0." & New String("0"c, ComponentData.OutputData.Digits - 1) & "E+00"
                                isCollapsedRowIndexList(RowCount) = isCollapsedRowIndexList(RowCount) & Format(MaxMinWHvalue(RowCount), OutText2) & ControlChars.Tab
                            Else
                                ' For mass and flow items, time columns use FormattedNumber while
                                ' value columns use scientific notation. No special-flag test is
                                ' made in this branch.
                                isCollapsedRowIndexList(RowCount) = isCollapsedRowIndexList(RowCount) & FormattedNumber(MaxMinWHvalue(RowCount), MaxMinWHvalue(RowCount), MaxMinWHvalue(RowCount), ComponentData.OutputData.Digits) & ControlChars.Tab
                            End If
                        Else
                            If MaxMinWHvalue(RowCount) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                If Not IsTimeColumn Then
                                    isCollapsedRowIndexList(RowCount) = isCollapsedRowIndexList(RowCount) & FormattedNumber(MaxMinWHvalue(RowCount), MinWHAll, MaxWHAll, ComponentData.OutputData.Digits) & ControlChars.Tab
                                Else
                                    ' Obtain the time in the desired units
                                    isCollapsedRowIndexList(RowCount) = isCollapsedRowIndexList(RowCount) & FormattedNumber(MaxMinWHvalue(RowCount), MaxMinWHvalue(RowCount), MaxMinWHvalue(RowCount), ComponentData.OutputData.Digits) & ControlChars.Tab
                                End If
                            Else
                                isCollapsedRowIndexList(RowCount) = isCollapsedRowIndexList(RowCount) & Common_Mod.GetSpecialOutputText(MaxMinWHvalue(RowCount)) & ControlChars.Tab
                            End If
                        End If

                    Next Sec
                End If
            Next PipeLoop
        Next ColCount

        'If not using the "Read from Output Only" option then close the tranient file
        If Not UseOutputFileOnly Then TransOutFile.CloseFile(False)

        'The table records are thus populated, progress to the table heading operations

        '------------------------------------------------------------------------------------------------------------------------------
        'Now set the column headers across the top
        '------------------------------------------------------------------------------------------------------------------------------

        'Now write the data to the table
        Err.Clear()
        On Error Resume Next
        With FORMOutput.GRD_TransientPipeMaxMin
            ' The grid has the header plus NumRows rows.
            .Rows = NumRows + 1
            'only one string is collected per row or no collection is needed for output file post processing
            For RowCount = 1 To NumRows
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowCount, 1, RowCount, .Cols - 1) = isCollapsedRowIndexList(RowCount)
                .InitCellDataStructForRow(RowCount)
                .RowData(RowCount) = Workspace_Mod.PipeIndexFromTag(PipeSectionNumRowIndexList(RowCount))
                ' A thick top border marks where a new pipe starts. Rows are compared by pipe
                ' number.
                If RowCount > 1 Then
                    If PipeSectionNumRowIndexList(RowCount) <> PipeSectionNumRowIndexList(RowCount - 1) Then
                        'mark the end of current pipe display with a top or bottom border
                        .DrawTopBorder(RowCount, 0, RowCount, GridColCount, 2)
                    End If
                End If
            Next
            .Row = 1
            .RowSel = 1
            .Col = 1
            .ColSel = 1

            For ColCount = 1 To GridColCount

                'Even columns hold the time at which the value occurred
                TransParam = ColIndex(ColCount)
                If CommonNumbers.IsEvenNumber(CLng(ColCount)) Then
                    IsTimeColumn = True
                Else
                    IsTimeColumn = False
                End If

                'Attach special left border for Min/Max columns
                If ColCount > 1 And Not IsTimeColumn Then
                    If CommonNumbers.IsEvenNumber((ColCount + 1) \ 2) Then
                        .DrawLeftBorder(0, ColCount, .Rows - 1, ColCount, 1)
                    Else
                        .DrawLeftBorder(0, ColCount, .Rows - 1, ColCount, 2)
                    End If
                End If
                MaxMaxFlag = False
                If TransParam = transFilePipeEnum.transFilePipeVaporVolume Then
                    ' In Visual Basic CInt(True) is -1, so a time column shifts the index down by
                    ' one and falls in the same Max/Min half as the value column before it. Column
                    ' 2 gives (2+1-1)\2 = 1, odd, "Max."; column 3 gives (3+1+0)\2 = 2, even,
                    ' "Min."; column 4 gives (4+1-1)\2 = 2, "Min.".
                    If CommonNumbers.IsEvenNumber((ColCount + 1 + CInt(IsTimeColumn)) \ 2) Then
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max. Pct.", "", "", "", "", "", "")
                        MaxMaxFlag = True
                    Else
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    End If
                Else
                    If CommonNumbers.IsEvenNumber((ColCount + 1 + CInt(IsTimeColumn)) \ 2) Then
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Min.", "", "", "", "", "", "")
                    Else
                        Text2 = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Max.", "", "", "", "", "", "")
                    End If
                End If
                .Col = ColCount
                .Row = 0
                Text2 = Text2 & " "

                If ComponentData.OutputData.WrapHeaders = 0 Then
                    .TextMatrix(0, ColCount) = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderText(ColUnits(ColCount))
                    If IsTimeColumn Then
                        .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                        .TextMatrix(0, ColCount) = .TextMatrix(0, ColCount) & " Time " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                    ElseIf MaxMaxFlag Then
                        .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                    End If
                    .AutoSizeCol(ColCount)
                Else
                    .TextMatrix(0, ColCount) = ""
                    .AutoSizeCol(ColCount)
                    WrapHead1 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    .TextMatrix(0, ColCount) = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderNoUnits
                    If IsTimeColumn Then
                        .TextMatrix(0, ColCount) = .TextMatrix(0, ColCount) & " Time "
                    End If
                    .AutoSizeCol(ColCount)
                    WrapHead2 = FORMOutput.GRD_TransientPipeMaxMin.ColumnCollection(.Col).Width
                    If WrapHead2 > WrapHead1 Then
                        .TextMatrix(0, ColCount) = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount)).HeaderText3Lines(ColUnits(ColCount))
                        If IsTimeColumn Then
                            .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                            .TextMatrix(0, ColCount) = .TextMatrix(0, ColCount) & vbCrLf & " Time " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                        ElseIf MaxMaxFlag Then
                            .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                        End If
                    Else
                        .TextMatrix(0, ColCount) = Text2 & ComponentData.PipeTransOutputParams(ColIndex(ColCount))(ColUnits(ColCount))
                        If IsTimeColumn Then
                            .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                            .TextMatrix(0, ColCount) = .TextMatrix(0, ColCount) & vbCrLf & " Time " & AddParen(GetCustomDisplayUnit(UnitConstants.UnitFamilies.Time, ComponentData.TransientControl.TimeUnits), False)
                        ElseIf MaxMaxFlag Then
                            .TextMatrix(0, ColCount) = RemoveEndParentheticalString(.TextMatrix(0, ColCount))
                        End If
                    End If
                End If
                .AutoSizeCol(.Col)
                ' ColUnitIndex here still holds whatever the previous iteration left, 0 at first.
                ' The alignment loop below assigns the final unit index for every column.
                .ColData(ColCount) = ColUnitIndex
            Next ColCount
            .ColData(0) = 0
            .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe -- Station", "", "", "", "", "", "")
            .AutoSizeRow(0)

            '------------------------------------------------------------------------------------------------------------------------------

            'Set the entire leftmost column for pipe tags, which will serve as row headers
            For RowCount = 1 To NumRows
                .Row = RowCount
                .TextMatrix(RowCount, 0) = PipeSectionNumStringList(RowCount)
                ' Each row is set to 225 before AutoSizeRow adjusts it.
                .RowHeight(RowCount) = 225
                .AutoSizeRow(RowCount)
            Next RowCount
            SetGridColAlignment(FORMOutput.GRD_TransientPipeMaxMin, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            .AutoSizeCol(0)
            For ColCount = 1 To GridColCount
                SetGridColAlignment(FORMOutput.GRD_TransientPipeMaxMin, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ColCount, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                ColUnitIndex = Units_Mod.GetUnitIndex(ComponentData.PipeTransOutputParams(ColIndex(ColCount)).UnitType, ColUnits(ColCount))
                .ColData(ColCount) = ColUnitIndex
            Next ColCount

            ' Scroll to top of pane, left of scroll bars to input row 0 and col 1 (MaxMin)
            ' Turn off selection
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
        End With

        Exit Sub

L2:
        TransOutFile.CloseFile(False)
        Err.Clear()
    End Sub

    Friend Function ChkSpecialReferencePressures() As Boolean
        Dim a As Boolean = True
        Dim msg As String
        Dim j As Integer
        Dim pipenum As Integer
        Dim ReservoirCount As Integer = 0
        Dim SurgeTankCount As Integer = 0
        Dim GasAccumCount As Integer = 0
        Dim legnum As Integer
        msg = ""
        Dim SurgeTankTextList As String = ""
        Dim GasAccumulatorTextList As String = ""
        ' Without reservoirs, gas accumulators or surge tanks there is nothing to check and no
        ' dialog is shown.
        If (ComponentData.NumberOfComponentTypes(ComponentData.CompTypes.iCompType_Reservoir) + ComponentData.NumberOfComponentTypes(ComponentData.CompTypes.iCompType_GasAccumulator) + ComponentData.NumberOfComponentTypes(ComponentData.CompTypes.iCompType_SurgeTank)) = 0 Then
            ChkSpecialReferencePressures = True
            Exit Function
        Else
            ' Only junctions with IsReferencePressure set are examined. Each is counted once, at
            ' the first connected leg whose LegType is below 8.
            For j = 1 To GlobalDeclarations.MaxJctIndex
                Select Case GlobalDeclarations.JctObj(j).JctType
                    Case ComponentData.CompTypes.iCompType_Reservoir
                        If GlobalDeclarations.JctObj(j).IsReferencePressure = True Then
                            For legnum = 1 To GlobalDeclarations.JctObj(j).NumLegsAtJct
                                pipenum = GlobalDeclarations.JctObj(j).LegsAtJct(legnum)
                                If SolveMod.SolverLegObj(pipenum).LegType < 8 Then
                                    ReservoirCount = ReservoirCount + 1
                                    ' a turns False at the first reservoir found. It is used as
                                    ' the name separator and becomes the return value.
                                    If Not a Then msg = msg & ControlChars.CrLf
                                    msg = msg & "Junction " & GlobalDeclarations.JctObj(j).NumberAndName(False, 1, False)
                                    a = False
                                    Exit For
                                End If
                            Next
                        End If
                    Case ComponentData.CompTypes.iCompType_GasAccumulator
                        If GlobalDeclarations.JctObj(j).IsReferencePressure = True Then
                            For legnum = 1 To GlobalDeclarations.JctObj(j).NumLegsAtJct
                                pipenum = GlobalDeclarations.JctObj(j).LegsAtJct(legnum)
                                If SolveMod.SolverLegObj(pipenum).LegType < 8 Then
                                    GasAccumCount = GasAccumCount + 1
                                    If GasAccumCount > 1 Then GasAccumulatorTextList = GasAccumulatorTextList & ControlChars.CrLf
                                    GasAccumulatorTextList = GasAccumulatorTextList & "Junction " & GlobalDeclarations.JctObj(j).NumberAndName(False, 1, False)
                                    Exit For
                                End If
                            Next
                        End If
                    Case ComponentData.CompTypes.iCompType_SurgeTank
                        If GlobalDeclarations.JctObj(j).IsReferencePressure = True Then
                            For legnum = 1 To GlobalDeclarations.JctObj(j).NumLegsAtJct
                                pipenum = GlobalDeclarations.JctObj(j).LegsAtJct(legnum)
                                If SolveMod.SolverLegObj(pipenum).LegType < 8 Then
                                    SurgeTankCount = SurgeTankCount + 1
                                    If SurgeTankCount > 1 Then SurgeTankTextList = SurgeTankTextList & ControlChars.CrLf
                                    SurgeTankTextList = SurgeTankTextList & "Junction " & GlobalDeclarations.JctObj(j).NumberAndName(False, 1, False)
                                    Exit For
                                End If
                            Next
                        End If
                End Select
            Next
        End If

        ' Only reservoirs make the result False. Gas accumulators and surge tanks give a caution
        ' only and the result stays True, but in batch mode BatchFileError is still set.
        ChkSpecialReferencePressures = a

        Dim LF As General_Info_Form = New General_Info_Form
        ' At most one dialog is shown: reservoirs first, then gas accumulators, then surge tanks.
        ' A later group is not shown when an earlier one is.
        If Not a Then
            With LF
                .Text = "Inconsistent Reference Pressures"
                .LBL_Header.Text = "Junctions With Inconsistent Reference Pressure"
                .LST_Info.AFTListAdd("Junctions which use reference pressure for steady-state zero flow")
                .LST_Info.AFTListAdd("are only valid when the flow is in fact zero. The following junctions do not have")
                .LST_Info.AFTListAdd("zero flow, and thus the input is inconsistent. This feature must be turned off for")
                .LST_Info.AFTListAdd("at least one of these junctions, and possibly all of them, depending on the model")
                .LST_Info.AFTListAdd("configuration.")
                .LST_Info.AFTListAdd("")
                CommonControls.AddStringArrayToListBox(.LST_Info, msg, True)
            End With
            If Not BatchMode Then
                LF.ShowData(0, 0, True)
                LF.ShowDialog()
            Else
                LF.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        ElseIf GasAccumCount > 0 Then
            With LF
                .Text = "Caution On Gas Accumulator Input"
                .LBL_Header.Text = "Junctions With Known Initial Gas Pressure and Non-Zero Flow"
                .LST_Info.AFTListAdd("Gas Accumulator junctions which have a known initial gas pressure should be used with")
                .LST_Info.AFTListAdd("great caution. When used with zero steady-state flow out of the Gas Accumulator, no")
                .LST_Info.AFTListAdd("problems exist. However, the following Gas Accumulator junctions have a net inflow")
                .LST_Info.AFTListAdd("or outflow for the steady-state. This is acceptable modeling practice when the Gas")
                .LST_Info.AFTListAdd("Accumulator is being used in place of a Reservoir junction and the gas pressure is")
                .LST_Info.AFTListAdd("known with certainty. It is not acceptable when the gas pressure is just a guess or")
                .LST_Info.AFTListAdd("a design goal.")
                .LST_Info.AFTListAdd("")
                CommonControls.AddStringArrayToListBox(.LST_Info, GasAccumulatorTextList, True)
            End With
            If Not BatchMode Then
                LF.ShowData(0, 0, True)
                LF.ShowDialog()
            Else
                LF.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        ElseIf SurgeTankCount > 0 Then
            With LF
                .Text = "Caution On Surge Tank Input"
                .LBL_Header.Text = "Junctions With Surge Tank Reference Liquid Height and Non-Zero Flow"
                .LST_Info.AFTListAdd("Surge Tank junctions which use reference liquid level height for steady-state flow")
                .LST_Info.AFTListAdd("should be used with great caution. When used with zero steady-state flow out of the")
                .LST_Info.AFTListAdd("Surge Tank, no problems exist. However, the following Surge Tank junctions have a ")
                .LST_Info.AFTListAdd("net inflow or outflow for the steady-state. This is acceptable modeling practice when")
                .LST_Info.AFTListAdd("the Surge Tank is being used in place of a Reservoir junction and the liquid level is")
                .LST_Info.AFTListAdd("known with certainty. It is not acceptable when the liquid level is just a guess or")
                .LST_Info.AFTListAdd("a design goal.")
                .LST_Info.AFTListAdd("")
                CommonControls.AddStringArrayToListBox(.LST_Info, SurgeTankTextList, True)
            End With
            If Not BatchMode Then
                LF.ShowData(0, 0, True)
                LF.ShowDialog()
            Else
                LF.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        End If
        LF = Nothing
    End Function

    Friend Function GetMaxMinRow(ByVal PipeIndex As Integer, ByVal nSec As Long) As Long
        Dim p As Long
        Dim Text As String
        Dim pos As Integer

        ' 0 means no row matched.
        GetMaxMinRow = 0
        With GlobalDeclarations.FORMOutput.GRD_TransientPipeMaxMin
            ' Type 1 is the summary layout, one row per pipe. Any other value is the detailed
            ' layout, where the station is read from the "pipe -- station" label after "--".
            ' PipeIndex must be the pipe index stored in RowData, not the pipe number.
            If ComponentData.OutputData.MaxMinTransientType = 1 Then
                For p = 1 To (.Rows - 1)
                    If .RowData(p) = PipeIndex Then
                        GetMaxMinRow = p
                        Exit For
                    End If
                Next p
            Else
                For p = 1 To (.Rows - 1)
                    If .RowData(p) = PipeIndex Then
                        Text = .TextMatrix(p, 0)
                        pos = Text.IndexOf("--")
                        Text = CommonStrings.RightX(Text, pos + 2)
                        If CommonNumbers.CLong(Text, False) = nSec Then
                            GetMaxMinRow = p
                            Exit For
                        End If
                    End If
                Next p
            End If
        End With
    End Function

    Public Function CheckModelForCommonSourcesOfLongRuntime() As ExcessiveRunTimeChecks

        ' Only pipes that are not junction connectors are measured. At least one must exist,
        ' because pipeLens is indexed without a count check.
        Dim pipeLens As New List(Of Single),
            pipeWaveSpeedFps As New List(Of Single)
        Dim TimeStepInMs As Single
        Dim shortestTimeStepInMs As Single = 1.0E+30F, timeStepIndex As Integer
        ' Loop to find shortest time step in the model, and the associated pipe and the longest if pipe and time step were not
        ' combined.
        For i As Integer = 1 To MaxPipeIndex
            If Not PipeObj(i).isJctConnector Then
                pipeLens.Add(PipeObj(i).LengthTotalFeet)
                pipeWaveSpeedFps.Add(PipeObj(i).Wavespeed * Convert_to_FPS(PipeObj(i).WavespeedUnits))
                ' Length in feet over wavespeed in feet per second gives the wave travel time;
                ' 1000 ft at 4000 ft/s gives 0.25. The shortest time and the index of its pipe are
                ' kept.
                TimeStepInMs = pipeLens(pipeLens.Count - 1) / pipeWaveSpeedFps(pipeLens.Count - 1)
                If TimeStepInMs < shortestTimeStepInMs Then
                    shortestTimeStepInMs = TimeStepInMs
                    timeStepIndex = i
                End If
            End If
        Next
        ' Now test to see if the longest pipe is then more than 500x longer than the controlling time step.  More than 500x is arbitararily determined
        ' that this model could be combined, could be time consuming, and with so much disparity could also be difficult to use as the time scales can
        ' be quite disparate.
        pipeLens.Sort()
        ' pipeLens is now sorted ascending, so index 0 is the shortest length and the last entry
        ' the longest, whichever pipe has the shortest travel time.
        Dim longestPipeLen = pipeLens(pipeLens.Count - 1)
        Dim shorterPipeLen = pipeLens(0)
        Dim NSecLimit As Integer = 4
        Dim timeStepArray As New List(Of Single) ' Array to test for uniqueness of time steps
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i).isJctConnector Then
                timeStepArray.Add(0)
                Continue For
            End If
            ' timeStepArray holds one entry per pipe, 0 for connectors, so it stays aligned with
            ' pipe indices.
            Dim timeStepSize = NSecLimit * shortestTimeStepInMs * PipeObj(i).Wavespeed * Convert_to_FPS(PipeObj(i).WavespeedUnits)
            ' The Single quotient is assigned to an Integer, which rounds to nearest with halves
            ' going to even. A result of 0 is raised to 1.
            Dim nSections As Integer = PipeObj(i).LengthTotalFeet / timeStepSize
            If nSections = 0 Then nSections = 1
            Dim adjustedTimeStep = nSections * timeStepSize
            timeStepArray.Add(adjustedTimeStep)

        Next

        ' A shortest length of 2 ft and a longest of 1500 ft give a ratio of 750, which is above
        ' 500 and sets the flag.
        CheckModelForCommonSourcesOfLongRuntime.ExcessiveLongestOverShortestRatio = longestPipeLen / shorterPipeLen > 500

        Dim initialJoin As New JoinPipes.JoinManager()
        Dim numPipesThatCanBeCombined As Integer = initialJoin.GetNumberCombinableJunctions()
        ' "/" is floating division here. 4 combinable pipes out of 10 give 0.4, above 0.3.
        ' MaxPipeIndex counts connector pipes too.
        CheckModelForCommonSourcesOfLongRuntime.ExcessiveRatioOfPipesCanBeCombined = numPipesThatCanBeCombined / MaxPipeIndex > 0.3

        Dim UniqueTimeStepSizes As Boolean
        ' Needs at least four measured pipes, and the loop stops at the first length that is not a
        ' multiple of the shortest. Sorted lengths 10, 20, 30, 35 set the flag because 35 Mod 10 =
        ' 5; 10, 20, 30, 40 do not. Mod on Single needs an exact zero remainder.
        If (pipeLens.Count >= 4) Then
            For i As Integer = 1 To 3
                ' If at least four, test for the next three smallest that if any is evenly divisible by the shortest it is a multiple of the same
                ' time step and not a unique time step.  If not evenly divisible it creates two unique time steps.
                If pipeLens(i) Mod shorterPipeLen <> 0 Then
                    UniqueTimeStepSizes = True
                    Exit For
                End If
            Next
        End If
        CheckModelForCommonSourcesOfLongRuntime.ExcessiveCountOfUniqueLengths = UniqueTimeStepSizes

        ' timeStepIndex is the pipe with the shortest travel time. Three or more sections in that
        ' pipe set the flag.
        CheckModelForCommonSourcesOfLongRuntime.ExcessiveSectionCountInControlling = PipeObj(timeStepIndex).NSections >= 3

        CheckModelForCommonSourcesOfLongRuntime.VeryShortPipesExist = shorterPipeLen < 1.0 / 12.0 ' Less than 1 inch is too short to be accurate.  This is a guess as to where the threshold should lie.

        CheckModelForCommonSourcesOfLongRuntime.ExcessiveTimeStepCount = TransientControl.TotalTimeSteps > 1000000 ' Very short simulations will not suffer here
    End Function

    ''' <summary>
    ''' Flags returned by CheckModelForCommonSourcesOfLongRuntime. Each is an independent hint, not
    ''' a hard limit.
    ''' </summary>
    Public Structure ExcessiveRunTimeChecks
        ''' <summary>
        ''' The longest to shortest pipe define a range over which the ratio can be expressed.  When unreasonably large disparity exists in pipe lengths considered in
        ''' the model, then a common error of disparate lengths and phyics can be resolved.
        ''' </summary>
        Public ExcessiveLongestOverShortestRatio As Boolean
        ''' <summary>
        ''' If many pipes can be combined, their may be reasons not to combine (Friction factor or D/W ratio, etc) but the result is still a good indication of likely excessive runtime 
        ''' since almost all pipes will be shortened with more reaonable run times if the pipes are combined.
        ''' </summary>
        Public ExcessiveRatioOfPipesCanBeCombined As Boolean
        Public ExcessiveCountOfUniqueLengths As Boolean ' If there are a lot of different lengths, then the number of unique time steps are likely tn disagree
        Public ExcessiveSectionCountInControlling As Boolean ' Few long pipes, but a long controlling time step results in long runtimes
        Public VeryShortPipesExist As Boolean ' Shorter than 1 inch, modeling of cavitating pockets of gas can cause low Pressure pressures, and then require long run times.
        Public ExcessiveTimeStepCount As Boolean ' Few checks for calculation time, but more importantly each time step is associated with overhead for each step.
        Public MoreTimeConsumingCalculations As Boolean ' Many special junction types require longer computation times (pump curves, iterative control valves, multi-section models)
    End Structure


    '///Improve the readability/access to runtime values for design purposes
    Public Function DbgGetFieldDictionary(ByVal objSource As Object, ByVal visited As HashSet(Of Object), Optional ByVal level As Integer = 0) As DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))
        ' visited stops cycles. An object already seen returns Nothing and adds no entries.
        ' Membership uses the object's own equality, so two equal objects are reported once.
        If visited.Contains(objSource) Then
            Return Nothing
        Else
            visited.Add(objSource)
        End If

        Dim ty As Type = objSource.GetType()
        ' Only instance fields, public and private, are read; static fields are not included.
        Dim fields() As FieldInfo = ty.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Dim fieldDict As DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object)) = New DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))

        For Each f As FieldInfo In fields
            Dim fObj As Object = f.GetValue(objSource)
            ' Simple types are tested before IEnumerable, so a string is stored whole instead of
            ' being split into characters.
            If fObj Is Nothing OrElse DbgIsSimpleType(fObj.GetType()) Then
                fieldDict.Add(New Tuple(Of String, Object)(f.Name, f.GetValue(objSource)))
            ElseIf TypeOf fObj Is IEnumerable Then
                Dim enumerablePrintOut As String = ""
                For Each obj In fObj
                    If obj Is Nothing Then
                        enumerablePrintOut = "Nothing"
                    Else
                        enumerablePrintOut = enumerablePrintOut & obj.ToString()
                        enumerablePrintOut = enumerablePrintOut & ", "
                    End If
                Next
                fieldDict.Add(New Tuple(Of String, Object)(f.Name, enumerablePrintOut))
            Else
                Dim tempDict As DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object)) = New DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))
                ' level is raised only around the recursive call, so nested names are prefixed
                ' with the caller's depth. A field x of a field object at depth 0 becomes "0x",
                ' and a field y one level deeper becomes "01y".
                level = level + 1
                tempDict = DbgGetFieldDictionary(fObj, visited, level)
                level = level - 1
                If tempDict IsNot Nothing Then
                    For i As Integer = 0 To tempDict.Count - 1
                        fieldDict.Add(New Tuple(Of String, Object)(level.ToString() & tempDict(i).Item1, tempDict(i).Item2))
                    Next
                End If
            End If
        Next

        Return fieldDict
    End Function

    Public Function DbgGetModuleFieldDictionary(ByVal moduleName As String) As DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))
        Dim visited As New HashSet(Of Object)
        Dim level As Integer = 0
        Dim _a As Assembly = Assembly.GetExecutingAssembly()
        ' moduleName must be the full type name as the executing assembly knows it. Otherwise
        ' GetType returns Nothing and the GetFields call below fails.
        Dim ty As Type = _a.GetType(moduleName)
        Dim fields() As FieldInfo = ty.GetFields(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.[Public] Or BindingFlags.NonPublic)
        Dim fieldDict As DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object)) = New DevExpress.XtraRichEdit.Utils.SortedList(Of Tuple(Of String, Object))

        For Each f As FieldInfo In fields
            ' Fields are read with no instance, which suits a module's shared fields. Objects that
            ' are neither simple nor enumerable are skipped here, whereas DbgGetFieldDictionary
            ' recurses into them.
            Dim fObj As Object = f.GetValue(Nothing)
            If fObj Is Nothing OrElse DbgIsSimpleType(fObj.GetType()) Then
                fieldDict.Add(New Tuple(Of String, Object)(f.Name, f.GetValue(Nothing)))
            ElseIf TypeOf fObj Is IEnumerable Then
                Dim enumerablePrintOut As String = ""
                For Each obj In fObj
                    If obj Is Nothing Then
                        enumerablePrintOut = "Nothing"
                    Else
                        enumerablePrintOut = enumerablePrintOut & obj.ToString()
                        enumerablePrintOut = enumerablePrintOut & ", "
                    End If
                Next
                fieldDict.Add(New Tuple(Of String, Object)(f.Name, enumerablePrintOut))
            End If
        Next

        Return fieldDict
    End Function

    Public Function DbgIsSimpleType(ByVal [type] As Type) As Boolean
        ' Results are cached per type in a thread-safe dictionary. Under contention the factory
        ' may run more than once for a type, but it always gives the same answer.
        Return DbgIsSimpleTypeCache.GetOrAdd([type], _
            Function(t) _
                [type].IsPrimitive OrElse _
                [type].IsEnum OrElse _
                [type] Is GetType(String) OrElse _
                [type] Is GetType(Decimal) OrElse _
                [type] Is GetType(DateTime) OrElse _
                [type] Is GetType(DateTimeOffset) OrElse _
                [type] Is GetType(TimeSpan) OrElse _
                [type] Is GetType(Guid) OrElse _
                DbgIsNullableSimpleType([type]) _
        )
    End Function

    Private Function DbgIsNullableSimpleType(ByVal t As Type) As Boolean
        ' Nullable.GetUnderlyingType returns Nothing for types that are not Nullable, so only
        ' Nullable(Of T) with a simple T counts.
        Dim underlyingNonNullableType As Object = Nullable.GetUnderlyingType(t)
        Return underlyingNonNullableType IsNot Nothing AndAlso DbgIsSimpleType(underlyingNonNullableType)
    End Function

    '////Has the overhead of copying all values, but also reducesthe overhead of copying the output file.
    Public Function BuildCheckpoint() As Checkpoint.CheckpointAnalysis
        ' Captures the scenario, transient time and step, the last output record and the event
        ' message state. LoadCheckpoint restores the same solver fields, so the two must be kept
        ' in step when a field is added.
        Dim Analysis = New Checkpoint.CheckpointAnalysis()
        Analysis.ScenarioFullName = ComponentData.ScenarioMgr.ActiveScenario.FullPath
        Analysis.OutputFileName = ComponentData.ScenarioMgr.ActiveScenario.TransientOutputFileName

        'Save current transient point
        Analysis.CurrentTime = SolverTransient_Mod.CurrentTime
        Analysis.CurrentStep = SolverTransient_Mod.CurrentStep
        Analysis.LastTransientOutputRecord = TransOutFile.LastRecord

        'Save Start of event message collections
        Analysis.NumEventMessagesAllJcts = SolveMod.NumEventMessagesAllJcts
        Analysis.EventMessagesByTimeList = SolveMod.EventMessagesByTimeList
        Analysis.EventJctNumberByTimeList = SolveMod.EventJctNumberByTimeList
        Analysis.EventMessagesActualTimeList = SolveMod.EventMessagesActualTimeList


        Return Analysis
    End Function

    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointAnalysis)
        ' Restores what BuildCheckpoint captured, except the scenario and output file names, which
        ' are only recorded.
        SolverTransient_Mod.CurrentTime = Chk.CurrentTime
        SolverTransient_Mod.CurrentStep = Chk.CurrentStep
        TransOutFile.LastRecord = Chk.LastTransientOutputRecord

        'Restore Start of event message collections
        SolveMod.NumEventMessagesAllJcts = Chk.NumEventMessagesAllJcts
        SolveMod.EventMessagesByTimeList = Chk.EventMessagesByTimeList
        SolveMod.EventJctNumberByTimeList = Chk.EventJctNumberByTimeList
        SolveMod.EventMessagesActualTimeList = Chk.EventMessagesActualTimeList
    End Sub

    Friend Sub WriteCachedCheckpoints()
        ' Every checkpoint routine does nothing while CheckpointDisable is set.
        If CheckpointDisable Then Exit Sub

        ' Drains the final-steps queue into CheckpointCache, skipping steps already cached, and
        ' holds CheckpointCache to CheckpointOnErrorFileLimit by dropping the oldest entry.
        While CheckpointFinalStepsCache.Count > 0
            Dim Chk = CheckpointFinalStepsCache.Dequeue()
            If Not CheckpointStepsCached.Contains(Chk.Item2.AnalysisData.CurrentStep) Then
                CheckpointStepsCached.Add(Chk.Item2.AnalysisData.CurrentStep)
                CheckpointCache.Enqueue(Chk)
                ' With a limit of 5, a sixth entry pushes out the oldest. The dropped step stays
                ' in CheckpointStepsCached, so it is never cached again.
                If CheckpointCache.Count > TransientControl.CheckpointOnErrorFileLimit Then CheckpointCache.Dequeue()
            End If
        End While

        ' Files are written only when TransientSolverError is NO_ERRORS, and only for entries
        ' marked Always. Other entries stay in memory.
        Dim CheckpointsToWrite = New List(Of Checkpoint)

        'put the cache information into checkpoints that are marked in the file
        If (SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.NO_ERRORS) Then
            For Each Chk In CheckpointCache
                If Chk.Item1 = ComponentData.CheckpointDiagFreq.Always Then
                    CheckpointsToWrite.Add(Chk.Item2)
                End If
            Next
        End If

        For Each Chk In CheckpointsToWrite
            Checkpoint.WriteCheckpointFile(Chk)
        Next

    End Sub

    Friend Sub AddCheckpointToCache(ByVal CheckpointDiagFreq As ComponentData.CheckpointDiagFreq)
        If CheckpointDisable Then Exit Sub

        ' One checkpoint per step. Generate runs only for a step not yet cached.
        If Not CheckpointStepsCached.Contains(CurrentStep) Then
            CheckpointStepsCached.Add(CurrentStep)
            Dim Chk = New Checkpoint()
            Chk.Generate()
            CheckpointCache.Enqueue(New Tuple(Of ComponentData.CheckpointDiagFreq, Checkpoint)(CheckpointDiagFreq, Chk))
            If CheckpointCache.Count > TransientControl.CheckpointOnErrorFileLimit Then CheckpointCache.Dequeue()
        End If
    End Sub

    Friend Sub AddCheckpointToFinalStepsCache(ByVal CheckpointDiagFreq As ComponentData.CheckpointDiagFreq)
        If CheckpointDisable Then Exit Sub

        ' No step check happens here. Duplicates are dropped when WriteCachedCheckpoints moves
        ' entries across, and only the newest CheckpointSpecifiedFinalStepCount entries are kept.
        Dim Chk = New Checkpoint()
        Chk.Generate()
        CheckpointFinalStepsCache.Enqueue(New Tuple(Of ComponentData.CheckpointDiagFreq, Checkpoint)(CheckpointDiagFreq, Chk))
        If CheckpointFinalStepsCache.Count > TransientControl.CheckpointSpecifiedFinalStepCount Then CheckpointFinalStepsCache.Dequeue()
    End Sub

End Module

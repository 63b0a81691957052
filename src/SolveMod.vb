' Holds the solver's shared state: tolerances, relaxation factors, iteration totals, batch flags,
' transient settings and the multi-scenario output holders. ArchiveGeneralInfo turns chosen parts
' of that state into one comma-joined record, picked by a data-type code. The iteration loops poll
' CancelSolver, which also blocks while the progress form is paused. DispSlurryOutput reads
' MSSlurryOutput and the slurry display settings to fill or refresh the pipe slurry grid.
' ClearMSOutputParams drops those holders again. The debug helpers walk a matrix whose size is set
' by NEQNS.
Option Compare Text
Option Strict Off
Option Explicit On
Imports CodeBase.CommonFiles
Imports CodeBase.CommonNumbers
Imports CodeBase.CommonStrings
Imports CodeBase.MathUtility

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.Text
Imports System.Xml
Imports DevExpress.Office.Model
Imports CodeBase.CommonControls
Imports DevExpress.XtraGrid.Columns
Imports CodeBase.PipeClass
Imports CodeBase.MathUtility.Math_Mod
Imports CodeBase.MathUtility.VectorOps
Imports CodeBase.Utilities
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors.Designer.Converter
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.FileOps_Exp
Imports CodeBase.CompareTools


Partial Module SolveMod

    'test code for matlab
    Friend MatLibTest As New MatLibImpulse10.MatLibI10

    ''' <summary>
    ''' Defaults to True. In DispSlurryOutput this forces the multi-scenario layout (scenario
    ''' colours and outline groups) even when the display setting asks for a single scenario.
    ''' </summary>
    Friend UseOutputFileOnly As Boolean = True
    Friend EventMessagesByTimeList As New List(Of String)
    Friend EventJctNumberByTimeList As New List(Of Integer)
    Friend EventMessagesActualTimeList As New List(Of Single)

    ''' <summary>
    ''' Returns the valve summary holder as it stands, so it is Nothing after ClearMSOutputParams
    ''' until the holder is filled again.
    ''' </summary>
    Friend ReadOnly Property GetMSValveSumOutput As MultiScenarioOutput
        Get
            Return MSValveSumOutput
        End Get
    End Property

    Private Const LEFT_TO_RIGHT As Integer = 1
    Private Const RIGHT_TO_LEFT As Integer = 2
    Private Const NEITHER As Integer = 4

#Region "  SOLVE COMMON PUBLIC VARIABLES -- COMMON BLOCK VARDEC1   "

    Private LastDisplayTime As Single

    Private FlowAtEqnJct() As Single '[multi-fluid]
    Private Pressure_Tol_Factor_Abs As Single
    Private Flow_Tol_Factor_Abs As Single

    ''' <summary>
    ''' Flow and pressure each keep an absolute and a relative tolerance. The temperature/enthalpy
    ''' pair below is Friend, so other modules can read it.
    ''' </summary>
    Private AbsFlowTolerance As Single
    Private RelFlowTolerance As Single

    Private AbsPressureTolerance As Single
    Private RelPressureTolerance As Single

    Friend AbsTemperatureEnthalpyTolerance As Single
    Friend RelTemperatureEnthalpyTolerance As Single

    Friend P_Exit() As Single

    ''' <summary>
    ''' Set elsewhere in the module; nothing here reads it.
    ''' </summary>
    Private SpecialJctsInModel As Boolean

#End Region

#Region "  SOLVE COMMON PRIVATE VARIABLES -- NOT IN COMMON BLOCK "
    Friend Temperature_InFlowPipe() As Double
    Private C_System(,) As Double
    Friend Mw_Prop() As Single
    Friend Temp_Prop() As Integer

    Private RefTemp(), RefEnthalpy() As Single
    Private MaxTemperatureLimit As Double, MinTemperatureLimit As Double
    Friend MaxPressureLimit As Double, MinPressureLimit As Double
    Friend IgnoreTPLimits As Boolean

    Friend JctFluidSource() As Boolean
    Friend History() As HistoryInfo

    Friend SolverError As SolverErrorEnum
    ''' <summary>
    ''' ArchiveGeneralInfo code 7 archives this flag together with the time step and time at which
    ''' the run stopped.
    ''' </summary>
    Friend RunCompleteFlag As Integer      '0 = run Not complete    1 = run complete
    Friend RunTerminatedTimeStep As Integer
    Friend RunTerminatedTime As Single

    Friend G As Single

    Friend DT_In() As Single
    Friend DT_Out() As Single
    Friend KPipe_In() As Single
    Friend KPipe_Out() As Single
    Friend DP_In() As Single
    Friend DP_Out() As Single

    Friend HistoryNumber As Integer

    Friend JctIndexFromRow() As Integer  'Index into the JctPres_Pointer array above

    Friend PipeIndexFromRow() As Integer 'Index into the PipeFlow_Pointer array above

    Friend PipeTagArray() As Integer 'identifies which row (tree order) goes with which pipe number
    Friend JctTagArray() As Integer 'identifies which row (tree order) goes with which jct number

    Private maxIter As Integer 'program max iterations

    ''' <summary>
    ''' Sets the size of the square system that the debug helpers walk. Their loops run from 1 to
    ''' NEQNS, so the matrix and vector must reach at least index NEQNS.
    ''' </summary>
    Private NEQNS As Short    'number of pipes in the main loop

    Private diameter() As Double 'Diameters
    Friend JctConstant(,) As Single   'for calculating junction friction loss

    ''' <summary>
    ''' dbgPrintMatrixDiagZeros reads this with an equation row index.
    ''' </summary>
    Private JctNumOfEqn() As Integer  'the number of the equation linked to that node
    Friend KLJ_UpJctFlowPositive() As Single   'Upstream
    Friend KLJ_UpJctFlowNegative() As Single
    Friend KLJ_DownJctFlowPositive() As Single   'Downstream
    Friend KLJ_DownJctFlowNegative() As Single
    Private UserRelax As Integer
    Private FlowRelax As Single
    Private PressureRelax As Single
    Friend StartDateAndTime As String
    Private Exec_Time As Single
    Private VersionRunForArchive As String

    Friend ProtectCheckTime As Single

    Private TotalOptimizationCalls As Integer          'total calls to the smincg subroutine
    Friend TotalPIterations As Integer          'total iterations with pressure corrections
    Friend TotalTHIterations As Integer          'total iterations for Temp/Enthalpy
    Friend TotalCIterations As Integer          'total iterations for concentrations
    Friend TotalFlowIterations As Integer          'total flow correction iterations

#End Region
    'Flow [multi-fluid]
#Region "  LOCAL GLOBAL VARIABLES   "
    ''' <summary>
    ''' Counts the entries in SpecialValveChange, which is used from index 1. ArchiveGeneralInfo
    ''' code 2 writes both.
    ''' </summary>
    Private NumSpecialValveChange As Integer
    Private SpecialValveChange() As String
    Private JctAlreadyChecked() As Integer
#End Region

#Region "  TOPPING JUNCTION GLOBAL VARIABLES   "
    ''' <summary>
    ''' Number of entries used in the three topping-junction arrays that follow.
    ''' </summary>
    Private NumToppingJcts As Integer
    Private ToppingJctIndex() As Integer
    Private SetToppingJctIndex() As Integer
    Private SetToppingPres() As Double
#End Region

#Region "  FILE AND PRINTING GLOBAL VARIABLES   "

    Friend SolverCancelFlag As Boolean
    Friend ErrorTrap As Boolean
    ''' <summary>
    ''' Written by the optimization code; read elsewhere.
    ''' </summary>
    Friend CurrentOptimizationStatus As Integer
    Friend MultiScenarioOutputWarningExists As Boolean

#End Region

#Region "CONSTANTS"

    Friend Const JCON As Double = 25036.849038259825
    Friend Const pCon As Double = 0.0002158399718807119
    Friend Const RCON As Double = 5.40395279239963
    Friend Const CV_TO_CdA As Double = 0.00018279880617578758

#Region "Chempak parameter with units"
    Friend Const CP_PRESSURE_UNITS As String = "Pascals"
    Friend Const CP_TEMPERATURE_UNITS As String = "deg. K"
    Friend Const CP_DENSITY_UNITS As String = "kg/m3"
    Friend Const CP_ENTHALPY_UNITS As String = "kJ/kg"
    Friend Const CP_ENTROPY_UNITS As String = "kJ/kg-K"
    Friend Const CP_SPECHEAT_P_UNITS As String = "kJ/kg-K"
    Friend Const CP_VISCOSITY_UNITS As String = "kg/sec-m"
    Friend Const CP_CONDUCTIVITY_UNITS As String = "W/m-K"

    Friend CP_HighTemp As Single
    Friend CP_LowTemp As Single
    Friend CP_HighPressure As Single
    Friend CP_LowPressure As Single

#End Region

    Friend UpdateChempakEveryCall As Boolean
    Friend CP_ErrorValue As Single 'set this to a unique number that the chempak call can pass back to the program if an error exists.

    Friend NumberOfPureFluids As Integer
    Friend PureFluidNameAlias() As String
    Friend PureFluidNames() As String
    Friend PureFluidIR() As Long

    Friend MassFractionHolder() As Single
    Friend MoleFractionHolder() As Single
    ''' <summary>
    ''' BOTH is the bitwise Or of the other two (1 Or 2 = 3).
    ''' </summary>
    Friend Const UPSTREAM As Integer = 1
    Friend Const DOWNSTREAM As Integer = 2
    Friend Const BOTH As Integer = 3

#End Region

    Friend numErrorTraps As Integer 'found in switching code.  Tells how many error traps exist.

    ''' <summary>
    ''' Lowest flow changes seen so far, plus the number of iterations since either one last
    ''' dropped.
    ''' </summary>
    Private LowestRelFlowChange As Single
    Private LowestAbsFlowChange As Single
    Private NumIterationsSinceFlowChangeLowered As Integer
    Friend GAFailed As Boolean
    Friend SolverFailed As Integer
    Friend UserStopGA As Boolean


    Private NumLegsBeingChecked As Integer
    Private LegsBeingChecked() As Integer
    Private LegCheckedStartJctIndex() As Integer

    Private NumSolverLoopObjs As Integer
    Private SolverLoopObj() As Loop_Cls

    ''' <summary>
    ''' Switches for what a batch run produces. Only some of them are Friend and visible outside
    ''' this module.
    ''' </summary>
    Private BatchFlagPrintOutput, BatchFlagSaveOutputFile, BatchFlagExportOutput As Boolean
    Private BatchFlagSavePDFFile As Boolean
    Friend BatchFlagConvertFiles As Boolean
    Friend BatchFlagDebugCreateCheckpointFiles As Boolean
    Friend BatchFlagDebugRunFromCheckpointFiles As Boolean
    Private BatchFlagJSONExport As Boolean
    Friend BatchJSONObject As CompareTools.Compare_Export

#Region "Transient solver variables"
    Friend NumEventMessagesAllJcts As Integer
    Private EventsExist As Boolean
    Private TransientStartTimeSeconds As Single
    Private TransientStopTimeSeconds As Single
    Friend AllowExtrapolation As Boolean
    Private DeltaTime As Single
    Private StartTimeStep As Integer

    Friend TransientSolverError As SolverErrorEnum
    Friend TransientSolverErrorObjID As Integer

    ''' <summary>
    ''' Holds batch error text. NumBatchErrorArray counts the entries used in BatchErrorArray.
    ''' </summary>
    Friend BatchErrorArrayString As String
    Friend BatchErrorArray() As String
    Friend NumBatchErrorArray As Integer

    Private NumTransientIterations As Integer
    Private NumFiniteTanks As Integer
#End Region

#Region "Variables for Multi-Scenario output"
    Friend MSOutputExists As Boolean
    Private MSPipeOutput As MultiScenarioOutput
    Private MSJctOutput As MultiScenarioOutput
    Private MSPumpSumOutput As MultiScenarioOutput
    Private MSValveSumOutput As MultiScenarioOutput
    Private MSHexSumOutput As MultiScenarioOutput
    Private MSTankSumOutput As MultiScenarioOutput
    Friend MSOptPipeOutput As MultiScenarioOutput
    Private MSSlurryOutput As MultiScenarioOutput

    Private MSOutputNumScenarios As Integer
    Private MSOutputScenarioIndex() As Integer
    ''' <summary>
    ''' Indexed by a row's MSOutScenIndex in DispSlurryOutput, so each row is tinted with its own
    ''' scenario's colour.
    ''' </summary>
    Private MSOutputScenarioColor() As System.Drawing.Color
    Private MSOutputTransFileIndex() As Integer 'holds the 1-based index for the scenario in the transient file
    Private MSOutputMsgManager() As MessageMgr
    Private MSOutputTransFile() As TransientOutputFile

    Friend OutputDataFromArchive As Boolean
#End Region
#Region "Variables for when no converged flow solution can be found"

    ''' <summary>
    ''' State for the fallback used when the flow does not converge.
    ''' </summary>
    Private NonConvergedFlowSolutionFound As Boolean
    Private NumTriesToFindNonConvergedFlowSolution As Integer
    ''' <summary>
    ''' The lowered flow relaxation and tolerance are written as the sixth and seventh fields of the
    ''' code 1 archive record.
    ''' </summary>
    Private FlowRelaxLoweredVal As Single
    Private FlowTolLoweredVal As Single
#End Region

    Private TankOverflowDict As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Returns the same value that the code 1 archive record writes as its second field.
    ''' </summary>
    Friend Function GetExecutionTime() As Single

        Return Exec_Time

    End Function

    ''' <summary>
    ''' Fills LocalStringBuilder with one comma-joined record picked by DataType. The builder is
    ''' cleared first, so it never carries text from an earlier call. Codes 3 and any unknown code
    ''' leave it empty.
    ''' </summary>
    Friend Sub ArchiveGeneralInfo(ByRef DataType As Integer, ByVal LocalStringBuilder As System.Text.StringBuilder)

#Region "DataTypes and what they mean"
        '1 = general info
        '2 = NumSpecialValveChange and List of nodes that changed pressure
        '3 = Method of finding a temperature (deprecated because dll holds temperature)
#End Region
        LocalStringBuilder.Clear()

        Select Case DataType
            Case 1
                'Archive some stuff 
                LocalStringBuilder.Append(StartDateAndTime)
                ' Numeric fields pass through CDecimalWrite. The fields, in order, are: start
                ' date/time, execution time, warning level, pressure iterations, flow iterations,
                ' lowered relaxation, lowered tolerance, transient execution time and version
                ' text.
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(Exec_Time)))
                LocalStringBuilder.Append("," & ToSTR(FORMOutput.WarningLevel))
                LocalStringBuilder.Append("," & ToSTR(TotalPIterations))
                LocalStringBuilder.Append("," & ToSTR(TotalFlowIterations))
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(FlowRelaxLoweredVal)))
                LocalStringBuilder.Append("," & CDecimalWrite(ToSTR(FlowTolLoweredVal)))

                ' The transient solver's execution time is stored next to the steady Exec_Time, so
                ' one record covers both.
                LocalStringBuilder.Append("," & CDecimalWrite(SolverTransient_Mod.GetTransientExecutionTime))
                ' The version text goes through RemoveFluidComma before it is added to the
                ' comma-joined record.
                LocalStringBuilder.Append("," & RemoveFluidComma(VersionRunForArchive, "", True))

            Case 2
                'Archive stuff concerning special valves whose "pressure" varies based on requirements of the network
                'The number of valves that change their K value is archived in NumSpacialValveChange because the
                'cvar.dat file may have lots of valve K values that are different from that of one in the model.

                LocalStringBuilder.Append(ToSTR(NumSpecialValveChange))
                ' Each entry is written as its length followed by its text. For example, two
                ' entries "AB" and "XYZ" give "2,2,AB,3,XYZ", so an entry can be read back by its
                ' length.
                For i As Integer = 1 To NumSpecialValveChange
                    LocalStringBuilder.Append("," & SpecialValveChange(i).Length)
                    LocalStringBuilder.Append("," & SpecialValveChange(i))
                Next i

            Case 3
                    'Deprecated
            Case 7
                ' Gives a record such as "1,250,12.5": complete flag, terminating time step,
                ' terminating time.
                LocalStringBuilder.Append(RunCompleteFlag.ToString)
                LocalStringBuilder.Append("," & RunTerminatedTimeStep.ToString)
                LocalStringBuilder.Append("," & CDecimalWrite(RunTerminatedTime.ToString))  'ensure that the correct decimal is used

            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Returns 0 to keep going and -1 to stop. Callers run this between iterations.
    ''' </summary>
    Friend Function CancelSolver() As Integer

        ' Setting the return value up front means every Exit Function path below reports 0 (carry
        ' on).
        CancelSolver = 0

        ' The global cancel flag is checked first and always sets CANCEL_SOLVER.
        If SolverCancelFlag = True Then SolverError = SolverErrorEnum.CANCEL_SOLVER : Return -1

        ' CANCEL_SOLVER_KEEP_OUTPUT is returned without being overwritten, so the caller still
        ' knows to keep the results.
        If SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT Then
            Return -1
        End If

        'to enable pause
        If FORMSolutionProgress Is Nothing Then Exit Function
        If FORMSolutionProgress.Cancelled = True Then
            SolverError = SolverErrorEnum.CANCEL_SOLVER
            Return -1
        Else
            If FORMSolutionProgress.Paused = True Then
                ' The elapsed-time stopwatch is stopped so that paused time is not counted in the
                ' run time.
                SolverTimeElapsed.Stop()
                ' DoEvents lets the form process the Resume click. This loop watches only Paused
                ' and SolverCancelFlag; the form's Cancelled state is checked on the next call.
                Do Until FORMSolutionProgress.Paused = False Or SolverCancelFlag
                    System.Windows.Forms.Application.DoEvents()
                Loop
                If SolverCancelFlag = True Then
                    SolverError = SolverErrorEnum.CANCEL_SOLVER
                    Return -1
                Else
                    SolverTimeElapsed.Start()
                End If

            End If
        End If


    End Function

#Region "  DEBUG VARIABLES   "
    ''' <summary>
    ''' Builds tab-separated text in which row i holds DF(i,1..NEQNS) followed by FVctr(i). With
    ''' NEQNS = 2 that is two lines of three values, ready to paste as a block. The clipboard is
    ''' cleared even when the text goes to the debug file instead.
    ''' </summary>
    Friend Sub dbgPrintDFandFVector(ByRef DF(,) As Double, ByRef FVctr() As Double, Optional SendToGenDebugFile As Boolean = False)
        My.Computer.Clipboard.Clear()
        Dim i As Integer, j As Integer
        Dim OutStr As String
        Dim CopyString As String = ""
        For i = 1 To NEQNS
            OutStr = ""
            For j = 1 To NEQNS
                OutStr = OutStr & Format(DF(i, j), "0.00000e+000") & "  "
                If j > 1 Then CopyString = CopyString & ControlChars.Tab
                CopyString = CopyString & CommonStrings.ToSTR(DF(i, j))
            Next j
            OutStr = OutStr & " | " & Format(FVctr(i), "0.00000e+000")
            CopyString = CopyString & ControlChars.Tab & CommonStrings.ToSTR(FVctr(i)) & ControlChars.NewLine

        Next i

        If SendToGenDebugFile = True Then
            WriteDebugLineToFile(CopyString, 0, "", 1, 0, False)
        Else
            My.Computer.Clipboard.SetText(CopyString)
        End If

    End Sub

    ''' <summary>
    ''' Builds the slurry grid in two passes. First every row's cell text is collected, one column
    ''' at a time, into per-row builders. Then the grid is either created or refreshed in place.
    ''' SetupOutput True adds the tab page, sizes the grid and writes each row in full. False
    ''' rewrites only the cell text of the existing grid.
    ''' </summary>
    Private Sub DispSlurryOutput(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' In settling mode both the steady and the transient slurry parameter sets are adjusted
        ' before any values are read.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            ChangeSlurryOutputParameters(SlurryOutputParams)
            ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        Dim OutVals() As Double
        Dim i As Integer
        Dim GridCol As Integer
        Dim ParamCol As Integer
        Dim j As Integer
        Dim MaxVal As Double
        Dim MinVal As Double
        Dim ArrayItem As Integer
        Dim ArrayItems() As Integer
        Dim NumItems As Integer
        Dim RowUnitText() As String
        Dim m As Integer
        Dim LastScenarioIndex As Integer = 0
        Dim SlurryOutputParam() As SlurryOutputEnum
        Dim SlurryOutputParamUnit() As String

        Dim MultiScenarioFlag As Boolean
        Dim CurrentScenOnly As Boolean

        ' A MultiScenDisplay of 0 turns off both the multi-scenario layout and the
        ' current-scenario-only row labels. Any other value turns both on.
        If ComponentData.OutputData.MultiScenDisplay = 0 Then
            MultiScenarioFlag = False
            CurrentScenOnly = False
        Else
            MultiScenarioFlag = True
            CurrentScenOnly = True
        End If

        ' This override changes MultiScenarioFlag only; CurrentScenOnly keeps the value chosen
        ' above.
        If UseOutputFileOnly = True Then MultiScenarioFlag = True

        ' With no slurry parameters chosen, the sub returns before touching the grid or the tab
        ' strip.
        If ComponentData.OutputData.NumSlurryParamsUsed = 0 Then Exit Sub
        ReDim SlurryOutputParam(ComponentData.OutputData.NumSlurryParamsUsed)
        ReDim SlurryOutputParamUnit(ComponentData.OutputData.NumSlurryParamsUsed)

        ' GridCol matches i here, so column k of the grid shows the k-th chosen parameter. Index 0
        ' of both arrays is unused. Each display entry records its grid column for later lookups.
        For i = 1 To ComponentData.OutputData.NumSlurryParamsUsed
            GridCol += 1
            SlurryOutputParam(GridCol) = ComponentData.OutputData.DisplayOrderSlurry(i).ParamID
            SlurryOutputParamUnit(GridCol) = ComponentData.OutputData.DisplayOrderSlurry(i).OutputDisplayUnits

            ComponentData.OutputData.DisplayOrderSlurry(i).GridColumn = GridCol

        Next i

        ' Copies the item list out of MSSlurryOutput, which must be set by now because its
        ' NumItems is read directly.
        NumItems = MSSlurryOutput.NumItems
        If NumItems = 0 Then Exit Sub
        ReDim ArrayItems(NumItems)
        For i = 1 To NumItems
            ArrayItems(i) = MSSlurryOutput.Item(i)
        Next i

        ' Row 0 is the header, so the grid needs NumItems + 1 rows. For example, 3 items give j =
        ' 4.
        j = NumItems + 1
        If j <= 1 Then
            FORMOutput.GRD_PipeSlurry.Visible = False
            Exit Sub
        End If

        FORMMDI.displayStatus("Preparing Output -- Pipe Slurry Results")
        ' Lets the status text paint before the long formatting loop.
        System.Windows.Forms.Application.DoEvents()

        Dim RowStatus As New List(Of System.Text.StringBuilder)

        ' A builder is made for index 0 as well, so builder indexes line up with grid rows. Row 0
        ' is filled from TextMatrix instead.
        For i = 0 To NumItems
            RowStatus.Add(New System.Text.StringBuilder)
        Next i

        For ParamCol = 1 To GridCol

            ' Text-only parameters come back as strings and skip all the numeric formatting.
            If SlurryOutputParams(SlurryOutputParam(ParamCol)).TextOnlyOutput Then

                ReDim RowUnitText(0 To j - 1)
                GetSlurryTextOnlyVars(NumItems, ArrayItems, RowUnitText, SlurryOutputParam(ParamCol), -1)
                For i = 1 To NumItems
                    RowStatus.Item(i).Append(RowUnitText(i)).Append(vbTab)
                Next i

            Else

                ReDim OutVals(0 To j - 1)
                GetSlurryOutputVars(NumItems, ArrayItems, OutVals, SlurryOutputParam(ParamCol), SlurryOutputParamUnit(ParamCol), -1, True, TimeStep, MultiScenarioFlag)

                ' The column's smallest and largest values are passed to FormattedNumber with each
                ' value.
                Find_MaxMin_AbsoluteValues_In_Array(OutVals, NumItems, MinVal, MaxVal)
                For i = 1 To NumItems
                    ArrayItem = MSSlurryOutput.Item(i)

                    ' The Reynolds number is always shown in scientific form. With 1 digit, 123456
                    ' becomes "1.2E+05"; otherwise it becomes "1.23E+05".
                    If SlurryOutputParam(ParamCol) = SlurryOutputEnum.slurryoutRe Then
                        If ComponentData.OutputData.Digits = 1 Then
                            RowStatus.Item(i).Append(Format(OutVals(i), "0.0E+00")).Append(vbTab)
                        Else
                            RowStatus.Item(i).Append(Format(OutVals(i), "0.00E+00")).Append(vbTab)
                        End If

                    ElseIf OutVals(i) <= SpecialValueBlocker + 1 Then
                        RowStatus.Item(i).Append(FormattedNumber(OutVals(i), MinVal, MaxVal, ComponentData.OutputData.Digits)).Append(vbTab)

                    Else   'This is a special Value
                        ' A pipe that did not solve shows "No Solution" instead of the marker's
                        ' own text.
                        If PipeObj(ArrayItem).SolutionStatus <> 0 Then
                            RowStatus.Item(i).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)

                        Else
                            RowStatus.Item(i).Append(GetSpecialOutputText(OutVals(i))).Append(vbTab)

                        End If
                    End If

                Next i

            End If
        Next ParamCol

        Err.Clear()
        With FORMOutput
            Dim MSSlurryOutputTab As AFTTab = .TAB_PipeOutput
            Dim SlurryTab As AFTTabPage
            ' Only the setup pass creates the tab page and moves GRD_PipeSlurry into it. A refresh
            ' reuses the page that already exists.
            If SetupOutput Then
                SlurryTab = New AFTTabPage
                With SlurryTab
                    .Name = "Slurry_Output_Table"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Slurry", "", "", "", "", "", "")
                    .Tag = ToSTR(SpecialTabs.PipeSlurry)
                    .Controls.Add(FORMOutput.GRD_PipeSlurry)
                    .BackColor = SystemColors.Control
                End With
                MSSlurryOutputTab.TabPages.Add(SlurryTab)
            End If

            With .GRD_PipeSlurry
                If SetupOutput Then
                    .Visible = False
                    .Clear()
                    .Tag = FORMOutput.GridTagPipeSlurry
                    .Dock = DockStyle.Fill
                    .InitAFTGrid(FORMOutput.Name, True)

                    LastScenarioIndex = 0
                    ' Column 0 holds the row label and columns 1 to GridCol hold the parameters.
                    .Rows = j
                    .Cols = GridCol + 1
                End If
                For i = 1 To NumItems

                    If SetupOutput Then
                        ' The row label is placed in front of the row text, so a single flexcpText
                        ' assignment spreads the whole tab-separated line from column 0 to the
                        ' last column.
                        RowStatus.Item(i).Insert(0, GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeSlurryOutput, i, CurrentScenOnly, TimeStep) & vbTab)
                        .Cell(CellPropertySettings.flexcpText, i, 0, i, .Cols - 1) = RowStatus.Item(i).ToString
                        .InitCellDataStructForRow(i)

                    Else
                        ' A refresh selects row i across all columns and assigns Clip, which
                        ' spreads the tab-separated text over the selected cells.
                        .Row = i
                        .RowSel = i
                        .Col = 0
                        .ColSel = GridCol

                        .Clip = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeSlurryOutput, i, CurrentScenOnly, TimeStep) & vbTab & RowStatus.Item(i).ToString
                    End If
                    ' RowData holds each row's scenario object index. The formatting loop below
                    ' compares it between neighbouring rows.
                    .RowData(i) = MSSlurryOutput.CurrentScenarioObjIndex(i)

                Next i

                'formatting
                For i = 1 To NumItems
                    ' Only columns 1 to GridCol are tinted; the label column keeps its own style.
                    If MultiScenarioFlag = True Then
                        SetGridCellColor(FORMOutput.GRD_PipeSlurry, MSOutputScenarioColor(MSSlurryOutput.MSOutScenIndex(i)), i, 1, i, GridCol)
                    Else
                        SetGridCellColor(FORMOutput.GRD_PipeSlurry, Color.White, i, 1, i, GridCol)
                    End If

                    If MultiScenarioFlag = True Then
                        ' A change in RowData from the previous row starts a new outline group: a
                        ' subtotal row with a top border. LastScenarioIndex starts at 0, so the
                        ' first row opens a group unless its RowData is 0.
                        If LastScenarioIndex <> .RowData(i) Then
                            .OutlineCol = 0
                            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(i) = True
                            .DrawTopBorder(i, 0, i, GridCol, 1)
                        Else
                            .IsSubtotal(i) = False
                        End If
                        LastScenarioIndex = .RowData(i)
                    End If
                Next i

                ' A grid with only the header row is hidden and its tab is removed.
                If .Rows = 1 Then
                    .Visible = False
                    RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Output_Table")
                Else

                    'Now add the unit labels and fix size and alignment for all columns
                    .Row = 0
                    .Col = 0
                    .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbCrLf & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady", "", "", "", "", "", "") & ")"
                    For ParamCol = 1 To GridCol

                        ' A refresh with WrapHeaders = 0 uses one-line headers. Setup always uses
                        ' the three-line form.
                        If SetupOutput = False And ComponentData.OutputData.WrapHeaders = 0 Then
                            .TextMatrix(0, ParamCol) = ComponentData.SlurryOutputParams(SlurryOutputParam(ParamCol)).HeaderText(SlurryOutputParamUnit(ParamCol))
                        Else
                            .TextMatrix(0, ParamCol) = ComponentData.SlurryOutputParams(SlurryOutputParam(ParamCol)).HeaderText3Lines(SlurryOutputParamUnit(ParamCol))
                        End If

                        .AutoSizeCol(ParamCol)

                        With ComponentData.SlurryOutputParams(SlurryOutputParam(ParamCol))
                            If .TextOnlyOutput = False Then
                                SetGridColAlignment(FORMOutput.GRD_PipeSlurry, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ParamCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                            Else
                                SetGridColAlignment(FORMOutput.GRD_PipeSlurry, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, ParamCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                            End If

                            ' ColData stores the column's unit index, or -1 when the parameter has
                            ' no unit type (UnitType below 0).
                            If .UnitType >= 0 Then
                                m = Units_Mod.GetUnitIndex(.UnitType, SlurryOutputParamUnit(ParamCol))
                            Else
                                m = -1
                            End If
                        End With
                        .ColData(ParamCol) = m
                    Next ParamCol
                    If SetupOutput Then

                        If MultiScenarioFlag = True Then
                            SetGridColAlignment(FORMOutput.GRD_PipeSlurry, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        Else
                            SetGridColAlignment(FORMOutput.GRD_PipeSlurry, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        End If
                    End If
                    ' Extra width is added to column 0, where the outline bar is drawn in
                    ' multi-scenario mode.
                    If MultiScenarioFlag = True Then
                        .AutoSizeCol(0)
                        .ColWidth(0) = .ColWidth(0) + Zoom_Adjustment(20)
                    Else
                        .AutoSizeCol(0)
                    End If

                    ' Clears the current cell and scrolls back to the first data cell before the
                    ' grid is shown.
                    .Row = -1
                    .Col = -1

                    .TopRow = 1
                    .LeftCol = 1
                    .Visible = True

                End If
            End With

        End With

    End Sub

    Friend Function GetNumLegsInSolver() As Integer
        GetNumLegsInSolver = NumSolverLegObjs
    End Function

    ''' <summary>
    ''' Returns at once in EXE mode. Otherwise it scans the diagonal of DF over rows 1 to NEQNS and,
    ''' for each zero pivot, looks up the junction linked to that equation.
    ''' </summary>
    Private Sub dbgPrintMatrixDiagZeros(ByRef DF(,) As Double)

        Dim i As Integer, j As Integer
        If GlobalDeclarations.EXE_Mode = True Then Exit Sub
        For i = 1 To NEQNS
            If DF(i, i) = 0 Then
                j = JctNumOfEqn(i)
            End If
        Next i

    End Sub
#End Region


    ''' <summary>
    ''' Drops every multi-scenario holder. Afterwards GetMSValveSumOutput returns Nothing, and
    ''' DispSlurryOutput needs MSSlurryOutput to be filled again before it runs.
    ''' </summary>
    Friend Sub ClearMSOutputParams()

        MSPipeOutput = Nothing
        MSJctOutput = Nothing
        MSPumpSumOutput = Nothing
        MSValveSumOutput = Nothing
        MSHexSumOutput = Nothing
        MSOptPipeOutput = Nothing
        MSTankSumOutput = Nothing
        MSTankSumOutput = Nothing
        MSSlurryOutput = Nothing

    End Sub

    Private Sub DispCostReportMultiScenario()

        'all cost report information is in the current model

    End Sub

    Private Sub DispCostReportSummaryMultiScenario()

        'all cost report information is in the current model

    End Sub

    ''' <summary>
    ''' Always returns 1, the first entry in the 1-based numbering of transient files.
    ''' </summary>
    Friend Function GetCurrentScenarioTransOutFileIndex() As Integer
        Return 1
    End Function

    Friend Function GetSpecificDataFromTransFile(ByRef ScenarioIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjTag As Integer, ByRef ParameterID As Integer, Optional ByRef Time As Single = Nothing, Optional ByRef TimeStep As Integer = Nothing, Optional ByVal SuggestedIndex As Integer = Nothing) As Single

    End Function

    Friend Function GetValueFromTransFile(ByRef TransFileIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjectIndexInFile As Integer, ByRef ParamType As Integer, ByRef TimeStep As Integer, Optional ByRef MinMaxFlag As MaxMinEnum = MaxMinEnum.MinFlag) As Single

    End Function

End Module

#Region "Imports"

Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils.Differencing
Imports ImpMapping
Imports ImpulseNetAssist
Imports css_json
Imports System.Windows.Forms
Imports Northwoods.Go
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Services
Imports System.Math
Imports AFT.GlassyDark
Imports System.IO
#End Region

Partial Module SolveMod


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Main variables used only within SolveMod
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    'Array indexed by LegIndex, holding information about each leg being solved

    'Output Tables for Opitimization mode

    'Used in display of multiscneraio data

    ''' <summary>
    ''' Index = -1 means the open grid, where OutputRow indexes the multi-scenario row list.
    ''' Otherwise OutputRow is already the PipeObj index. On return from the transient-file path,
    ''' PipeIndex is 0 and the value is in TransValue. On the text path, TransValue is 0 and
    ''' PipeIndex is the object index, or -1 for a text-only output on a non-current scenario.
    ''' </summary>
    Private Sub GetPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef PipeIndex As Integer, ByRef TransValue As Double)
        Dim TFileIndex As Integer

        If Index = -1 Then
            'Open grid - rows reflect multi scenario
            PipeIndex = MSPipeOutput(OutputRow)
            TFileIndex = MSOutputTransFileIndex(MSPipeOutput.MSOutScenIndex(OutputRow))
            ' Only in CurrentOnly display is the pipe re-resolved by its Number inside that
            ' scenario's transient file, since labels can differ between scenarios.
            If TFileIndex > 0 And GetDataFromTransientFile And OutputData.MultiScenDisplay = MultiScenDisplayEnum.CurrentOnly Then
                'If Transient data is stored in a file then ObjLabel may vary from scenario to scenario.  It is too time consuming to loop through every value
                'to get a match so we ignore Index.
                With PipeObj(PipeIndex)
                    ' .Number is read from the current PipeObj entry before PipeIndex is
                    ' overwritten with the index inside the transient file.
                    PipeIndex = GetTransFileIndexFromTag(TFileIndex, TransObjTypeEnum.TransObjTypePipe, .Number, PipeIndex)
                End With
            End If
        Else
            'Closed Grid - User can select from existing output variables
            PipeIndex = OutputRow
        End If

        ' Zero here means the pipe was not found in the scenario's data. The removed-object flag
        ' value is returned instead.
        If PipeIndex > 0 Then
            If GetDataFromTransientFile Then
                'PipeIndex is now the PipeObj index of the correct Pipe for the current Main Scenario
                If Index >= 0 Then
                    'When Index is -1 TFileIndex was previously determined, because part of determine if the ObjLabel exists in the current scenario
                    TFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TFileIndex > 0 Then
                        If MSOutputTransFile(TFileIndex).FileIsOpen Then
                            With PipeObj(PipeIndex)
                                PipeIndex = GetTransFileIndexFromTag(TFileIndex, TransObjTypeEnum.TransObjTypePipe, .Number, PipeIndex)     'NOTE - PipeIndex will be reset to zero if Pipe index not found
                            End With
                        Else
                            ' A scenario file that is recorded but not open falls back to the data
                            ' in the PFM file.
                            TFileIndex = 0
                        End If
                    End If
                    If TFileIndex = 0 Then
                        'The data for this scenario has not been saved, data for this scenario should exist in PFM file
                        If TransOutFile.FileIsOpen Then
                            With PipeObj(PipeIndex)
                                PipeIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipe, .Number, PipeIndex)     'NOTE - PipeIndex will be reset to zero if Pipe index not found
                            End With
                        Else
                            ' -1 marks that no transient data exists at all. The special flag
                            ' value is returned below.
                            TFileIndex = -1  'There is no Transient Data (at all)
                        End If
                    End If
                End If
                If TFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, OutType, 0.0F, TimeStep, "None", True, 0L)
                ElseIf TFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, OutType, 0.0F, TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                ' 0 tells the caller the value is already in TransValue.
                PipeIndex = 0       'Data is accessed in TransValue
            Else
                TransValue = 0.0#       'Set default
                'We are getting data from the text file (PipeIndex will be reset to zero if Pipe was removed from model)
                If Index = -1 Then
                    'Open grid, TransName column may change, look up correct index of desired LabeledObj
                    PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(OutputRow)
                    If PipeOutputParams(OutType).TextOnlyOutput Then
                        'Text Only outputs must appear for every scenario, but values will only appear for the current scenario
                        If MSPipeOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            'This PipeObjIndex is not the current scenario, the OutType will not apply
                            PipeIndex = -1
                        End If
                    End If
                Else
                    'Closed grid the same as the current scenario
                    'PipeIndex is >=0
                    'Value already set in PipeIndex
                End If
            End If
        Else
            'Pipe has been removed
            TransValue = GetSpecialOutputFlags(3, False)
            PipeIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as GetPipeIndexOrValueFromOutFile, but for the pipe heat-transfer object type.
    ''' </summary>
    Private Sub GetPipeHTIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef PipeIndex As Integer, ByRef TransValue As Double)
        Dim TFileIndex As Integer


        If Index = -1 Then
            'Open grid - rows reflect multi scenario
            PipeIndex = MSPipeOutput(OutputRow)
            TFileIndex = MSOutputTransFileIndex(MSPipeOutput.MSOutScenIndex(OutputRow))
            If TFileIndex > 0 And GetDataFromTransientFile And OutputData.MultiScenDisplay = MultiScenDisplayEnum.CurrentOnly Then
                'If Transient data is stored in a file then ObjLabel may vary from scenario to scenario.  It is too time consuming to loop through every value
                'to get a match so we ignore Index.
                With PipeObj(PipeIndex)
                    ' .Number is read before PipeIndex is overwritten with the index inside the
                    ' transient file.
                    PipeIndex = GetTransFileIndexFromTag(TFileIndex, TransObjTypeEnum.TransObjTypePipeHT, .Number, PipeIndex)
                End With
            End If
        Else
            'Closed Grid - User can select from existing output variables
            PipeIndex = OutputRow
        End If

        If PipeIndex > 0 Then
            If GetDataFromTransientFile Then
                'PipeIndex is now the PipeObj index of the correct Pipe for the current Main Scenario
                If Index >= 0 Then
                    'When Index is -1 TFileIndex was previously determined, because part of determine if the ObjLabel exists in the current scenario
                    TFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TFileIndex > 0 Then
                        If MSOutputTransFile(TFileIndex).FileIsOpen Then
                            With PipeObj(PipeIndex)
                                PipeIndex = GetTransFileIndexFromTag(TFileIndex, TransObjTypeEnum.TransObjTypePipeHT, .Number, PipeIndex)     'NOTE - PipeIndex will be reset to zero if Pipe index not found
                            End With
                        Else
                            ' A scenario file that is recorded but not open falls back to the PFM
                            ' file data.
                            TFileIndex = 0
                        End If
                    End If
                    If TFileIndex = 0 Then
                        'The data for this scenario has not been saved, data for this scenario should exist in PFM file
                        If TransOutFile.FileIsOpen Then
                            With PipeObj(PipeIndex)
                                PipeIndex = GetTransFileIndexFromTag(0, TransObjTypeEnum.TransObjTypePipeHT, .Number, PipeIndex)     'NOTE - PipeIndex will be reset to zero if Pipe index not found
                            End With
                        Else
                            ' -1 marks that no transient data exists. The special flag value is
                            ' returned below.
                            TFileIndex = -1  'There is no Transient Data (at all)
                        End If
                    End If
                End If
                If TFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipeHT, PipeIndex, OutType, 0.0F, TimeStep, "None", True, 0L)
                ElseIf TFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypePipeHT, PipeIndex, OutType, 0.0F, TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                ' 0 tells the caller the value is in TransValue.
                PipeIndex = 0       'Data is accessed in TransValue
            Else
                TransValue = 0.0#       'Set default
                'We are getting data from the text file (PipeIndex will be reset to zero if Pipe was removed from model)
                If Index = -1 Then
                    'Open grid, TransName column may change, look up correct index of desired LabeledObj
                    PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(OutputRow)
                    If PipeOutputParams(OutType).TextOnlyOutput Then
                        'Text Only outputs must appear for every scenario, but values will only appear for the current scenario
                        If MSPipeOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            'This PipeObjIndex is not the current scenario, the OutType will not apply
                            PipeIndex = -1
                        End If
                    End If
                Else
                    'Closed grid the same as the current scenario
                    'PipeIndex is >=0
                    'Value already set in PipeIndex
                End If
            End If
        Else
            'Pipe has been removed
            TransValue = GetSpecialOutputFlags(3, False)
            PipeIndex = 0
        End If
    End Sub

    Private Sub GetOptPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowOptPipeIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef UseArchiveStringData As Boolean, ByRef PipeIndex As Integer, ByRef TransValue As Double, ByRef ArchiveStringValue As String)


    End Sub

    Friend Sub GetPipeOptOutputVars(ByRef NumDataObjs As Integer, ByRef RowOptPipeIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal UseOutputFile As Boolean = False)



    End Sub

    Friend Sub GetPipeOptInputVars(ByRef NumDataObjs As Integer, ByRef RowOptPipeIndex() As Integer, ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByVal UseOutputFile As Boolean = False)

    End Sub

    ''' <summary>
    ''' Returns the row label, prefixed with the closed-pipe or closed-junction symbol when the
    ''' object is closed. With no output file and a negative TimeStep, the solver's live special
    ''' condition is used. Otherwise the status code stored for TimeStep is used.
    ''' </summary>
    Friend Function GetRowTextWithSpclCondSymbol(ByRef ObjType As objtypesEnum, ByRef Row As Integer, ByVal UseOutputFile As Boolean, ByRef TimeStep As Integer) As String
        Dim Index As Integer
        Dim SpecCond As Integer
        Dim SpclCondSymbol As String = ""
        Dim Result As String
        Dim SpaceString As String

        If OutputData.MultiScenDisplay = MultiScenDisplayEnum.CurrentOnly Then
            SpaceString = ""
        Else
            SpaceString = "    "
        End If
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                Result = MSPipeOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSPipeOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypePipe, Row, PipeDatColEnum.colPipeStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypeJct
                Result = MSJctOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSJctOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypeJct, Row, JctDatColEnum.colJctStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypePumpSummary
                Result = MSPumpSumOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSPumpSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypePumpSummary, Row, JctDatColEnum.colJctStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypeValveSummary
                Result = MSValveSumOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSValveSumOutput(Row)
                    SpecCond = JctObj(Math.Abs(Index)).SpecialConditionSolver
                    If Index > 0 Then
                        If SpecCond = SpecConditionEnum.SpecCondActive Or SpecCond = SpecConditionEnum.SpecCondForwardActive Then
                            SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                        End If
                    Else
                        If SpecCond = SpecConditionEnum.SpecCondActive Or SpecCond = SpecConditionEnum.SpecCondReverseActive Then
                            SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                        End If
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, JctDatColEnum.colJctStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    ElseIf SpecCond = SpecConditionEnum.SpecCondForwardActive And MSValveSumOutput(Row) > 0 Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    ElseIf SpecCond = SpecConditionEnum.SpecCondReverseActive And MSValveSumOutput(Row) < 0 Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypeHexSummary
                Result = MSHexSumOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSHexSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypeHexSummary, Row, JctDatColEnum.colJctStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypeTankSummary
                Result = MSTankSumOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSTankSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypeTankSummary, Row, JctDatColEnum.colJctStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypePipeOptOutput
                Result = MSOptPipeOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSOptPipeOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypePipeOptOutput, Row, PipeDatColEnum.colPipeStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                End If
            Case objtypesEnum.objtypeSlurryOutput
                Result = MSSlurryOutput.DispText(Row)
                If UseOutputFile = False And TimeStep < 0 Then
                    'From calculations or properties
                    Index = MSSlurryOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(Index).SpecialConditionSolver = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                Else
                    SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypeSlurryOutput, Row, PipeDatColEnum.colPipeStatusCode, TimeStep)
                    If SpecCond = SpecConditionEnum.SpecCondActive Then
                        SpclCondSymbol = WorkspacePref.ClosedPipeSymbol.ToString.Trim
                    End If
                End If

        End Select
        ' Example: in multi-scenario display, a closed pipe row becomes four spaces, then the
        ' symbol, then the trimmed label. In CurrentOnly display the four spaces are omitted.
        GetRowTextWithSpclCondSymbol = SpaceString + SpclCondSymbol + Result.Trim
    End Function

    ''' <summary>
    ''' Returns the special-condition code stored in the output file for a row, or 0 for row 0
    ''' (TransTo node) and for values at or below the no-data flag. TimeStep is ByVal, so clamping a
    ''' negative value to 0 does not change the caller's variable.
    ''' </summary>
    Friend Function GetSpecCondAndStatus(ByRef ObjType As objtypesEnum, ByRef OutputRow As Integer, ByRef OutputType As Integer, ByVal TimeStep As Integer) As Integer

        If TimeStep < 0 Then
            TimeStep = 0
        End If
        If OutputRow = 0 Then
            GetSpecCondAndStatus = 0        'TransTo node
            Exit Function
        End If
        Dim TransOutputObjIndex As Integer
        Dim TransObjIndex As Integer
        Dim TransObjType As TransObjTypeEnum
        Select Case ObjType
            Case objtypesEnum.objtypePipe
                TransObjType = TransObjTypeEnum.TransObjTypePipe
                ' TransObjIndex here is the row's scenario position, used only to pick the output
                ' file below.
                TransObjIndex = MSPipeOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSPipeOutput(OutputRow)
            Case objtypesEnum.objtypeJct
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                TransObjIndex = MSJctOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSJctOutput(OutputRow)
            Case objtypesEnum.objtypePumpSummary
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                TransObjIndex = MSPumpSumOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSPumpSumOutput(OutputRow)
            Case objtypesEnum.objtypeValveSummary
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                TransObjIndex = MSValveSumOutput.MSOutScenIndex(OutputRow)
                'Value may be negative to indicate a reverse flow
                TransOutputObjIndex = Math.Abs(MSValveSumOutput(OutputRow))
            Case objtypesEnum.objtypeHexSummary
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                TransObjIndex = MSHexSumOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSHexSumOutput(OutputRow)
            Case objtypesEnum.objtypeTankSummary
                TransObjType = TransObjTypeEnum.TransObjTypeJct
                TransObjIndex = MSTankSumOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSTankSumOutput(OutputRow)
            Case objtypesEnum.objtypePipeOptOutput
                'This is opt outputtable object. Make sure you update here when you add any new PipeOpt type output.
                TransObjType = TransObjTypeEnum.TransObjTypePipe
                TransObjIndex = MSOptPipeOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSOptPipeOutput(OutputRow)
            Case objtypesEnum.objtypeSlurryOutput
                TransObjType = TransObjTypeEnum.TransObjTypePipe
                TransObjIndex = MSSlurryOutput.MSOutScenIndex(OutputRow)
                TransOutputObjIndex = MSSlurryOutput(OutputRow)
        End Select
        Dim ScenTransFileIndex As Integer = MSOutputTransFileIndex(TransObjIndex)
        Dim Result As Single
        ' A file index of 0 selects the data written to the PFM file. Positive values select a
        ' per-scenario MSOutputTransFile entry.
        If ScenTransFileIndex = 0 Then
            Result = TransOutFile.GetSingleValue(TransObjType, TransOutputObjIndex, OutputType, 0.0F, TimeStep, "None", True, 0L)
        Else
            Result = MSOutputTransFile(ScenTransFileIndex).GetSingleValue(TransObjType, TransOutputObjIndex, OutputType, 0.0F, TimeStep, "None", True, 0L)
        End If

        If Result > GetSpecialOutputFlags(0, True) Then
            ' The code is stored as a Single and is converted to an integer through its string
            ' form.
            Dim strValue As String = Result
            Dim SpecCond As Integer = CommonNumbers.CInteger(strValue, False)
            GetSpecCondAndStatus = SpecCond
        Else
            'No Data or TransTo node
            GetSpecCondAndStatus = 0
        End If

    End Function

    ''' <summary>
    ''' Returns 0 when the requested file is not loaded, or when TransFileIndex is outside
    ''' 0..MSOutputNumScenarios. SuggestedIndex is passed through to GetObjIndexFromTag unchanged.
    ''' </summary>
    Friend Function GetTransFileIndexFromTag(ByRef TransFileIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef Tag As Integer, Optional ByVal SuggestedIndex As Integer = 0) As Integer
        'TransFileIndex = 0 -> Use to PFM file, all other TransFileIndex values refer to indexes in the MSOutputTransFile array
        Dim Result As Integer = 0
        If TransFileIndex = 0 Then
            'This is the transient data that was written to the PFM file 
            If Not TransOutFile Is Nothing Then
                Result = TransOutFile.GetObjIndexFromTag(ObjectType, Tag, SuggestedIndex)
            End If
        ElseIf TransFileIndex > 0 And TransFileIndex <= MSOutputNumScenarios Then
            'This is the transient data file for one of the Multi-Scenario Output objects
            If Not MSOutputTransFile(TransFileIndex) Is Nothing Then
                Result = MSOutputTransFile(TransFileIndex).GetObjIndexFromTag(ObjectType, Tag, SuggestedIndex)
            End If
        End If

        GetTransFileIndexFromTag = Result

    End Function

    ''' <summary>
    ''' True only for an open internal relief valve whose loss type is CV_Variable or Electric_V2.
    ''' </summary>
    Private Function JctIsInternalReliefValveCvVariableOpen(ByRef JctIndex As Integer) As Boolean
        Dim Result As Boolean = False

        If JctObj(JctIndex).JctType = JunctionTypeEnum.jTypeReliefValve And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then
            If JctObj(JctIndex).JReliefValve.ValveType = ReliefValveTypeEnum.Internal_Relief_Valve Then
                Select Case JctObj(JctIndex).JReliefValve.LossType
                    Case InternalReliefValveLossTypeEnum.CV_Variable, InternalReliefValveLossTypeEnum.Electric_V2
                        Result = True
                End Select
            End If
        End If

        JctIsInternalReliefValveCvVariableOpen = Result

    End Function

    Private Sub CheckOptCostConsistency()


    End Sub

    Friend Sub ReOrderMSOutputObj(ByRef ObjType As objtypesEnum, ByRef RefRowOrder() As Integer)


    End Sub

    ''' <summary>
    ''' Clears IsPumpControlling only on pumps that control discharge or suction pressure with
    ''' ControlIfExceeded of 1 or more. Other pumps keep their flag.
    ''' </summary>
    Private Sub ResetControllingPumps()
        Dim Index As Integer
        For Index = 1 To MaxJctIndex
            If JctObj(Index).JctType = JunctionTypeEnum.jTypePump Then
                With JctObj(Index).JPump
                    If (.IsControlDischargePressurePump Or .IsControlSuctionPressurePump) And .ControlIfExceeded >= 1 Then
                        'This pump is controlling in the current solution
                        .IsPumpControlling = False
                    End If
                End With
            End If
        Next
    End Sub


    Private Sub SetSolverFailedStatus()


    End Sub

    ''' <summary>
    ''' Depth-first flood out from StartingJct across StartingLeg. It counts the boundary and
    ''' pressure-type boundary junctions it reaches, and each junction is counted at most once. The
    ''' caller must reset JctDoneStatus and LegDoneStatus first. Legs already marked Done act as
    ''' walls. StartingJct itself is neither marked nor counted.
    ''' </summary>
    Private Sub CheckForBoundaries(ByRef StartingJct As Integer, ByRef StartingLeg As Integer, ByRef NumBound As Integer, ByRef NumPress As Integer)

        ' The leg is marked before recursing, so the walk never crosses the same leg twice, even
        ' where the branch itself contains cycles.
        SolverLegObj(StartingLeg).LegDoneStatus = DoneStatusEnum.Done
        Dim ThisJctIndex As Integer = SolverLegObj(StartingLeg).GetOtherJctIndex(StartingJct)

        If JctObj(ThisJctIndex).JctDoneStatus = DoneStatusEnum.NotDone Then
            JctObj(ThisJctIndex).JctDoneStatus = DoneStatusEnum.Done
            If IsJctABoundary(ThisJctIndex) Then
                NumBound += 1
            End If
            If IsJctAPressTypeBoundary(ThisJctIndex) Then
                NumPress += 1
            End If
            Dim ConnJctLegIndex As Integer
            Dim LegCheck As Integer
            For LegCheck = 1 To JctObj(ThisJctIndex).NumLegsAtJct
                ConnJctLegIndex = JctObj(ThisJctIndex).LegsAtJct(LegCheck)
                If SolverLegObj(ConnJctLegIndex).LegDoneStatus = DoneStatusEnum.NotDone And ConnJctLegIndex <> StartingLeg Then
                    'This leg has not been checked
                    CheckForBoundaries(ThisJctIndex, ConnJctLegIndex, NumBound, NumPress)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Depth-first search from StartingJct for a path of legs that returns to StartingJct. The
    ''' current path is kept as a 1-based stack in LegsBeingChecked and LegCheckedStartJctIndex:
    ''' pushed on entry, popped on exit. The caller must size both arrays to at least
    ''' NumSolverLegObjs and reset LegDoneStatus.
    ''' </summary>
    Private Sub CheckForLoop(ByRef JctIndex As Integer, ByRef LegIndex As Integer, ByRef StartingJct As Integer, ByRef LoopFound As Boolean)
        Dim ConnJctIndex As Integer
        Dim ConnJctLegIndex As Integer
        Dim FoundJct As Boolean
        Dim ConnLeg As Integer
        Dim LegCount As Integer
        Dim OnStartingJct As Integer
        Dim OtherJctIndex As Integer
        Dim LegCheck4 As Integer


        SolverLegObj(LegIndex).LegDoneStatus = DoneStatusEnum.Done
        NumLegsBeingChecked += 1
        LegsBeingChecked(NumLegsBeingChecked) = LegIndex
        LegCheckedStartJctIndex(NumLegsBeingChecked) = JctIndex
        OtherJctIndex = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)
        ' Returning to StartingJct closes a loop. The stack then holds exactly the legs of that
        ' loop, in traversal order.
        If OtherJctIndex = StartingJct Then
            'Is Loop
            LoopFound = True

            ' Drops a loop that CheckLoop reports as already recorded, so one loop reached from
            ' another start junction or leg is not stored twice.
            For LegCheck4 = 1 To NumSolverLoopObjs

                If SolverLoopObj(LegCheck4).CheckLoop(NumLegsBeingChecked, LegsBeingChecked) = True Then

                    'this leg loop combination was already checked.
                    LoopFound = False
                    Exit For
                End If
            Next



            If LoopFound = True Then
                NumSolverLoopObjs += 1
                ' SolverLoopObj is 1-based. Slot 0 is never filled.
                ReDim Preserve SolverLoopObj(NumSolverLoopObjs)
                SolverLoopObj(NumSolverLoopObjs) = New Loop_Cls
                OnStartingJct = StartingJct
                ' Walks the recorded path from StartingJct and stores, for each leg, the endpoint
                ' it was entered from. Example: the path is at j2 and leg B has endpoint 1 = j3
                ' and endpoint 2 = j2. B is added with endpoint 2, and the walk moves on to j3.
                For LegCount = 1 To NumLegsBeingChecked
                    If SolverLegObj(LegsBeingChecked(LegCount)).JctIndexAtEndPoint(1) = OnStartingJct Then
                        'Flow starts at this jct
                        SolverLoopObj(NumSolverLoopObjs).AddLeg(LegsBeingChecked(LegCount), 1)
                        OnStartingJct = SolverLegObj(LegsBeingChecked(LegCount)).JctIndexAtEndPoint(2)
                    Else
                        'Flow starts at end point 2
                        SolverLoopObj(NumSolverLoopObjs).AddLeg(LegsBeingChecked(LegCount), 2)
                        OnStartingJct = SolverLegObj(LegsBeingChecked(LegCount)).JctIndexAtEndPoint(1)
                    End If
                Next
            End If
        Else
            FoundJct = False
            ' Starts at 2 because entry 1's start junction is StartingJct, which the branch above
            ' handles. Reaching any other junction already on the path would close a cycle that
            ' does not pass through StartingJct, so the search stops there.
            For ConnLeg = 2 To NumLegsBeingChecked
                If OtherJctIndex = LegCheckedStartJctIndex(ConnLeg) Then
                    'This Junction has already been checked, don't loop more
                    FoundJct = True
                    Exit For
                End If
            Next
            If Not FoundJct Then
                For ConnJctLegIndex = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                    ConnJctIndex = JctObj(OtherJctIndex).LegsAtJct(ConnJctLegIndex)
                    If SolverLegObj(ConnJctIndex).LegDoneStatus = DoneStatusEnum.NotDone And ConnJctIndex <> LegIndex Then
                        CheckForLoop(OtherJctIndex, ConnJctIndex, StartingJct, LoopFound)
                        If LoopFound Then
                            ' leave the SolverLegObj as Done so that leg is not traversed again
                        End If
                    End If
                Next
            End If
        End If

        ' Pops this leg from the path stack. Its LegDoneStatus stays Done after backtracking, so
        ' within one search from DetermineIsolatedLoops each leg is walked at most once. This also
        ' bounds the stack depth by NumSolverLegObjs.
        LegsBeingChecked(NumLegsBeingChecked) = 0
        LegCheckedStartJctIndex(NumLegsBeingChecked) = 0
        NumLegsBeingChecked -= 1

    End Sub

    Friend Sub dbgPrintAllLoopObjs(Optional ByRef IncludeFullLegInfo As Boolean = False, Optional ByRef LoopIndex As Integer = 0)
        Dim StartingLoopIndex As Integer
        Dim EndingLoopIndex As Integer
        Dim LoopCount As Integer

        ' LoopIndex 0 prints every loop. Any other value prints only that loop.
        If LoopIndex = 0 Then
            StartingLoopIndex = 1
            EndingLoopIndex = NumSolverLoopObjs
        Else
            StartingLoopIndex = LoopIndex
            EndingLoopIndex = LoopIndex
        End If

        For LoopCount = StartingLoopIndex To EndingLoopIndex
            ' The parentheses pass a copy, so dbgPrintLoopInfo cannot change the caller's
            ' IncludeFullLegInfo.
            SolverLoopObj(LoopCount).dbgPrintLoopInfo((IncludeFullLegInfo))
        Next
    End Sub

    ''' <summary>
    ''' Finds loops that start at junctions with more than two pipes, then classifies each loop by
    ''' searching every branch that leaves it for boundary junctions.
    ''' </summary>
    Private Sub DetermineIsolatedLoops()

        ClearSolverLoopObjs()

        Dim JctIndex As Integer
        Dim LegIndex As Integer
        Dim LoopIsAtBoundaryJctIndex As Integer
        Dim LoopIsFound As Boolean
        Dim ConnLegCount As Integer
        Dim ConnLegIndex As Integer
        Dim LegCount As Integer
        Dim LegCheck As Integer
        Dim Loop_Count As Integer
        Dim LoopPressJctCount As Integer
        Dim LoopClosedJctCount As Integer
        Dim SolverLeg_Count As Integer
        Dim ClosedLoopLegIndex As Integer
        Dim NumBdryJct As Integer        'Number of boundaries in a closed loop
        Dim NumPressJct As Integer        'Number of pressure type boundaries in a closed loop
        Dim NumLegsAtLoopPressJct As Integer
        Dim LoopLegCount As Integer


        For JctIndex = 1 To MaxJctIndex
            ' Only junctions with more than two pipes start a loop search.
            If JctObj(JctIndex).NumberOfPipes > 2 Then
                For ConnLegCount = 1 To JctObj(JctIndex).NumLegsAtJct
                    LegIndex = JctObj(JctIndex).LegsAtJct(ConnLegCount)
                    If SolverLegObj(LegIndex).LegType < LegTypeEnum.Pump_Valve Then
                        'Begin with a single pipe, control valve, ot orifice,  FCV, heat exchanger, pump, with one end at a pressure boundary, determine if a loop returns to the
                        'other end of this pipe.  If a loop is found, test that is not open to the outside at every junction contained in the loop

                        LoopIsAtBoundaryJctIndex = JctIndex
                        LoopIsFound = False
                        ' Each search starts with every leg marked NotDone, because CheckForLoop
                        ' leaves the legs it visited marked Done.
                        For LegCheck = 1 To NumSolverLegObjs
                            SolverLegObj(LegCheck).LegDoneStatus = DoneStatusEnum.NotDone
                        Next
                        ReDim LegsBeingChecked(NumSolverLegObjs)
                        ReDim LegCheckedStartJctIndex(NumSolverLegObjs)
                        NumLegsBeingChecked = 0
                        CheckForLoop(JctIndex, LegIndex, LoopIsAtBoundaryJctIndex, LoopIsFound)
                        If LoopIsFound Then
                        End If
                    End If
                Next ConnLegCount
            End If
        Next JctIndex

        For Loop_Count = 1 To NumSolverLoopObjs
            LoopPressJctCount = 0
            LoopClosedJctCount = 0

            ' Junction done flags are reset once per loop, not once per branch. A junction reached
            ' from one branch of this loop is therefore not counted again from another branch.
            For JctIndex = 1 To MaxJctIndex
                JctObj(JctIndex).JctDoneStatus = DoneStatusEnum.NotDone
            Next JctIndex

            For LoopLegCount = 1 To SolverLoopObj(Loop_Count).NumLegs
                LegIndex = SolverLoopObj(Loop_Count)(LoopLegCount)
                ' The junction taken is where this loop leg's traversal starts, so each loop
                ' junction is checked once per loop.
                JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(SolverLoopObj(Loop_Count).StartingEndpoint(LoopLegCount))
                NumLegsAtLoopPressJct = 0

                ' A junction with only its two loop legs open has no branch that could reach a
                ' boundary.
                If JctObj(JctIndex).NumOpenLegsAtJct > 2 Then
                    For LegCount = 1 To JctObj(JctIndex).NumLegsAtJct
                        ConnLegIndex = JctObj(JctIndex).LegsAtJct(LegCount)
                        ' Only branch legs that are not part of this loop are searched, and only
                        ' if their type is ordered before Pump_Valve in LegTypeEnum.
                        If SolverLegObj(ConnLegIndex).LegType < LegTypeEnum.Pump_Valve And SolverLoopObj(Loop_Count).LegPositionInLoop(ConnLegIndex) = 0 Then
                            For SolverLeg_Count = 1 To NumSolverLegObjs
                                SolverLegObj(SolverLeg_Count).LegDoneStatus = DoneStatusEnum.NotDone
                            Next

                            ' Pre-marking the loop's own legs as Done keeps the boundary search on
                            ' the branch, so it cannot travel back around the loop.
                            For ClosedLoopLegIndex = 1 To SolverLoopObj(Loop_Count).NumLegs
                                SolverLegObj(SolverLoopObj(Loop_Count)(ClosedLoopLegIndex)).LegDoneStatus = DoneStatusEnum.Done
                            Next
                            ReDim LegsBeingChecked(NumSolverLegObjs)
                            ReDim LegCheckedStartJctIndex(NumSolverLegObjs)
                            NumLegsBeingChecked = 0

                            NumBdryJct = 0
                            NumPressJct = 0
                            CheckForBoundaries(JctIndex, ConnLegIndex, NumBdryJct, NumPressJct)
                            If NumBdryJct > 0 Then
                                LoopClosedJctCount += 1
                            End If
                            If NumPressJct > 0 Then
                                ' LoopPressJctCount counts loop junctions, not branches.
                                ' NumLegsAtLoopPressJct makes a junction with several branches
                                ' that reach a pressure boundary count only once. PressureJctIndex
                                ' keeps the last such junction.
                                If NumLegsAtLoopPressJct = 0 Then LoopPressJctCount += 1
                                NumLegsAtLoopPressJct += 1
                                SolverLoopObj(Loop_Count).PressureJctIndex = JctIndex
                            End If
                        End If
                    Next LegCount
                End If

            Next LoopLegCount

            ' A loop with no junction leading to a pressure boundary is NoPressure. With exactly
            ' one such junction, it is SetPressure when exactly one branch of the loop reached any
            ' boundary, otherwise CalcPressure. Two or more such junctions make it NotIsolated.
            If LoopPressJctCount = 0 Then
                SolverLoopObj(Loop_Count).LoopType = Loop_Cls.LoopTypeEnum.looptypeNoPressure
            ElseIf LoopPressJctCount = 1 Then
                If LoopClosedJctCount = 1 Then
                    SolverLoopObj(Loop_Count).LoopType = Loop_Cls.LoopTypeEnum.looptypeSetPressure
                Else
                    SolverLoopObj(Loop_Count).LoopType = Loop_Cls.LoopTypeEnum.looptypeCalcPressure
                End If
            ElseIf LoopPressJctCount >= 2 Then
                SolverLoopObj(Loop_Count).LoopType = Loop_Cls.LoopTypeEnum.looptypeNotIsolated
            End If
        Next Loop_Count

    End Sub

End Module

' Writes, reads and patches the summary part of a transient results file, which is either binary
' (Single values read and written by record with FileGet/FilePut) or ASCII (one value per line
' with LineInput/PrintLine), chosen by ASCIIFile. SetupAndWriteHeaderInfo gathers counts, flags
' and timing from the class's shared fields and from global analysis settings into a 1-based
' Single array and writes it in order. UpdateHeaderForNewTruncatedTime later overwrites three of
' those header values at fixed binary records once the run ends early. ReadObjectTagsAndIDs reads
' the user tag sections that follow the header, builds lookup tables from tag to 1-based position
' in the file, and derives where pipe input data starts. The reader and the writer share field
' values and record arithmetic, so the layout must change in both together.
Friend Partial Class TransientOutputFile



    'Summary data

    Private Sub ReadObjectTagsAndIDs()

        'NOTE: this function must recreate the code in SetupAndWriteHeaderInfo so that it correctly computes this record's location.

        If EXE_Mode Then On Error Resume Next

        ' Binary files store each tag as a Single, so it is read into a Single and converted to
        ' Integer with CInteger before it is used as a key.
        Dim UserTag As Single
        Dim TestLine As String
        Dim RecordNum As Long
        Dim Index As Integer

        'Key numbers for scanning the Q file
        RecordNum = StartingSumTagRecord - 1 'Since FileGet statements below, beginning at 1, will always add 1 to RecordNum

        'Build PipeTagTable
        PipeTagTable = New Dictionary(Of Integer, Integer)
        ' PipeIndexTable is the reverse of PipeTagTable, mapping file index to tag; only pipes and
        ' junctions get this reverse map.
        PipeIndexTable = New Dictionary(Of Integer, Integer)
        ' Each pipe tag sits in the binary record RecordNum + Index, so the sections are
        ' contiguous: with StartingSumTagRecord = 100 and 3 pipes, pipe tags fill records 100 to
        ' 102 and junction tags start at 103.
        For Index = 1 To NumPipesInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                ' A repeated tag makes Dictionary.Add throw; in EXE_Mode, On Error Resume Next
                ' skips that Add, so the first index stays mapped to the tag.
                PipeTagTable.Add(CInteger(UserTag, False), Index)
                PipeIndexTable.Add(Index, CInteger(UserTag, False))
            Else
                ' In ASCII mode RecordNum is not used; lines are read in sequence, so the file
                ' must already be positioned at the first tag line and the sections must be read
                ' in this order.
                TestLine = LineInput(OutFileNum)
                PipeTagTable.Add(CInteger(TestLine, False), Index)
                PipeIndexTable.Add(Index, CInteger(TestLine, False))
            End If
        Next

        'Build JctTagTable
        RecordNum = RecordNum + NumPipesInFile
        JctTagTable = New Dictionary(Of Integer, Integer)
        JctIndexTable = New Dictionary(Of Integer, Integer)
        For Index = 1 To NumJctsInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                JctTagTable.Add(CInteger(UserTag, False), Index)
                JctIndexTable.Add(Index, CInteger(UserTag, False))
            Else
                TestLine = LineInput(OutFileNum)
                JctTagTable.Add(CInteger(TestLine, False), Index)
                JctIndexTable.Add(Index, CInteger(TestLine, False))
            End If
        Next

        'Build PumpTagTable
        RecordNum = RecordNum + NumJctsInFile
        PumpTagTable = New Dictionary(Of Integer, Integer)
        For Index = 1 To NumPumpsInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                PumpTagTable.Add(CInteger(UserTag, False), Index)
            Else
                TestLine = LineInput(OutFileNum)
                PumpTagTable.Add(CInteger(TestLine, False), Index)
            End If
        Next

        'Build ValveTagTable
        RecordNum = RecordNum + NumPumpsInFile
        ValveTagTable = New Dictionary(Of Integer, Integer)
        For Index = 1 To NumValvesInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                ' The first time a valve tag appears it maps to its index under the positive tag;
                ' a second valve with the same tag goes under the negated tag, so tag 5 seen at
                ' indexes 3 and 7 gives 5 -> 3 and -5 -> 7.
                If ValveTagTable.ContainsKey(CInteger(UserTag, False)) Then
                    'Shut valve keeps a record of the original position of the valve but uses negative numbers to
                    '  uniquely identify a shut version of the valve.
                    ValveTagTable.Add(0 - CInteger(UserTag, False), Index)
                Else
                    ValveTagTable.Add(CInteger(UserTag, False), Index)
                End If
            Else
                TestLine = LineInput(OutFileNum)
                If ValveTagTable.ContainsKey(CInteger(TestLine, False)) Then
                    'Shut valve keeps a record of the original position of the valve but uses negative numbers to
                    '  uniquely identify a shut version of the valve.
                    ValveTagTable.Add(0 - CInteger(TestLine, False), Index)
                Else
                    ValveTagTable.Add(CInteger(TestLine, False), Index)
                End If
            End If
        Next

        'Build HexTagTable
        RecordNum = RecordNum + NumValvesInFile
        HexTagTable = New Dictionary(Of Integer, Integer)
        For Index = 1 To NumHexsInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                HexTagTable.Add(CInteger(UserTag, False), Index)
            Else
                TestLine = LineInput(OutFileNum)
                HexTagTable.Add(CInteger(TestLine, False), Index)
            End If
        Next

        'Build TankTagTable
        RecordNum = RecordNum + NumHexsInFile
        TankTagTable = New Dictionary(Of Integer, Integer)
        For Index = 1 To NumTanksInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                TankTagTable.Add(CInteger(UserTag, False), Index)
            Else
                TestLine = LineInput(OutFileNum)
                TankTagTable.Add(CInteger(TestLine, False), Index)
            End If
        Next

        'Build OptPipeTagTable
        RecordNum = RecordNum + NumTanksInFile
        ' Unlike the other tables this is an untyped Hashtable, so lookups must use boxed Integer
        ' keys to match the keys added here.
        OptPipeTagTable = New Hashtable
        For Index = 1 To NumOptPipesInFile
            If Not ASCIIFile Then
                FileGet(OutFileNum, UserTag, RecordNum + Index)
                OptPipeTagTable.Add(CInteger(UserTag, False), Index)
            Else
                TestLine = LineInput(OutFileNum)
                OptPipeTagTable.Add(CInteger(TestLine, False), Index)
            End If
        Next


        ' Adds every tag section to the starting record, including GSC variables, GSC goals,
        ' optimization pumps, check valves and general junctions that are not read here; with 100
        ' as start and 3 pipes, 2 junctions and nothing else, pipe input data starts at record
        ' 105.
        StartingPipeInputRecord = StartingSumTagRecord + NumPipesInFile + NumJctsInFile + NumPumpsInFile + NumValvesInFile + NumHexsInFile + NumTanksInFile + NumGSCVariables + NumGSCGoals + NumOptPipesInFile + NumOptPumpsInFile + NumOptCVsInFile + NumOptGenJctsInFile

    End Sub

    ''' <summary>
    ''' Patches the already written header when the run stops at NewEndTimeStep instead of the
    ''' planned last step, using the same analysis-type branches and XTSFlag values as
    ''' SetupAndWriteHeaderInfo.
    ''' </summary>
    Friend Sub UpdateHeaderForNewTruncatedTime(
    ByVal NewEndTimeStep As Long)
        ' Without an open file there is no header to patch, so the call does nothing.
        If Not FileIsOpen Then Exit Sub
        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Uses floating division, and CInt then rounds half to even: step 1000 with Frequency
            ' 10 gives 101 data sets, while step 1005 gives 101.5, which rounds to 102.
            NumDataSets = CInt(NewEndTimeStep / TransientControl.Frequency + 1)
            XTSFlag = 2
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            NumDataSets = CInt(NewEndTimeStep / TransientControl.Frequency + 1)
            XTSFlag = 3
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteadyMOC Then
            NumDataSets = 1
            XTSFlag = 4
        Else
            NumDataSets = 1
            XTSFlag = 1
        End If

        ' Binary record 21 holds header entry 21 (NumDataSets), because SetupAndWriteHeaderInfo
        ' writes entry n as record n; the ASCII form is not patched here.
        FilePut(OutFileNum, CSng(NumDataSets), 21)  'return to header, rewrite number of datasets

        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            With TransientControl
                NumTimeSteps = CInt(NewEndTimeStep)
                ' The stop time is rebuilt from the step count: 1000 steps of 0.001 s from a start
                ' of 0 s gives 1.0 s.
                StopTime = NewEndTimeStep * TransientControl.TimeStepSeconds + TransientControl.StartTimeSeconds
            End With
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            With TransientControl
                NumTimeSteps = CInt(NewEndTimeStep)
                StopTime = NewEndTimeStep * TransientControl.TimeStepSeconds + TransientControl.StartTimeSeconds
            End With
        Else
            ' Steady and other non-transient runs record no time steps and a zero stop time,
            ' matching record 27 and record 31 as the writer would have left them for a single
            ' data set.
            NumTimeSteps = 0
            StopTime = 0
        End If
        FilePut(OutFileNum, CSng(NumTimeSteps), 27) 'rewrite number of time steps
        FilePut(OutFileNum, StopTime, 31)  'rewrite stop time

    End Sub

    ''' <summary>
    ''' Builds the general header array in memory and then writes it in one pass, storing many
    ''' values in class fields as it goes so that ReadObjectTagsAndIDs and
    ''' UpdateHeaderForNewTruncatedTime can rely on them.
    ''' </summary>
    Private Sub SetupAndWriteHeaderInfo()

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer
        ' Entry 0 is never written; entries 1 to 58 match the binary record numbers, and the array
        ' is grown later if ambient pressure table pairs are appended.
        Dim GenHeader(58) As Single 'holds summary data for header

        ' Only the first NumGeneralHeaderLines entries are written, so for version 8 or lower
        ' entries 54 to 58 stay in the array but never reach the file.
        If FileVersion <= 8 Then
            NumGeneralHeaderLines = 53
        Else
            NumGeneralHeaderLines = 58
        End If

        '******** BEGIN SETUP: Summary Data **********

        'Set defaults
        OrigFileAppNum = GetAppNumber("")
        OrigFileAppVer = GetAppVersion("")

        GenHeader(1) = FileVersion
        GenHeader(2) = GetAppNumber("")
        GenHeader(3) = GetAppVersion("")

        ' The creation time is stored as an OLE Automation date number narrowed to Single.
        GenHeader(4) = Now.ToOADate

        GenHeader(5) = NumPipesInFile
        GenHeader(6) = NumParamsPerPipeStatic
        GenHeader(7) = NumParamsPerPipe

        GenHeader(8) = NumJctsInFile
        GenHeader(9) = NumParamsPerJctStatic
        GenHeader(10) = NumParamsPerJct

        GenHeader(11) = NumPumpsInFile
        GenHeader(12) = NumParamsPerPump

        GenHeader(13) = NumValvesInFile
        GenHeader(14) = NumParamsPerValve

        GenHeader(15) = NumHexsInFile
        GenHeader(16) = NumParamsPerHex

        GenHeader(17) = NumTanksInFile
        GenHeader(18) = NumParamsPerTank

        ' Entry 58 is set only from version 16; earlier versions leave it 0.
        If FileVersion >= 16 Then GenHeader(58) = NumParamsPerPipeHT

        GenHeader(19) = NumGSCVariables
        GenHeader(20) = NumGSCGoals

        VarPropsSetting = SystemData.VariableProperties
        GenHeader(22) = VarPropsSetting

        PAmbient = SystemData.PAmbientPSIA
        GenHeader(23) = PAmbient

        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' With 2000 total steps and Frequency 10, 2000/10 + 1 = 201 data sets; the +1 counts
            ' the data set at the start time.
            NumDataSets = CInt(TransientControl.TotalTimeSteps / TransientControl.Frequency + 1)
            XTSFlag = 2
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            NumDataSets = CInt(TransientControl.TotalTimeSteps / TransientControl.Frequency + 1)
            XTSFlag = 3
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteadyMOC Then
            NumDataSets = 1
            XTSFlag = 4
        Else
            NumDataSets = 1
            XTSFlag = 1
        End If
        GenHeader(21) = NumDataSets

        GenHeader(24) = XTSFlag

        If GSCEnabled And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            GSCFlag = 1
        Else
            GSCFlag = 0
        End If
        GenHeader(25) = GSCFlag

        SizingFlag = 0 'used in previous versions, now always zero
        GenHeader(26) = SizingFlag

        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            With TransientControl
                NumTimeSteps = .TotalTimeSteps
                Frequency = .Frequency
                DeltaTime = .TimeStepSeconds
                StartTime = .StartTimeSeconds
                StopTime = .StopTimeSeconds
            End With
        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            With TransientControl
                NumTimeSteps = .TotalTimeSteps
                Frequency = .Frequency
                DeltaTime = .TimeStepSeconds
                StartTime = .StartTimeSeconds
                StopTime = .StopTimeSeconds
                ' When a checkpoint is active the stop time is replaced by the checkpoint stop
                ' time. Append mode counts steps from the original start time, and otherwise from
                ' the checkpoint's current time: start 0, checkpoint stop 2.0 s and dt 0.001 s
                ' gives 2000 steps and 201 data sets at Frequency 10, and resuming at 0.5 s gives
                ' 1500 steps and 151 data sets.
                If CheckpointIsActive Then
                    StopTime = CheckpointStopTimeSeconds
                    If CheckpointAppendMode Then
                        NumTimeSteps = CInt(Math.Floor((CheckpointStopTimeSeconds - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds))
                        NumDataSets = CInt(NumTimeSteps / TransientControl.Frequency + 1)
                    Else
                        StartTime = GlobalDeclarations.Checkpoint.AnalysisData.CurrentTime
                        NumTimeSteps = CInt(Math.Floor((CheckpointStopTimeSeconds - StartTime) / TransientControl.TimeStepSeconds))
                        NumDataSets = CInt(NumTimeSteps / TransientControl.Frequency + 1)
                    End If
                    ' Overwrites entry 21, which was filled earlier from TotalTimeSteps before the
                    ' checkpoint was considered.
                    GenHeader(21) = NumDataSets
                End If
            End With
        Else 'analysisTypeSteadyMOC
            ' Any analysis type that is not XTS or waterhammer lands here, with Frequency and
            ' DeltaTime set to 1 rather than 0.
            NumTimeSteps = 0
            Frequency = 1
            DeltaTime = 1
            StartTime = 0
            StopTime = 0
        End If

        GenHeader(27) = NumTimeSteps
        GenHeader(28) = Frequency
        GenHeader(29) = DeltaTime
        GenHeader(30) = StartTime
        GenHeader(31) = StopTime

        GenHeader(32) = NumOptPipesInFile
        GenHeader(33) = NumParamsPerOptPipe
        GenHeader(34) = NumOptPumpsInFile
        GenHeader(35) = NumParamsPerOptPump
        GenHeader(36) = NumOptCVsInFile
        GenHeader(37) = NumParamsPerOptCV
        GenHeader(38) = NumOptGenJctsInFile
        GenHeader(39) = NumParamsPerOptGenJct

        'General Slurry Model parameters
        SSLFlag = SlurryMode()
        GenHeader(40) = SSLFlag
        GenHeader(41) = NumParamsPerSlurry

        GenHeader(42) = FileFluidSource
        GenHeader(43) = NumPureFluidsInFile
        GenHeader(44) = NumFluidPramsPerPipe
        GenHeader(45) = NumFluidPramsPerJct
        GenHeader(46) = NumParamsPerPipeCostReport
        GenHeader(47) = NumParamsPerJctCostReport

        ' If AmbientPressureVariation matches none of these cases, entries 48 to 50 stay 0 and the
        ' three fields keep whatever values they held before.
        Select Case SystemData.AmbientPressureVariation
            Case AmbientPressureVariationEnum.ConstantPressure
                PAmbientVariation = 0
                SubZeroDensity = 0
                NumPAmbientTablePairs = 0
                GenHeader(48) = PAmbientVariation
                GenHeader(49) = SubZeroDensity
                GenHeader(50) = NumPAmbientTablePairs

            Case AmbientPressureVariationEnum.SubZeroDensity
                PAmbientVariation = 1
                SubZeroDensity = SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3
                NumPAmbientTablePairs = 0
                GenHeader(48) = PAmbientVariation
                GenHeader(49) = SubZeroDensity
                GenHeader(50) = NumPAmbientTablePairs

            Case AmbientPressureVariationEnum.UseTable
                PAmbientVariation = 2
                SubZeroDensity = 0
                NumPAmbientTablePairs = SystemData.AmbientPressureTable.NumDataPoints
                GenHeader(48) = PAmbientVariation
                GenHeader(49) = SubZeroDensity
                GenHeader(50) = NumPAmbientTablePairs
        End Select

        ' The cavitation model is recorded only when one is selected and VaporDataExists(1) is
        ' true; otherwise 0 is written.
        If TransientControl.CavitationModel > 0 And VaporDataExists(1) Then
            CavitationModelUsed = TransientControl.CavitationModel
        Else
            CavitationModelUsed = 0
        End If

        PipeOutputSupportsPartiallyFull = CInt(PipesSupportPartiallyFull)

        TotalNumDARecords = DesignAlertMgr.GetTotalDAOutputRecords()

        If FileVersion >= 9 Then
            NumForceSets = ForceSetManager.NumAppliedForceSets(True)
            ' For version 9 and later each force set carries 25 parameters; older versions write
            ' no force set entries at all.
            NumParmsPerForceSet = 25
        Else
            NumForceSets = 0
            NumParmsPerForceSet = 0
        End If

        GenHeader(51) = CavitationModelUsed
        GenHeader(52) = PipeOutputSupportsPartiallyFull
        GenHeader(53) = TotalNumDARecords
        If FileVersion >= 9 Then
            GenHeader(54) = NumForceSets
            GenHeader(55) = NumParmsPerForceSet
        End If
        ' Entries 56 and 57 are always written as 0 for the versions that include them, so
        ' FilePipeRadialTempMode always becomes 0 here.
        If FileVersion >= 13 Then GenHeader(56) = 0
        If FileVersion >= 14 Then
            GenHeader(57) = 0
            FilePipeRadialTempMode = CInt(GenHeader(57))
        End If
        ' The ambient pressure pairs follow the last summary entry (58, or 53 for version 8 or
        ' lower): with 58, pair k holds X at 58+2k-1 and Y at 58+2k.
        ' For example, 3 pairs fill entries 59 to 64 and a 58-line header grows to 64 lines.
        If NumPAmbientTablePairs > 0 Then
            NumGeneralHeaderLines = NumGeneralHeaderLines + (NumPAmbientTablePairs * 2)
            ' ReDim Preserve keeps entries 1 to 58 (or 1 to 53) and adds room for the pairs;
            ' without it the pair assignments below would run past the 58-entry array.
            ReDim Preserve GenHeader(NumGeneralHeaderLines) 'needed to find table info at end of header
            For Index = 1 To NumPAmbientTablePairs
                GenHeader(NumGeneralHeaderLines - (NumPAmbientTablePairs * 2) + (Index * 2) - 1) = SystemData.AmbientPressureTable.XValueSolverUnits(Index)
                ' Only the first Y column of the ambient pressure table is written for each pair.
                GenHeader(NumGeneralHeaderLines - (NumPAmbientTablePairs * 2) + (Index * 2)) = SystemData.AmbientPressureTable.YValueSolverUnits(Index, 1)
            Next
        End If

        '******** END SETUP: Summary Data *********

        'write to file
        For Index = 1 To NumGeneralHeaderLines
            ' Binary FilePut without a record number writes at the current position, so entries
            ' land in records 1, 2, 3 and so on only if the file is at its start;
            ' UpdateHeaderForNewTruncatedTime depends on that numbering.
            If Not ASCIIFile Then
                FilePut(OutFileNum, GenHeader(Index))
            Else
                PrintLine(OutFileNum, GenHeader(Index))
            End If
        Next

    End Sub

End Class

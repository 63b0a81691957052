' Reads and writes the transient output file for the active scenario: it pulls single pipe
' waterhammer values and time series of values out of the file, and it creates, opens and closes
' the file. CreateAndOpenFile and OpenFile follow the same section order (output order, header,
' tags and IDs, input data, app-specific description, then static or pointer setup), so the record
' pointers set while writing match those used when reading. Readers bail out unless FileIsOpen is
' set, and that flag is set only at the end of a successful create or open. OutFileNum is the
' shared file handle; CloseFile resets it to 0.
Imports System.IO
Imports DevExpress.Data.ODataLinq.Helpers
Imports DevExpress.DXperience.Demos
Imports DevExpress.Office.Utils
Imports DevExpress.XtraCharts.Wizard.Native
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Math
Imports DevExpress.XtraCharts.Native
Imports ImpMapInterfaces
Imports ImpMapInterfaces.wmsUnits
Imports System.Runtime.CompilerServices
Imports ImpMapInterfaces.ImpComponentData

Partial Friend Class TransientOutputFile
    'These are not stored in Impulse output file, only in memory
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Function GetSinglePipeTransWHValue(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer,
        ByRef nSec As Long, Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Long = -1,
        Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single

        ' Exiting here leaves the Single result at its default of 0, which is the same value the
        ' Catch block returns.
        If FileIsOpen = False Then Exit Function
        Try
            Dim GetPressureStag, GetFlow, GetFlowDown, GetPctLiqFull, GetFFactor As Boolean
            Dim StagDP As Single
            Dim GetTmp As Single, TmpDP As Single, TmpPStag As Single
            Dim GetLiqLevel As Single
            Dim TempStr As String
            Dim PipeIndex As Integer
            Dim recNum As Long
            Dim TmpMassFlow As Single, TmpUpMassFlow As Single
            Dim useTimeStep As Long
            ' A negative localTimeStep means no step was supplied, so the step nearest Time is
            ' used; larger steps are capped at NumTimeSteps.
            useTimeStep = localTimeStep
            If useTimeStep > NumTimeSteps Then useTimeStep = NumTimeSteps
            If useTimeStep < 0 Then useTimeStep = GetNearestTimeStepInFile(Time)

            PipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
            ' recNum is the first record of this section's block at this time step. In the Select
            ' below, offsets are taken from this record: +0 stagnation pressure, +1 flow, and,
            ' with cavitation, +2 second flow, +3 vapor volume, +4 vapor percent.
            recNum = GetTransWHRecord(PipeIndex, nSec, 0, useTimeStep, -1, False)
            'This if block is for WH vapor volume or percent
            If Param = transFilePipeEnum.transFilePipeVaporVolume Then
                If CavitationModelUsed > 0 Then
                    If ASCIIFile = False Then
                        FileGet(OutFileNum, GetTmp, recNum + 3)
                    Else
                        Seek(OutFileNum, recNum + 3)
                        TempStr = LineInput(OutFileNum)
                        GetTmp = CSingle(TempStr, False, False)
                    End If
                    If ReturnInBaseUnits = True Then
                        GetSinglePipeTransWHValue = GetTmp
                    Else
                        GetSinglePipeTransWHValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, GetTmp, Units, "None", -1)
                    End If

                    Exit Function
                End If
            ElseIf Param = transFilePipeEnum.transFilePipeVaporVolumePct Then
                If CavitationModelUsed > 0 Then
                    If ASCIIFile = False Then
                        FileGet(OutFileNum, GetTmp, recNum + 4)
                    Else
                        Seek(OutFileNum, recNum + 4)
                        TempStr = LineInput(OutFileNum)
                        GetTmp = CSingle(TempStr, False, False)
                    End If
                    If ReturnInBaseUnits = True Then
                        GetSinglePipeTransWHValue = GetTmp
                    Else
                        GetSinglePipeTransWHValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, GetTmp, Units, "None", -1)
                    End If

                    Exit Function
                End If
            End If

            ' These flags decide which records the read block below fetches, so a param reads only
            ' what its formula needs.
            GetPressureStag = False
            GetFlow = False
            GetFlowDown = False
            GetPctLiqFull = False
            GetFFactor = False
            Select Case Param
                Case transFilePipeEnum.transFilePipePressureStag
                    GetPressureStag = True
                Case transFilePipeEnum.transFilePipePressureStatic _
                    , transFilePipeEnum.transFilePipeHGL
                    GetPressureStag = True
                    GetFlow = True
                    If CavitationModelUsed > 0 Then
                        GetFlowDown = True
                    Else
                        GetFlowDown = False
                    End If
                Case transFilePipeEnum.transFilePipeEGL
                    GetPressureStag = True
                Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeVolFlow _
                    , transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeReynoldsNum
                    GetFlow = True
                    If CavitationModelUsed > 0 Then
                        GetFlowDown = True
                    End If
                Case transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeVolFlowUp _
                    , transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeReynoldsNumUp
                    GetFlow = True
                Case transFilePipeEnum.transFilePipeMassFlowDown, transFilePipeEnum.transFilePipeVolFlowDown _
                    , transFilePipeEnum.transFilePipeVelocityDown, transFilePipeEnum.transFilePipeReynoldsNumDown
                    If CavitationModelUsed > 0 Then
                        GetFlowDown = True
                    Else
                        GetFlow = True
                    End If
                Case transFilePipeEnum.transFilePipeLiquidHeight _
                    , transFilePipeEnum.transFilePipeLiquidElevation _
                    , transFilePipeEnum.transFilePctLiquidFull _
                    , transFilePipeEnum.transFileLiquidStation
                    ' When partially full output is supported, the liquid level lives in a
                    ' separate record that is found by calling GetTransWHRecord again with True.
                    ' Otherwise the pipe is treated as full, with a level of 1.
                    If PipeOutputSupportsPartiallyFull <> 0 Then
                        recNum = GetTransWHRecord(PipeIndex, nSec, 0, useTimeStep, -1, True)
                        GetPctLiqFull = True
                    Else
                        GetLiqLevel = 1
                    End If
                ' The slugging values follow the flow records, so their offset grows by 3 when the
                ' cavitation model adds three records (flow down, vapor volume, vapor percent).
                ' For example, Vm/Vsm is at +2 without cavitation and at +5 with it.
                Case transFilePipeEnum.transFilePipeVmVsm
                    If SSLFlag = 2 Then
                        If CavitationModelUsed = 0 Then
                            recNum = recNum + 2
                        Else
                            recNum = recNum + 5
                        End If
                        GetFFactor = True
                    Else
                        recNum = 0
                    End If
                Case transFilePipeEnum.transFilePipeIm
                    If SSLFlag = 2 Then
                        If CavitationModelUsed = 0 Then
                            recNum = recNum + 3
                        Else
                            recNum = recNum + 6
                        End If
                        GetFFactor = True
                    Else
                        recNum = 0
                    End If
                Case transFilePipeEnum.transFilePipeFFactor
                    If SSLFlag = 2 Then
                        If CavitationModelUsed = 0 Then
                            recNum = recNum + 4
                        Else
                            recNum = recNum + 7
                        End If
                        GetFFactor = True
                    Else
                        recNum = 0
                    End If
            End Select

            ' Binary files are read as random-access records by number. ASCII files Seek to the
            ' same number and parse one line, so both layouts share the same record offsets.
            If ASCIIFile = False Then
                If GetPressureStag = True Then
                    FileGet(OutFileNum, TmpPStag, recNum)
                End If
                If GetFlow = True Then
                    FileGet(OutFileNum, TmpDP, recNum + 1)
                End If
                TmpUpMassFlow = TmpDP
                If GetFlowDown = True Then
                    FileGet(OutFileNum, TmpUpMassFlow, recNum + 2)
                End If
                If GetPctLiqFull = True Then
                    If PipeOutputSupportsPartiallyFull <> 0 Then
                        FileGet(OutFileNum, GetLiqLevel, recNum)
                    Else
                        GetLiqLevel = 1
                    End If
                End If
                If GetFFactor = True And recNum > 0 Then
                    FileGet(OutFileNum, GetTmp, recNum)
                End If
            Else
                If GetPressureStag = True Then
                    Seek(OutFileNum, recNum)
                    TempStr = LineInput(OutFileNum)
                    TmpPStag = CSingle(TempStr, False, False)
                End If
                If GetFlow = True Then
                    Seek(OutFileNum, recNum + 1)
                    TempStr = LineInput(OutFileNum)
                    TmpDP = CSingle(TempStr, False, False)
                End If
                TmpUpMassFlow = TmpDP
                If GetFlowDown = True Then
                    Seek(OutFileNum, recNum + 2)
                    TempStr = LineInput(OutFileNum)
                    TmpUpMassFlow = CSingle(TempStr, False, False)
                End If
                If GetPctLiqFull = True Then
                    If PipeOutputSupportsPartiallyFull <> 0 Then
                        Seek(OutFileNum, recNum)
                        TempStr = LineInput(OutFileNum)
                        GetLiqLevel = CSingle(TempStr, False, False)
                    Else
                        GetLiqLevel = 1
                    End If
                End If
                If GetFFactor = True AndAlso recNum > 0 Then
                    Seek(OutFileNum, recNum)
                    TempStr = LineInput(OutFileNum)
                    GetTmp = CSingle(TempStr, False, False)
                End If
            End If

            ' The mean of the two stored flows is used for the plain mass flow, volume flow,
            ' velocity and Reynolds number params.
            TmpMassFlow = 0.5 * (TmpDP + TmpUpMassFlow)

            Select Case Param
                Case transFilePipeEnum.transFilePipePressureStag
                    GetTmp = TmpPStag
                Case transFilePipeEnum.transFilePipeEGL
                    ' Converts stagnation pressure to head: gauge pressure is ambient pressure at
                    ' the section elevation subtracted from the stored pressure, divided by the
                    ' pipe's HtoP factor, and the section elevation is added.
                    GetTmp = (TmpPStag - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, nSec))) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputHtoP, 0) + GetPipeZSecElev(PipeIndex, nSec)
                Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                    ' Static pressure is stagnation pressure minus AP times mass flow squared. For
                    ' example, with P = 100, AP = 0.01 and flow = 20, the result is 100 - 0.01*400
                    ' = 96.
                    StagDP = TmpPStag - GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputAP, 0) * TmpMassFlow ^ 2
                    ' Only with a cavitation model is static pressure kept from falling below the
                    ' pipe's vapor pressure.
                    If StagDP < GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputVapPres, 0) And CavitationModelUsed > 0 Then
                        StagDP = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputVapPres, 0)
                    End If
                    GetTmp = StagDP
                    If Param = transFilePipeEnum.transFilePipeHGL Then
                        GetTmp = (StagDP - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, nSec))) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputHtoP, 0) + GetPipeZSecElev(PipeIndex, nSec)
                    End If
                Case transFilePipeEnum.transFilePipeMassFlow
                    GetTmp = TmpMassFlow
                ' The record at recNum+1 serves the Up params and the record at recNum+2 serves
                ' the Down params.
                Case transFilePipeEnum.transFilePipeMassFlowUp
                    GetTmp = TmpDP
                Case transFilePipeEnum.transFilePipeMassFlowDown
                    GetTmp = TmpUpMassFlow
                Case transFilePipeEnum.transFilePipeVolFlow
                    ' Volume flow is mass flow divided by the pipe's density input. Velocity also
                    ' divides by area.
                    GetTmp = TmpMassFlow / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVolFlowUp
                    GetTmp = TmpDP / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVolFlowDown
                    GetTmp = TmpUpMassFlow / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVelocity
                    GetTmp = TmpMassFlow / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                Case transFilePipeEnum.transFilePipeVelocityUp
                    GetTmp = TmpDP / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                Case transFilePipeEnum.transFilePipeVelocityDown
                    GetTmp = TmpUpMassFlow / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                ' Integrated values come from their own helpers rather than the records read
                ' above. The plain and Up variants share the same helper.
                Case transFilePipeEnum.transFilePipeMassFlowIntegrated _
                    , transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                    GetTmp = GetIntegratedMassFlowUp(PipeIndex, nSec, -1, useTimeStep)
                Case transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                    GetTmp = GetIntegratedMassFlowDown(PipeIndex, nSec, -1, useTimeStep)
                Case transFilePipeEnum.transFilePipeVolFlowIntegrated _
                    , transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                    GetTmp = GetIntegratedMassFlowUp(PipeIndex, nSec, -1, useTimeStep) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVolFlowDownIntegrated
                    GetTmp = GetIntegratedMassFlowDown(PipeIndex, nSec, -1, useTimeStep) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeElevation
                    GetTmp = GetPipeZSecElev(PipeIndex, nSec)
                Case transFilePipeEnum.transFilePipeCumLength
                    ' Cumulative length is the section's share of total length. For example, a
                    ' length of 1000 with 4 compute sections at nSec = 1 gives 1000*1/4 = 250.
                    GetTmp = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * nSec / PipeNumComputeSec(PipeIndex)
                Case transFilePipeEnum.transFilePipeLiquidHeight
                    GetTmp = GetLiqLevel * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0)
                Case transFilePipeEnum.transFilePipeLiquidElevation
                    ' GetTmp becomes length times density times area, the mass of a full pipe. The
                    ' helper then receives the liquid fraction of that mass together with the full
                    ' mass.
                    GetTmp = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0)
                    GetTmp = GetLiquidElevation(PipeIndex, GetLiqLevel * GetTmp, GetTmp)
                Case transFilePipeEnum.transFilePctLiquidFull
                    GetTmp = GetLiqLevel
                Case transFilePipeEnum.transFileLiquidStation
                    GetTmp = GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0)
                    GetTmp = GetNearestStationForLiquidLevel(PipeIndex, GetLiqLevel * GetTmp, GetTmp)
                Case transFilePipeEnum.transFilePipeReynoldsNum
                    ' Abs makes the Reynolds number independent of flow direction.
                    GetTmp = Abs(PipeReynoldsNum_Fathom(PipeIndex, TmpMassFlow))
                Case transFilePipeEnum.transFilePipeReynoldsNumUp
                    GetTmp = Abs(PipeReynoldsNum_Fathom(PipeIndex, TmpDP))
                Case transFilePipeEnum.transFilePipeReynoldsNumDown
                    GetTmp = Abs(PipeReynoldsNum_Fathom(PipeIndex, TmpUpMassFlow))
            End Select

            ' Every param that reaches this line, including those with no matching Case (which
            ' give 0), passes through ConvertValue with the caller's Units.
            GetSinglePipeTransWHValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, GetTmp, Units, "None", -1)
        Catch ex As Exception
            ' Any exception during lookup, reading or calculation yields 0, so callers cannot tell
            ' a failure from a true zero.
            GetSinglePipeTransWHValue = 0.0F
        End Try
    End Function
    ''' <summary>
    ''' Fills RangeValues with one value for each sampled time step, from the start step to the end
    ''' step, stepping by Frequency. When asked, RangeX is filled with the matching times.
    ''' </summary>
    Friend Sub GetRangeValues(ByRef ObjectType As TransObjTypeEnum, ByRef ObjectIndexInFile As Integer,
        ByRef ParamType As Integer, ByRef NumPoints As Integer, ByRef RangeValues() As Single,
        Optional ByRef timeStart As Single = 0, Optional ByRef timeEnd As Single = -1,
        Optional ByRef timeStepStart As Integer = -1, Optional ByRef timeStepEnd As Integer = -1,
        Optional ByRef Units As String = "None",
        Optional ByRef ReturnInBaseUnits As Boolean = True,
        Optional ByRef ReturnXValues As Boolean = False, Optional ByRef RangeX() As Single = Nothing)

        If FileIsOpen = False Then Exit Sub
        ' Params that ParameterOK rejects leave NumPoints and the arrays untouched.
        If ParameterOK(ObjectType, ObjectIndexInFile, ParamType, 0) = False Then Exit Sub

        Dim startStep, endStep As Integer
        Dim tmpSng As Single
        Dim i, tmpTS As Integer
        startStep = timeStepStart
        ' A negative step means the step is derived from the time argument. Only the end step is
        ' capped at NumTimeSteps.
        If startStep < 0 Then startStep = GetNearestTimeStepInFile(timeStart)
        endStep = timeStepEnd
        If endStep > NumTimeSteps Then endStep = NumTimeSteps
        If endStep < 0 Then endStep = GetNearestTimeStepInFile(timeEnd)
        ' An inverted range returns without resizing the arrays or setting NumPoints.
        If startStep > endStep Then Exit Sub
        ' Int floors the step span divided by Frequency, and 1 is added for the start step. For
        ' example, steps 0 to 10 with Frequency 3 give Int(3.33)+1 = 4 points, at steps 0, 3, 6
        ' and 9.
        NumPoints = CInt(Int((endStep - startStep) / Frequency)) + 1
        ' ReDim to NumPoints gives indices 0 through NumPoints. The loop fills 1 through
        ' NumPoints, so index 0 stays 0.
        ReDim RangeValues(NumPoints)
        If ReturnXValues = True Then ReDim RangeX(NumPoints)
        For i = 1 To NumPoints
            tmpTS = (i - 1) * Frequency + startStep
            If ReturnXValues = True Then
                ' X is the absolute time of the step: step times DeltaTime, plus StartTime.
                RangeX(i) = tmpTS * DeltaTime + StartTime
            End If
            ' Values are always fetched in base units, and the unit conversion is applied here
            ' only when the caller asks for it.
            tmpSng = GetSingleValue(ObjectType, ObjectIndexInFile, ParamType, 0, tmpTS, "None", True, 0)
            If ReturnInBaseUnits = True Then
                RangeValues(i) = tmpSng
            Else
                RangeValues(i) = ConvertValue(ObjectType, tmpSng, Units, "None", -1)
            End If
        Next i
    End Sub
#Region "File Creation"
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Sub CreateAndOpenFile()

        If EXE_Mode = True Then
            ' In EXE mode errors are suppressed, which lets the Err.Number checks after FileOpen
            ' detect failures. Otherwise an open failure raises an exception instead.
            On Error Resume Next
        End If
        Dim CloseFlag As Boolean
        ' Any handle still held, or an existing file, is closed first without clearing file info.
        ' A fresh handle is then taken.
        If OutFileNum > 0 OrElse CommonFiles.FileExists(ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath) Then
            CloseFlag = False
            CloseFile(CloseFlag)
        End If
        OutFileNum = FreeFile()
        With ScenarioMgr.ActiveScenario
            ' The scenario always ends up with a newly generated file name. When an old name
            ' existed, its file is deleted first unless a checkpoint solve needs it.
            If String.IsNullOrEmpty(.TransientOutputFileName) Then
                .TransientOutputFileName = Output_Mod.GetAvailableTransientOutputFilename()

            Else
                'Delete the file that exists with this name so we don't mix both types of transient data.
                'Don't delete it if we are running the checkpoint steady state solve, as the file still has
                'steady state stuff we will use as part of the temporary scenario
                If CheckpointIsActive = False Then
                    If CommonFiles.FileExists(.TransientOutputFileNameFullPath) Then
                        Kill(.TransientOutputFileNameFullPath)
                    End If ' Delete old transient file if it exists
                End If 'if checkpointisactive is off


                .TransientOutputFileName = "" ' Make output file name blank so we create another output name
                .TransientOutputFileName = Output_Mod.GetAvailableTransientOutputFilename()
            End If

            'Delete the file that exists with this name so we don't mix both types of transient data.
            'Don't delete it if we are running the checkpoint steady state solve, as the file still has
            'steady state stuff we will use as part of the temporary scenario
            If CheckpointIsActive = False Then
                If CommonFiles.FileExists(.TransientOutputFileNameFullPath) Then
                    Kill(.TransientOutputFileNameFullPath) ' Delete old transient file if it exists
                End If
            End If 'if checkpointisactive is off

            If ASCIIFile = False Then
                Err.Clear()
                FileOpen(OutFileNum, .TransientOutputFileNameFullPath, OpenMode.Random, , , RecordLength)
                ' Error 75 is VB's path/file access error. The open is retried once after a pause;
                ' a second failure sets SolverError and leaves the file unopened with FileIsOpen
                ' False.
                If Err.Number = 75 Then
                    'File cannot be opened
                    'Pause and try again
                    Delay(1.0F)
                    Err.Clear()
                    FileOpen(OutFileNum, .TransientOutputFileNameFullPath, OpenMode.Random, , , RecordLength)
                    If Err.Number = 75 Then
                        'Still can't open it, so give error message
                        SolverError = SolverErrorEnum.OUT_FILE_PERMISSIONS_ERROR
                        Exit Sub
                    End If
                End If
                If EXE_Mode = True Then
                    ' Normal error raising is restored once the binary file is open.
                    On Error GoTo 0
                End If
            Else
                ' ASCII output is written sequentially, not as random-access records.
                FileOpen(OutFileNum, .TransientOutputFileNameFullPath, OpenMode.Output)
            End If

        End With

        ' The header written below records this version, and the version gates which sections are
        ' written.
        FileVersion = 16

        ScenarioIndexForFile = ScenarioMgr.CurrentNumber

        NumAxPointParams = 0 'used to be = NumShapeFiles but it was decided we were not going to save the pipeline coordinates

        OverallTotalAxPointRecs = 0

        ' The order of these calls matters: each section is written after the previous one, and
        ' the Starting record values it sets place the next section.
        SetupOutputOrder()
        SetupAndWriteHeaderInfo()
        WriteOutputParamOrder()

        SetupAndWriteObjectTagsAndIDs()

        If FileVersion >= 11 Then
            SetupAndWriteInputData()
        Else
            ' For files below version 11 there is no input data section, so the waterhammer
            ' description starts where the pipe input data would have started.
            StartingTransWHDescRecord = StartingPipeInputRecord
        End If
        ' The app that produced the file picks which description section is written. With neither
        ' app, the static area starts directly after the previous section.
        If OrigFileAppNum = appNumbers.appNumberImpulse Then
            SetupAndWriteTransWHDesc()
        ElseIf OrigFileAppNum = appNumbers.appNumberXStream Then
            SetupAndWriteXStreamDesc()
        Else
            StartingStaticRecord = StartingTransWHDescRecord
        End If

        WriteStaticArea()

        ' Both flags are set only after every section is written, so value readers refuse to run
        ' on a partly written file.
        FileInfoExists = True

        FileIsOpen = True

    End Sub


#End Region

#Region "File Open and Close"

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Sub OpenFile(Optional ByRef SteadyRun As Boolean = False, Optional ByRef ScenarioIndex As Integer = -1,
            Optional ByRef ClearAndRereadFileInfo As Boolean = False, Optional ByVal IgnoreFileCompleteCheck As Boolean = False)
        Dim OpenFlag As Integer

        ' An already open file is kept as it is. Otherwise any stale handle is closed, and file
        ' info is cleared when ClearAndRereadFileInfo is True.
        If FileIsOpen = True Then Return
        CloseFile(ClearAndRereadFileInfo)
        ' A ScenarioIndex below 1 selects the current scenario.
        If ScenarioIndex < 1 Then
            OpenFlag = ScenarioMgr.CurrentNumber
        Else
            OpenFlag = ScenarioIndex
        End If
        Me.OutFileNum = FreeFile()

        With ScenarioMgr.Scenario(OpenFlag)
            ' A missing file is not an error here; the object is simply left not open.
            If CommonFiles.FileExists(.TransientOutputFileNameFullPath) = False Then
                FileIsOpen = False
                Exit Sub
            End If

            'File exists so open it and read the files data
            If ASCIIFile = False Then
                ' Shared access lets other readers open the same file at the same time.
                FileOpen(OutFileNum, .TransientOutputFileNameFullPath, OpenMode.Random, , OpenShare.Shared, RecordLength)
            Else
                FileOpen(OutFileNum, .TransientOutputFileNameFullPath, OpenMode.Input, , OpenShare.Shared)
            End If

        End With
        ' Recorded before the header is read, so later calls know which scenario the open file
        ' belongs to.
        ScenarioIndexForFile = OpenFlag

        'setup things based on info in the header

        If ReadHeaderInfo() Then
            ReadOutputParamOrder()

            ReadObjectTagsAndIDs()

            If FileVersion >= 11 Then
                ReadInputData()

            Else
                ' Files below version 11 carry no input data, so it is taken from the scenario and
                ' the description start is aliased as on creation.
                GetInputDataFromScenario()
                StartingTransWHDescRecord = StartingPipeInputRecord
            End If
            If OrigFileAppNum = appNumbers.appNumberImpulse Then
                ReadTransWHDesc()
            ElseIf OrigFileAppNum = appNumbers.appNumberXStream Then
                ReadXStreamDesc()
            Else
                StartingStaticRecord = StartingTransWHDescRecord
            End If

            ' Record pointers are computed only after every header section has been read, because
            ' they depend on the section starts set while reading.
            SetupStartingRecPointers()

            ReadForceSetInfo(True)

            'check if the file is complete.
            'If not delete it
            If IgnoreFileCompleteCheck = False AndAlso IsFileComplete() = False Then
                CloseAndDeleteFile()
                FileInfoExists = False
                FileIsOpen = False
            Else
                FileInfoExists = True
                FileIsOpen = True
            End If
        Else
            ' A header that cannot be read closes the handle and marks the file as unavailable.
            Me.CloseFile(ClearAndRereadFileInfo)
            FileInfoExists = False
            Me.FileIsOpen = False
        End If

    End Sub

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Sub CloseFile(Optional ByRef ClearFileInfo As Boolean = False)
        'Closes the Transient Output File.
        If OutFileNum > 0 Then FileClose(OutFileNum)
        OutFileNum = 0
        FileIsOpen = False
        If ClearFileInfo = True Then
            ClearFileInfoData()
        End If
    End Sub

#End Region
End Class

' Reads the AutoVary control settings and the event lists from keyed input lines, writes the event
' lists back out under the same keys, pads a file with a final line end, and serves values from
' transient output files for Excel export. Read_INI_AutoVaryControls opens the INI file and resets
' the junction tags and phases to defaults. It hands off to AutoVaryControlsRead only when
' LoadHeadingData reports a positive LineCount. SaveAllEvents writes the keys that ReadAllEvents
' looks up, so a change to one must be made in both. The export helpers read from
' ExcelExportTransFile, which OpenAllExcelExportTransFiles fills and CloseAllExcelExportTransFiles
' empties. Option Compare Text makes string equality in this file ignore case.
Option Compare Text

Partial Module FileIO_Mod

    ''' <summary>
    ''' Each setting is read by key through GetInputLine and converted only when LineCount comes
    ''' back positive, so a missing key leaves the module field as it was, such as the defaults
    ''' Read_INI_AutoVaryControls sets just before the call. An error in any conversion jumps to
    ''' ErrHandler, which ends the sub, so settings after that key keep their earlier values.
    ''' </summary>
    Friend Sub AutoVaryControlsRead(ByVal AllRequired As Int32, ByVal ErrLocation As String)

        'Reads USER adjustable constants for Auto Vary Control

        'POSSIBLE ERROR INITIALIZATION
        On Error GoTo ErrHandler
        'END POSSIBLE ERROR INITIALIZATION

        Dim LineCount As Int64 = 0
        ErrLocation = ""

        Dim LocalString As String
        Call GetInputLine("AutoVaryValveJctTag", LineCount, LocalString, ErrLocation)
        If LineCount > 0 Then
            AutoVaryValveJctTag(1) = CInteger(LocalString)
        End If

        ' Every later setting is read only when the first junction tag is positive; a tag of 0,
        ' the default of -1 or a missing key skips the rest of the section.
        If AutoVaryValveJctTag(1) > 0 Then
            Call GetInputLine("AutoVaryValveFullOpenCv", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveFullOpenCv = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveOpeningTime_ms", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveOpeningTime_ms = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveClosingTime_ms", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveClosingTime_ms = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveDutyCycle_pct", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveDutyCycle_pct = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveSearchMinTime_ms", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveSearchMinTime_ms = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveSearchMaxTime_ms", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveSearchMaxTime_ms = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveSearchIncrTime_ms", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveSearchIncrTime_ms = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryValveSteadyVolFlow", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                ' SplitValueAndUnits fills both the number and its unit string from one line, so
                ' these two settings carry units, unlike the plain numbers around them.
                Call SplitValueAndUnits(LocalString, AutoVaryValveSteadyVolFlow, AutoVaryValveSteadyVolFlowUnits, ErrLocation)
            End If

            Call GetInputLine("AutoVaryValveCdA", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                Call SplitValueAndUnits(LocalString, AutoVaryValveCdA, AutoVaryValveCdAUnits, ErrLocation)
            End If

            Call GetInputLine("AutoVaryValvePerformanceStartTime_sec", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePerformanceStartTime_sec = CSingle(LocalString)
            End If

            Call GetInputLine("AutoVaryIncludeMomemtum", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryIncludeMomemtum = CBoolean(LocalString)
            End If

            Call GetInputLine("AutoVaryIncludeFriction", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryIncludeFriction = CBoolean(LocalString)
            End If

            Call GetInputLine("NumAutoVaryValves", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                NumAutoVaryValves = CInteger(LocalString)
            End If

            ' Tags and phases 2 to 6 use numbered keys, while tag slot 1 comes from the unsuffixed
            ' key read first; no phase is read for slot 1, so AutoVaryValvePhase(1) keeps its
            ' prior value, 0 after Read_INI_AutoVaryControls.
            Call GetInputLine("AutoVaryValveJctTag2", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveJctTag(2) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValveJctTag3", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveJctTag(3) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValveJctTag4", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveJctTag(4) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValveJctTag5", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveJctTag(5) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValveJctTag6", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValveJctTag(6) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValvePhase2", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePhase(2) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValvePhase3", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePhase(3) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValvePhase4", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePhase(4) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValvePhase5", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePhase(5) = CInteger(LocalString)
            End If

            Call GetInputLine("AutoVaryValvePhase6", LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                AutoVaryValvePhase(6) = CInteger(LocalString)
            End If

        End If


        ' Exit Sub keeps normal completion from falling into the handler label; the handler is
        ' empty, so a caught error ends the sub with no message.
        Exit Sub

        'Begin error handling code:
ErrHandler:

    End Sub

    ''' <summary>
    ''' Opens the INI file shared for input, looks for the [AutoVary Controls] heading with
    ''' LoadHeadingData, and either reads the section or keeps the defaults; the file is closed
    ''' after either branch.
    ''' </summary>
    Friend Sub Read_INI_AutoVaryControls()

        Dim RedimLineNumber As Int32
        Dim LineCount As Int64
        Dim FileNum, I As Int32
        Dim LocalString As String

        ' LocalString holds the opening note so the error message below can append it on a new
        ' line.
        LocalString = "Opening " & INI_FileName
        FileNum = FreeFile()
        FileOpen(FileNum, INI_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        Call LoadHeadingData(FileNum, "[AutoVary Controls]", LineCount, False, False)

        If LineCount = 0 Then 'Then the ReadLine method is not used to detect a new chapter heading
            'Check for user entry after section heading
            For I = 1 To 6
                ' Defaults are set in both branches: tag -1 and phase 0 for all six slots.
                AutoVaryValveJctTag(I) = -1
                AutoVaryValvePhase(I) = 0
            Next I
            ' With LineCount 0 the message is shown only when the file is not at its end; at end
            ' of file nothing is shown and the defaults stand.
            If Not (EOF(FileNum)) Then
                Call CodeBase.Common_Mod.ShowMessage("Error reading " & INI_FileName & " [AutoVary Controls] section. " & AFTAppName & " default parameters were used." & If(String.IsNullOrEmpty(LocalString), "", vbCrLf + LocalString),
                                                     MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.None,
                                                     MessageBoxDefaultButton.Button1, Nothing, 0)
            End If
        Else
            RedimLineNumber = 0
            'Set Auto Vary control default values
            For I = 1 To 6
                AutoVaryValveJctTag(I) = -1
                AutoVaryValvePhase(I) = 0
            Next I
            ' The defaults must be set before this call, since AutoVaryControlsRead overwrites
            ' only values whose keys are found and stops after the first key when the tag stays
            ' -1.
            Call AutoVaryControlsRead(RedimLineNumber, LocalString)
        End If

        FileClose(FileNum)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Reads the whole file and appends CRLF unless the text already ends with CRLF; for example
    ''' "X=1" becomes "X=1" plus CRLF, a file ending in CRLF is left as is, and an empty file gets
    ''' one CRLF.
    ''' </summary>
    Friend Sub InsureBlankLineAtEOF(ByRef FileName As String)

        'This short routine simply makes sure there is at least one blank line at the end of the input file.
        'This makes it possible to use sequential calls to the AddInputLine procedure.

        Dim S As String
        Dim Last2 As String

        S = My.Computer.FileSystem.ReadAllText(FileName)
        ' A file shorter than two characters cannot end in CRLF, so a line end is appended.
        If S.Length >= 2 Then Last2 = S.Substring(S.Length - 2) Else Last2 = S
        ' A file ending in a bare LF does not match, so a CRLF is appended after it.
        If Last2 = vbCrLf Then
            'No change is needed.
        Else
            ' WriteAllText with append set to True adds to the end instead of replacing the file.
            My.Computer.FileSystem.WriteAllText(FileName, vbCrLf, True)
        End If


    End Sub

    ''' <summary>
    ''' Writes an [EVENT LISTS] section: for each of the two event lists, a count line and then one
    ''' numbered line per event holding its BuildData text. Numbers run from 1 in the order each
    ''' list enumerates its values, not by EventID, which is what lets the reader's 1-to-count loop
    ''' find every line.
    ''' </summary>
    Friend Sub SaveAllEvents(ByRef StreamWriter As System.IO.StreamWriter)

        If EXE_Mode Then
            ' In EXE_Mode a failing write is skipped and the sub carries on, so a partial section
            ' can be written.
            On Error Resume Next
        End If

        Dim DataString As String
        ' With both lists empty no heading or count lines are written at all.
        If TransientEventSimpleList.Count + TransientEventMultiConditionList.Count = 0 Then Exit Sub
        StreamWriter.WriteLine()
        StreamWriter.WriteLine("[EVENT LISTS]")
        'Save all Simple Events
        StreamWriter.WriteLine("NumberOfSimpleEvents =" & TransientEventSimpleList.Count.ToString)
        Dim SimpleEventCount As Int32 = 0
        For Each EventEntry As TransientEventSimple In TransientEventSimpleList.Values
            SimpleEventCount += 1
            DataString = "Simple Event " & ToSTR(SimpleEventCount) & " =" & EventEntry.BuildData
            StreamWriter.WriteLine(DataString)
        Next
        'Save all MultiCondition Events
        StreamWriter.WriteLine("NumberOfMultiConditionEvents =" & TransientEventMultiConditionList.Count.ToString)
        ' The counter is reused and reset so multi-condition events are also numbered from 1.
        SimpleEventCount = 0
        For Each EventEntry As TransientEventMultiCondition In TransientEventMultiConditionList.Values
            SimpleEventCount += 1
            DataString = "MultiCondition Event " & ToSTR(SimpleEventCount) & " =" & EventEntry.BuildData
            StreamWriter.WriteLine(DataString)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds both event lists from numbered keys: each list is cleared, its count is read, and
    ''' keys "Simple Event 1" up to that count (and the MultiCondition equivalents) are looked up.
    ''' Each line found is parsed by the event's constructor and stored under its EventID. A missing
    ''' count gives zero events and a missing numbered line is skipped, so fewer events can load
    ''' than the count states.
    ''' </summary>
    Friend Sub ReadAllEvents(ByRef FileNum As Int32, ByRef ErrLocation As String)
        'Creates and reads all Events

        Dim LineCount As Int32 = 0
        ErrLocation = ""

        'clear existing data
        TransientEventSimpleList.Clear()
        ' Clearing first means input with no count keys leaves both lists empty rather than
        ' keeping earlier events.
        TransientEventMultiConditionList.Clear()

        'Create Simple Events
        Dim LocalString As String
        Call GetInputLine("NumberOfSimpleEvents", LineCount, LocalString, ErrLocation)
        Dim NumSimpleEvents As Int32 = 0
        If LineCount > 0 Then
            NumSimpleEvents = CInteger(LocalString)
        End If
        For I = 1 To NumSimpleEvents
            Dim ReadString As String = "Simple Event " & ToSTR(I)
            Call GetInputLine(ReadString, LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                Dim NewEvent = New TransientEventSimple(LocalString)
                TransientEventSimpleList.Add(NewEvent.EventID, NewEvent)
            End If
        Next I

        'Create MultiCondition Events
        Call GetInputLine("NumberOfMultiConditionEvents", LineCount, LocalString, ErrLocation)
        Dim NumMultiConditionEvents As Int32 = 0
        If LineCount > 0 Then
            NumMultiConditionEvents = CInteger(LocalString)
        End If
        For I = 1 To NumMultiConditionEvents
            Dim ReadString As String = "MultiCondition Event " & ToSTR(I)
            Call GetInputLine(ReadString, LineCount, LocalString, ErrLocation)
            If LineCount > 0 Then
                Dim NewEvent = New TransientEventMultiCondition(LocalString)
                TransientEventMultiConditionList.Add(NewEvent.EventID, NewEvent)
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Fills slot 1 of ExcelExportTransFile with either the open TransOutFile or a newly opened
    ''' file for the current scenario, and counts it in NumExcelExportTransFiles only if it is open
    ''' and passes the check. LocalError is ByRef: the transient path overwrites it with
    ''' CheckMultiScenFile's result, a closed file sets multiscenerrorNoOutputFile, and the steady
    ''' path keeps the caller's value, which then decides whether the file is kept.
    ''' </summary>
    Friend Sub OpenAllExcelExportTransFiles(ByRef LocalError As MultiScenErrorEnum)

        'If successful, this procedure opens the needed Transient Output Files.

        Dim TypExpTransientTables As Boolean
        Dim CurrentTimeStep, LocalTotalTimeSteps, LocalFreq As Int32
        Dim LocalStartTime, LocalDTime As Single

        ' The array gets indices 0 to NumScenarios, but only index 1 is filled here, because the
        ' count is reset to 0 just after.
        ReDim ExcelExportTransFile(ScenarioMgr.NumScenarios)
        NumExcelExportTransFiles = 0

        Select Case FORMMDI.AnalysisType
            Case analysisTypeEnum.analysisTypeSteady
                ' Steady runs open the file with the tables flag set and skip the time-step check
                ' below.
                TypExpTransientTables = True
                CurrentTimeStep = -1
            Case analysisTypeEnum.analysisTypeTransSingle, analysisTypeEnum.analysisTypeTransEnsemble
                TypExpTransientTables = False
                If CurrentTimeStep = -1 Then
                    CurrentTimeStep = FORMOutput.CurrentStep
                End If
                ' The four time settings are copied only to be passed to CheckMultiScenFile.
                With TransientControl
                    LocalTotalTimeSteps = .TotalTimeSteps
                    LocalFreq = .Frequency
                    LocalStartTime = .StartTimeSeconds
                    LocalDTime = .TimeStepSeconds
                End With
            ' Other analysis types leave the flag False and the four time values 0, so they go
            ' through the transient check with zeros.
            Case Else
        End Select

        ' AndAlso checks the conditions in order, so FileIsOpen is never asked of a Nothing
        ' TransOutFile.
        If UseOutputFileOnly AndAlso (TransOutFile IsNot Nothing) AndAlso (TransOutFile.FileIsOpen) Then
            ExcelExportTransFile(NumExcelExportTransFiles + 1) = TransOutFile
        Else
            ExcelExportTransFile(NumExcelExportTransFiles + 1) = New TransientOutputFile
            ExcelExportTransFile(NumExcelExportTransFiles + 1).OpenFile(TypExpTransientTables, ScenarioMgr.CurrentNumber, False, False)
        End If

        If ExcelExportTransFile(1).FileIsOpen Then
            If Not (TypExpTransientTables) Then 'Check transient output file data
                LocalError = ExcelExportTransFile(NumExcelExportTransFiles + 1).CheckMultiScenFile(LocalTotalTimeSteps, LocalFreq, LocalStartTime, LocalDTime)
            End If
            If LocalError = MultiScenErrorEnum.multiscenerrorNone Then
                NumExcelExportTransFiles = NumExcelExportTransFiles + 1
            Else
                ' A failed check closes whatever file is in slot 1, which is TransOutFile itself
                ' when it was reused, and leaves the count at 0.
                ExcelExportTransFile(NumExcelExportTransFiles + 1).CloseFile(False)
            End If
        Else
            LocalError = MultiScenErrorEnum.multiscenerrorNoOutputFile
        End If

    End Sub

    ''' <summary>
    ''' Closes slots 1 to NumExcelExportTransFiles and resets the count; a file that failed its
    ''' check was never counted, so it is not closed again, and with a count of 0 nothing is
    ''' touched.
    ''' </summary>
    Friend Sub CloseAllExcelExportTransFiles()

        Dim I As Int32
        For I = 1 To NumExcelExportTransFiles
            ExcelExportTransFile(I).CloseFile(False)
        Next
        NumExcelExportTransFiles = 0

    End Sub

    ''' <summary>
    ''' Returns one value for an object, output type and time step from the export file at
    ''' TransFileIndex. The source type is mapped to the file's object type and the object's
    ''' position is resolved from its tag. Cost report and added-loss sources go to GetObjCostValue
    ''' instead, and anything unresolved returns the flag from GetSpecialOutputFlags. TransFileIndex
    ''' must name a filled slot, which after OpenAllExcelExportTransFiles is 1.
    ''' </summary>
    Friend Function GetSingleExcelExportValue(TransFileIndex As Int32, LocalTableSource As objtypesEnum, ObjTag As Int32,
                                              ObjIndex As Int32, OutType As Int32, TimeStep As Int32) As Single

        Dim ObjTypeIndex As TransObjTypeEnum
        ' Sources not listed, including objtypeAddLoss, leave ObjTypeIndex at its default;
        ' objtypeAddLoss is handled below without it.
        Select Case LocalTableSource
            Case objtypesEnum.objtypePipe
                ObjTypeIndex = TransObjTypeEnum.TransObjTypePipe
            Case objtypesEnum.objtypeJct
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeJct
            Case objtypesEnum.objtypePumpSummary
                ObjTypeIndex = TransObjTypeEnum.TransObjTypePump
            Case objtypesEnum.objtypeValveSummary
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeValve
            Case objtypesEnum.objtypeHexSummary
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeHex
            Case objtypesEnum.objtypeTankSummary
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeTank
            Case objtypesEnum.objtypeSlurryOutput
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeSlurry
            Case objtypesEnum.objtypeGSCVariable
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeVariable
            Case objtypesEnum.objtypeGSCGoal
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeGoal
            Case objtypesEnum.objtypeSizingSizingTable
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeOptPipe
            Case objtypesEnum.objtypeCostReportPipes
                ObjTypeIndex = TransObjTypeEnum.TransObjTypePipeCostReport
            Case objtypesEnum.objtypeCostReportJcts
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeJctCostReport
        End Select

        Dim ObjIndexOut As Int32
        ' The open check comes first, so even cost values need an open file; a closed file gives
        ' the flag value.
        If Not (ExcelExportTransFile(TransFileIndex).FileIsOpen) Then
            ObjIndexOut = 0
        ElseIf LocalTableSource = objtypesEnum.objtypeGSCVariable Then
            ' Variables and goals are addressed by ObjIndex directly, skipping the tag lookup, and
            ' the requested OutType is replaced with 1.
            ObjIndexOut = ObjIndex
            OutType = 1
        ElseIf LocalTableSource = objtypesEnum.objtypeGSCGoal Then
            ObjIndexOut = ObjIndex
            OutType = 1
        ElseIf LocalTableSource = objtypesEnum.objtypeCostReportPipes Then
            ' Cost values bypass the export file; pipe costs and added-loss costs both pass
            ' objtypePipe and differ only in the last argument.
            Return GetObjCostValue(0, objtypesEnum.objtypePipe, ObjIndex, OutType, objtypesEnum.objtypePipe)
        ElseIf LocalTableSource = objtypesEnum.objtypeCostReportJcts Then
            Return GetObjCostValue(0, objtypesEnum.objtypeJct, ObjIndex, OutType, objtypesEnum.objtypeJct)
        ElseIf LocalTableSource = objtypesEnum.objtypeAddLoss Then
            Return GetObjCostValue(0, objtypesEnum.objtypePipe, ObjIndex, OutType, objtypesEnum.objtypeAddLoss)
        Else
            ObjIndexOut = ExcelExportTransFile(TransFileIndex).GetObjIndexFromTag(ObjTypeIndex, ObjTag, ObjIndex)
        End If

        ' A resolved index of 0 or less means the tag was not found in the file and yields the
        ' flag value instead of data.
        If ObjIndexOut > 0 Then
            Return ExcelExportTransFile(TransFileIndex).GetSingleValue(ObjTypeIndex, ObjIndexOut, OutType, 0.0,
                TimeStep, "None", True, 0)
        Else
            Return CSng(CodeBase.Common_Mod.GetSpecialOutputFlags(6, False))
        End If

    End Function

    ''' <summary>
    ''' Passes straight to the file's force-set lookup with no FileIsOpen check, unlike the other
    ''' getters, and returns its list as is.
    ''' </summary>
    Friend Function GetForceSetSingleExcelExportValue(TransFileIndex As Int32, ForceSetID As Int32, ForceSetParameter As ForceSumOutputEnum,
        IncludeFlag As ForceSet.includetypeEnum) As List(Of Single)

        Return ExcelExportTransFile(TransFileIndex).GetForceSetSingleMaxMinValue(ForceSetID, ForceSetParameter, IncludeFlag)

    End Function

    ''' <summary>
    ''' Fills RangeValues with a time series for one object and reports the count in DataCount,
    ''' using -1 for an unsupported source type and -2 when the file is closed or the tag does not
    ''' resolve.
    ''' </summary>
    Friend Sub GetRangeExcelExportValues(ByVal TransFileIndex As Int32, ByVal LocalTableSource As objtypesEnum, ByVal ObjTag As Int32,
                        ByVal ObjIndex As Int32, ByVal OutType As Int32, ByRef RangeValues() As Single, ByRef DataCount As Int32,
                        ByVal LocalUnits As String, ByVal ReturnInBaseUnits As Boolean, ByVal AllTime As Boolean, Optional ByVal nSec As Long = -1)

        'Inputs:
        '   LocalTableSource = Obj type:  Single-valued plot types for specific objects, for example objtypepipeTransient or
        '                       objtypeJctTransient.  Plotted variable is selected with OutType.
        '   ObjTag = The user's tag for the object to be plotted.
        '       (Must cross-reference Lookup table to set/get the appropriate local index)
        '   OutType = The user's requested output to be plotted for the specified object.
        '   nSec = For a waterhammer run's pipes, the station whose values are read (-1: none)
        'In Lookup mode, Range values are entered automatically by simply selecting Data in an Excel Range and clicking
        ' on a different Excel Cell.

        Dim StartStep, EndStep, LocalDataCount As Int32
        Dim LocalStartTime, TimeIncrOutput As Single


        'Find LocalObjTypeIndex from LocalTableSource
        Dim ObjTypeIndex As TransObjTypeEnum 'Note:  FORMPlot uses an Index for this parameter.
        ' Only the transient source types map here; the summary types that
        ' GetSingleExcelExportValue accepts fall to Case Else.
        Select Case LocalTableSource
            Case objtypesEnum.objtypePipeTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypePipe
            Case objtypesEnum.objtypeJctTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeJct
            Case objtypesEnum.objtypePumpTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypePump
            Case objtypesEnum.objtypeValveTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeValve
            Case objtypesEnum.objtypeHexTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeHex
            Case objtypesEnum.objtypeTankTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeTank
            Case objtypesEnum.objtypeSlurryTransient
                ObjTypeIndex = TransObjTypeEnum.TransObjTypeSlurry
            Case Else
                DataCount = -1
                Exit Sub
        End Select

        Dim ObjIndexOut As Int32
        If ExcelExportTransFile(TransFileIndex).FileIsOpen Then
            ObjIndexOut = ExcelExportTransFile(TransFileIndex).GetObjIndexFromTag(ObjTypeIndex, ObjTag, ObjIndex)
        Else
            ObjIndexOut = 0
        End If

        If ObjIndexOut > 0 Then
            LocalStartTime = 0.0
            TimeIncrOutput = -1.0
            StartStep = -1
            EndStep = -1
            ' With AllTime every step from 0 to TotalTimeSteps is requested, so 100 steps give a
            ' count of 101; without it the start and end stay -1 and LocalDataCount stays 0,
            ' leaving the range to the read call.
            If AllTime Then
                LocalDataCount = TransientControl.TotalTimeSteps + 1
                StartStep = 0
                EndStep = TransientControl.TotalTimeSteps
                LocalStartTime = 0.0
                TimeIncrOutput = -1.0
            End If
            ' A station number routes to the waterhammer pipe reader, which takes the user's
            ' ObjTag rather than ObjIndexOut, though the tag must still resolve above for this
            ' branch to run.
            If nSec >= 0 Then
                ExcelExportTransFile(TransFileIndex).GetRangePipeWHValues(OutType, ObjTag, nSec, LocalDataCount, RangeValues, LocalStartTime, TimeIncrOutput,
                        StartStep, EndStep, LocalUnits, ReturnInBaseUnits, False, Nothing)
            Else
                ExcelExportTransFile(TransFileIndex).GetRangeValues(ObjTypeIndex, ObjIndexOut, OutType, LocalDataCount, RangeValues, LocalStartTime, TimeIncrOutput,
                        StartStep, EndStep, LocalUnits, ReturnInBaseUnits, False, Nothing)
            End If
            ' DataCount takes LocalDataCount as it stands after the read call.
            DataCount = LocalDataCount

        Else
            DataCount = -2
        End If

    End Sub

End Module

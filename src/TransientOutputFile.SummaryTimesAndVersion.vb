Partial Friend Class TransientOutputFile

    Friend Function GetMaxMinTransWHSummaryValueTime(ByRef Param As transFilePipeEnum, _
                                     ByRef PipeTag As Integer, _
                                     ByRef nSec As Long, _
                                     ByRef MaxMin As MaxMinEnum, _
                                     Optional ByRef Units As String = "None", _
                                     Optional ByRef ReturnInBaseUnits As Boolean = False _
                                     ) As Single
        'Returns the max/min value.  Returns 0 if not found and error encountered

        Dim PipeIndex As Integer
        Dim SumRecord As Long
        Dim Dum7 As String

        Dim WorkValue As Single
        Dim MaxValue As Single
        Dim MinValue As Single
        Dim WHSumEntriesPerPipe As Integer
        Dim WHSumEntriesPerPipeMod As Integer
        Dim Dum1 As Long
        Dim TankMassDataNumRecs As Integer
        Dim TransObjType As TransObjTypeEnum

        ' A closed file returns 0, the same as a failed read, so callers cannot tell the two
        ' apart.
        If Not FileIsOpen Then
            Exit Function
        End If
        Try
            WHSumEntriesPerPipe = NumWHSummaryRecPerPipe
            ' WHSumEntriesPerPipeMod is set only for slurry files. The last eight records of each
            ' pipe block are the VmVsm and Im value/time pairs. Otherwise it stays 0, and both of
            ' those parameters return 0.
            If SSLFlag = 2 Then
                WHSumEntriesPerPipeMod = WHSumEntriesPerPipe - 8
            End If

            If CavitationModelUsed > 0 Then
                TankMassDataNumRecs = 0
            Else
                TankMassDataNumRecs = 6
            End If

            TransObjType = TransObjTypeEnum.TransObjTypePipe

            'First get the record for the start of data for the CASE being outputed - the record right before 
            ' the next max/min data is logged 
            PipeIndex = GetObjIndexFromTag(TransObjType, PipeTag, 0) 'Get the object index for the pipe
            ' The record number is the pipe's start plus whole sections skipped plus the file's
            ' leading records. For example, a start of 10, nSec 2, 22 entries per pipe and
            ' StartingWHSummaryRecord 100 give 10 + 44 + 100 = 154.
            SumRecord = PipeWHSumStartRec(PipeIndex) + nSec * WHSumEntriesPerPipe
            SumRecord = SumRecord + StartingWHSummaryRecord 'add in space in file for everything thats not ht, vapor vol and trans header

            'Next record the time the max/min occured in - the next record after the one retrieved above
            Select Case Param
                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipeEGL 'Total and Stagnation Pressure
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        SumRecord = SumRecord + 1
                    Else
                        SumRecord = SumRecord + 3
                    End If
                Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL 'static pressure
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        SumRecord = SumRecord + 5
                    Else
                        SumRecord = SumRecord + 7
                    End If
                Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVelocity
                    If CavitationModelUsed > 0 Then
                        If MaxMin = MaxMinEnum.MaxFlag Then 'If using xstream then there are record that record when vapor void times occur and needs to be added in
                            Dum1 = SumRecord + 8
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, WorkValue, Dum1)
                            Else
                                Seek(OutFileNum, Dum1)
                                Dum7 = LineInput(OutFileNum)
                                WorkValue = CSingle(Dum7, False, False)
                            End If
                            Dum1 = SumRecord + 12
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, MaxValue, Dum1)
                            Else
                                Seek(OutFileNum, Dum1)
                                Dum7 = LineInput(OutFileNum)
                                MaxValue = CSingle(Dum7, False, False)
                            End If
                            ' With the cavitation model, both the record 8 and record 12 positions
                            ' hold a maximum flow. The time returned belongs to the larger of the
                            ' two, and a tie goes to record 8's time at record 9. The minimum case
                            ' below does the same with records 10 and 14.
                            If WorkValue >= MaxValue Then
                                SumRecord = SumRecord + 9
                            Else
                                SumRecord = SumRecord + 13
                            End If
                        ElseIf MaxMin = MaxMinEnum.MinFlag Then
                            Dum1 = SumRecord + 10
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, WorkValue, Dum1)
                            Else
                                Seek(OutFileNum, Dum1)
                                Dum7 = LineInput(OutFileNum)
                                WorkValue = CSingle(Dum7, False, False)
                            End If
                            Dum1 = SumRecord + 14
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, MinValue, Dum1)
                            Else
                                Seek(OutFileNum, Dum1)
                                Dum7 = LineInput(OutFileNum)
                                MinValue = CSingle(Dum7, False, False)
                            End If
                            If WorkValue <= MinValue Then
                                SumRecord = SumRecord + 11
                            Else
                                SumRecord = SumRecord + 15
                            End If
                        End If
                    Else
                        If MaxMin = MaxMinEnum.MaxFlag Then
                            SumRecord = SumRecord + 9
                        Else
                            SumRecord = SumRecord + 11
                        End If
                    End If
                Case transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVelocityUp 'up
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        SumRecord = SumRecord + 9
                    Else
                        SumRecord = SumRecord + 11
                    End If
                Case transFilePipeEnum.transFilePipeMassFlowDown, transFilePipeEnum.transFilePipeVolFlowDown, transFilePipeEnum.transFilePipeVelocityDown, transFilePipeEnum.transFilePipeReynoldsNumDown 'down
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        If CavitationModelUsed > 0 Then
                            SumRecord = SumRecord + 13
                        Else
                            SumRecord = SumRecord + 9
                        End If
                    Else
                        If CavitationModelUsed > 0 Then
                            SumRecord = SumRecord + 15
                        Else
                            SumRecord = SumRecord + 11
                        End If
                    End If
                Case transFilePipeEnum.transFilePipeVaporVolume 'vapor void
                    If CavitationModelUsed > 0 Then
                        SumRecord = SumRecord + 17
                    Else
                        SumRecord = 0
                    End If
                Case transFilePipeEnum.transFilePipeReynoldsNum, transFilePipeEnum.transFilePipeReynoldsNumUp
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        ' Without the cavitation model, the six records at offsets 12 to 17 (the
                        ' second flow pair and the vapor volume pair) are not written, so Reynolds
                        ' number times move back by six. For example, the max time goes from
                        ' offset 19 to 13.
                        SumRecord = SumRecord + 19 - TankMassDataNumRecs
                    Else
                        SumRecord = SumRecord + 21 - TankMassDataNumRecs
                    End If
                Case transFilePipeEnum.transFilePipeVmVsm
                    If WHSumEntriesPerPipeMod <= 0 Then
                        SumRecord = 0
                    ElseIf MaxMin = MaxMinEnum.MaxFlag Then
                        SumRecord = SumRecord + WHSumEntriesPerPipeMod + 1
                    Else
                        SumRecord = SumRecord + WHSumEntriesPerPipeMod + 3
                    End If
                Case transFilePipeEnum.transFilePipeIm
                    If WHSumEntriesPerPipeMod <= 0 Then
                        SumRecord = 0
                    ElseIf MaxMin = MaxMinEnum.MaxFlag Then
                        SumRecord = SumRecord + WHSumEntriesPerPipeMod + 5
                    Else
                        SumRecord = SumRecord + WHSumEntriesPerPipeMod + 7
                    End If
            End Select

            ' A SumRecord of 0 marks a parameter that is not stored, or a Param with no matching
            ' case. It returns 0 without touching the file.
            If SumRecord = 0 Then
                WorkValue = 0
            Else
                If Not ASCIIFile Then
                    FileGet(OutFileNum, WorkValue, SumRecord)
                Else
                    Seek(OutFileNum, SumRecord)
                    Dum7 = LineInput(OutFileNum)
                    WorkValue = CSingle(Dum7, False, False)
                End If
            End If

            ' Stored times are in seconds. They are converted only when base units are not
            ' requested and Units is recognised; otherwise the raw seconds are returned.
            If Not ReturnInBaseUnits Then
                If UnitsExist(Units) Then
                    WorkValue = WorkValue * GetConversionFactor(24, "seconds", Units)
                End If
            End If
            Return WorkValue

        Catch Excep As Exception
            Return (0)
        End Try

    End Function

    Friend Function GetMaxAndMinStaticPressureOverAllTime(ByRef PipeTag As Integer, ByRef nSec As Long, ByRef LocalPressureStaticMax As Single, ByRef LocalPressureStaticMin As Single)
        'Returns the max and min static pressure over all time simulated on the trans.

        Dim ObjIndex As Integer
        Dim WHSummaryRec As Long
        Dim Dum1 As Long
        Dim Dum7 As String

        If Not FileIsOpen Then
            Exit Function
        End If
        Try

            Dim WHSumEntriesPerPipe As Integer = NumWHSummaryRecPerPipe
            Dim TransObjType = TransObjTypeEnum.TransObjTypePipe
            ObjIndex = GetObjIndexFromTag(TransObjType, PipeTag, 0) 'Get the object index for the pipe
            WHSummaryRec = PipeWHSumStartRec(ObjIndex) + nSec * WHSumEntriesPerPipe
            WHSummaryRec = WHSummaryRec + StartingWHSummaryRecord

            ' These are the static max and min value records, one before the time records read at
            ' offsets 5 and 7 in GetMaxMinTransWHSummaryValueTime. The results go back only
            ' through the ByRef arguments.
            Dum1 = WHSummaryRec + 4
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalPressureStaticMax, Dum1)
            Else
                Seek(OutFileNum, Dum1)
                Dum7 = LineInput(OutFileNum)
                LocalPressureStaticMax = CSingle(Dum7, False, False)
            End If
            Dum1 = WHSummaryRec + 6
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalPressureStaticMin, Dum1)
            Else
                Seek(OutFileNum, Dum1)
                Dum7 = LineInput(OutFileNum)
                LocalPressureStaticMin = CSingle(Dum7, False, False)
            End If

        Catch Excep As Exception
            Return (0)
        End Try

    End Function

    Friend Sub CloseAndDeleteFile()

        'Closes and deletes the transient output file

        If EXE_Mode Then On Error Resume Next

        ' The file number and open flag are reset before the delete, so other members treat the
        ' file as closed even if the delete fails.
        If OutFileNum > 0 Then
            FileClose(OutFileNum)
        End If
        OutFileNum = 0
        FileIsOpen = False

        With ScenarioMgr.ActiveScenario
            If FileExists(.TransientOutputFileNameFullPath) Then
                Kill(.TransientOutputFileNameFullPath)
            End If
            ' The scenario's file name is cleared so nothing refers to the deleted file.
            ' ClearFileInfoData then resets the cached layout.
            .TransientOutputFileName = ""
        End With

        ClearFileInfoData()

    End Sub

    Private Sub GetVersion()
        'Returns the version of the output file - 1,2,3,etc

        'if error then file version < 4 - had no version written to the file

        Dim Dum1 As Single
        Dim Dum7 As String

        On Error GoTo ErrSection

        ' Any read error jumps to ErrSection and leaves FileVersion at 0. Files below version 4
        ' have no version record.
        FileVersion = 0
        If Not ASCIIFile Then 'Binary File
            FileGet(OutFileNum, Dum1, 1)
            FileVersion = CInteger(Dum1, False)
            ' Records 2 and 3 hold the writing application's number and version only from file
            ' version 7 on. Older files leave OrigFileAppNum and OrigFileAppVer unchanged.
            If FileVersion >= 7 Then
                'Also get the file application number and version - only in version 7 and later!
                FileGet(OutFileNum, Dum1, 2)
                OrigFileAppNum = CInteger(Dum1, False)
                FileGet(OutFileNum, Dum1, 3)
                OrigFileAppVer = CInteger(Dum1, False)
            End If
        Else    'ascii file 
            Seek(OutFileNum, 1)
            Dum7 = LineInput(OutFileNum)
            FileVersion = CInteger(Dum7, False)
            If FileVersion >= 7 Then
                'Also get the file application number and version - only in version 7 and later!
                Seek(OutFileNum, 2)
                Dum7 = LineInput(OutFileNum)
                OrigFileAppNum = CInteger(Dum7, False)
                Seek(OutFileNum, 3)
                Dum7 = LineInput(OutFileNum)
                OrigFileAppVer = CInteger(Dum7, False)
            End If
        End If
        Exit Sub

ErrSection:

    End Sub

    Private Sub GetAppNumAndVersionWritten(ByRef AppNumWritten As appNumbers, ByRef AppVerWritten As Single)
        'Returns the version of the application and which app wrote the file
        'This will work only on the 6th version of the file :
        'it saves some data to the 2 & 3 records just like the main STPS output info file

        Dim Dum1 As Single
        Dim Dum7 As String

        AppNumWritten = appNumbers.appNumberCurrent
        AppVerWritten = 0

        If Not ASCIIFile Then 'Binary File
            FileGet(OutFileNum, Dum1, 2)
            AppNumWritten = CInteger(Dum1, False)
            FileGet(OutFileNum, Dum1, 3)
            ' The application version is kept as a Single, not rounded to an integer as in
            ' GetVersion.
            AppVerWritten = Dum1
        Else    'ascii file
            ' The ASCII file holds the version first, then the application number and the
            ' application version, read in that order.
            Seek(OutFileNum, 1)
            Dum7 = LineInput(OutFileNum)     'first is version #
            Dum7 = LineInput(OutFileNum)
            AppNumWritten = CInteger(Dum7, False)
            Dum7 = LineInput(OutFileNum)
            AppVerWritten = CSng(Dum7)
        End If

    End Sub

    Private Function ParameterOK(ByRef ObjectType As TransObjTypeEnum, _
                                 ByRef ObjectIndex As Integer, _
                                 ByRef ParamType As Integer, _
                                 ByRef CheckFluidID As Long) As Boolean
        'Returns whether parameter is okay to be output for the object type
        'Checking for steady state output and if a parameter exists in the transient output file
        'ObjectIndex is the index of the object in the data array in Branches.
        'Added ObjectType & ObjectIndex to enable parm checks for parm in only this object
        'CheckFluidID is used only with fluid pipe or jct parameters - it is an ID of a fluid in order to GET the
        'index of that fluid for the output array being checked. 
        Dim Index As Integer

        ParameterOK = False

        Select Case ObjectType
            Case TransObjTypeEnum.TransObjTypePipe
                ' These upper limits must match the sizes of the record-order arrays. A record
                ' order above 0 means the parameter was written. Pipes and junctions accept either
                ' the transient or the static order.
                If ParamType > 0 And ParamType <= 196 Then
                    If PipeParamRecOrder(ParamType) > 0 Then
                        ParameterOK = True
                    ElseIf PipeParamRecOrderStatic(ParamType) > 0 Then
                        ParameterOK = True
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypeJct
                If ParamType > 0 And ParamType <= 69 Then
                    If JctParamRecOrder(ParamType) > 0 Then
                        ParameterOK = True
                    ElseIf JctParamRecOrderStatic(ParamType) > 0 Then
                        ParameterOK = True
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypePump 'Pump
                If ParamType > 0 And ParamType <= 55 Then
                    If PumpParamRecOrder(ParamType) > 0 Then
                        ParameterOK = True
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypeValve  'valve
                If ParamType > 0 And ParamType <= 26 Then
                    If ValveParamRecOrder(ParamType) > 0 Then
                        ParameterOK = True
                    End If
                End If

            ' Heat exchanger, section data, optimised pump/CV/junction and cost report types are
            ' never reported as present.
            Case TransObjTypeEnum.TransObjTypeHex  'HEX

            Case TransObjTypeEnum.TransObjTypeTank  'tank
                If ParamType > 0 And ParamType <= 16 Then
                    If TankParamRecOrder(ParamType) > 0 Then
                        ParameterOK = True
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypePipeHT  ' scI pipe with section data

            Case TransObjTypeEnum.TransObjTypeOptPipe  'optimization of a pipe 
                ' Optimised pipe parameters count only when automated sizing is used anywhere.
                If IsAutomatedSizingUsedAny() Then
                    If ParamType > 0 And ParamType <= 19 Then
                        If OptPipeParamRecOrder(ParamType) > 0 Then
                            ParameterOK = True
                        End If
                    End If
                Else
                    ParameterOK = False
                End If

            Case TransObjTypeEnum.TransObjTypeOptPump, TransObjTypeEnum.TransObjTypeOptCV, TransObjTypeEnum.TransObjTypeOptGenJct  'optimization of a pump or CV
                ParameterOK = False

            Case TransObjTypeEnum.TransObjTypeSlurry  'slurry data
                If SSLFlag = 2 Then
                    If ParamType > 0 And ParamType <= 88 Then
                        If SlurryParamRecOrder(ParamType) > 0 Then
                            ParameterOK = True
                        End If
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypeFluidPipeInfo 'fluid pipe params
                If NumPureFluidsInFile > 0 Then
                    For Index = 1 To NumFluidPramsPerPipe
                        ' A fluid parameter is OK only if its ID is in the file's list and
                        ' CheckFluidID resolves to a fluid object.
                        If FluidPipeParamID(Index) = ParamType Then
                            ParameterOK = True
                            Exit For
                        End If
                    Next
                    If ParameterOK Then
                        If GetFluidObjectFromIR(CheckFluidID, 0) = 0 Then
                            ParameterOK = False
                        End If
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypeFluidJctInfo 'fluid Jct params
                If NumPureFluidsInFile > 0 Then
                    For Index = 1 To NumFluidPramsPerJct
                        If FluidJctParamID(Index) = ParamType Then
                            ParameterOK = True
                            Exit For
                        End If
                    Next
                    If ParameterOK Then
                        If GetFluidObjectFromIR(CheckFluidID, 0) = 0 Then
                            ParameterOK = False
                        End If
                    End If
                End If

            Case TransObjTypeEnum.TransObjTypePipeCostReport  'Pipe Cost Report
            Case TransObjTypeEnum.TransObjTypeAddLossCostReport  'Add Loss Cost Report
            Case TransObjTypeEnum.TransObjTypeJctCostReport  'Jct Cost Report
        End Select

    End Function

    Friend Sub UpdateTankOutput(ByRef CurrentTimeStep As Integer)

        If EXE_Mode Then On Error Resume Next

        If Not FileIsOpen Then
            Exit Sub
        End If

        ' Tank output is written only for a transient run with a difference method chosen and at
        ' least one tank present.
        If Not XTSEnabled Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            Exit Sub
        End If

        If TransientControl.DifferenceMethod = 0 Then
            Exit Sub
        End If

        If NumberOfComponentTypes(TransObjTypeEnum.TransObjTypeTank) = 0 Then
            Exit Sub
        End If

        Dim TankIndex As Integer
        Dim TankParamIndex As Integer
        Dim TracCount As Integer
        Dim TankSumOutputValues() As Double
        Dim TimeStepRecord As Long
        Dim HoldRecLoc As Integer

        ' The caller's file position is saved and restored, so sequential writing elsewhere
        ' continues where it left off after the tank block is written.
        HoldRecLoc = Seek(OutFileNum)
        If NumTanksInFile > 0 Then
            ' Tanks are indexed from 1, and element 0 is unused.
            ReDim TankSumOutputValues(NumTanksInFile)
            TimeStepRecord = GetRecord(TransObjTypeEnum.TransObjTypeTank, 1, -1, CurrentTimeStep, 0)
            Seek(OutFileNum, TimeStepRecord)
            ' Parameters are written in order 1 to 16, each as one value per tank in the file. A
            ' parameter is written only when it has a record order, so the block layout matches
            ' what the reader expects.
            For TracCount = 1 To 16
                With ComponentData.TankSumOutputParams(TracCount)
                    If TankParamRecOrder(TracCount) > 0 Then
                        'put data in order of the Tanks
                        GetTankSumOutputVars(CInteger(NumTanksInFile, False), TankObjIndex, TankSumOutputValues, TracCount, _
                                              ComponentData.OutputData.DisplayOrderTankSum(TankParamRecOrder(TracCount) - 1).OutputDisplayUnits, 0, False, -1, False)

                        For TankParamIndex = 1 To NumTanksInFile
                            If Not ASCIIFile Then
                                ' Values are computed as Double but stored as Single, one record
                                ' each.
                                FilePut(OutFileNum, CSng(TankSumOutputValues(TankParamIndex)))
                            Else
                                PrintLine(OutFileNum, CSng(TankSumOutputValues(TankParamIndex)))
                            End If
                        Next
                    End If
                End With
            Next 'sum parameter index
        End If
        Seek(OutFileNum, HoldRecLoc)

    End Sub


    Friend Function GetPAmbientTransValue(ByRef LocalElevation As Single) As Single
        'Returns PAmbient by building the values from PAmbient properties

        Select Case PAmbientVariation
            Case VariationType.Constant '0: Constant value
                Return (PAmbient)
            Case VariationType.Polynomial '1: Sub-Zero Expoential polynomial
                ' Elevation zero or above returns PAmbient unchanged. An unmatched
                ' PAmbientVariation returns 0.
                If LocalElevation >= 0 Then
                    GetPAmbientTransValue = PAmbient
                Else
                    ' Below zero elevation, the pressure of a SubZeroDensity column of depth
                    ' -LocalElevation is added to PAmbient. The two constant factors multiply to
                    ' 1/144. For example, an elevation of -100 and a density of 62.4 give 100 *
                    ' 62.4 / 144 = 43.33 added.
                    GetPAmbientTransValue = (-LocalElevation * SubZeroDensity * 32.17404 * 0.0002158399718807119)
                    GetPAmbientTransValue = GetPAmbientTransValue + PAmbient
                End If
            Case VariationType.Tabular '2: Tabular
                GetPAmbientTransValue = PAmbientTable.GetInterpolatedValueSolverUnits(LocalElevation, 1, True, 0, False, False, True)
        End Select

        Return (GetPAmbientTransValue)

    End Function

    Private Function GetPipeSectionIndex(ByRef FilePipeIndex As Integer, ByRef nSec As Long) As Long
        'returns the index of the pipe section to take summary data from depending on number of sections
        'the file is written for and the number of sec requested.
        'If OFF returns -1 if all sections return 0.

        Dim WHSumEntriesPerSection As Long
        Dim PipeSecIndex As Long

        'first set the section number
        Select Case PipeTransWHOutType(FilePipeIndex)
            Case SectionInputType.AllSections '0: All Sections
                GetPipeSectionIndex = nSec
            Case SectionInputType.NoSection  '4: No Sections
                GetPipeSectionIndex = -1
            Case SectionInputType.MaxandMinXSection '1: Max & Min
                If nSec = 0 Then
                    GetPipeSectionIndex = 0
                Else
                    GetPipeSectionIndex = 1
                End If
            Case SectionInputType.MaxandMinVferSection, SectionInputType.MaxandSSXSection '2: Max & Min Mass flow
                GetPipeSectionIndex = 0
            Case SectionInputType.MaxandMinPipeSections
                ' Only five section numbers are kept per pipe. An nSec not among them leaves the
                ' result at 0, which is the first stored section.
                For PipeSecIndex = 1 To 5
                    If PipeSecNums(FilePipeIndex, PipeSecIndex) = nSec Then
                        GetPipeSectionIndex = PipeSecIndex - 1
                        Exit For
                    End If
                Next
        End Select

        ' The per-section entry count must match how the file was written for its cavitation
        ' setting, version and slurry flag, or every later section offset shifts.
        If CavitationModelUsed = 0 Then
            WHSumEntriesPerSection = 2
        Else
            If FileVersion >= 15 Then
                WHSumEntriesPerSection = 5
            Else
                WHSumEntriesPerSection = 4
            End If
        End If
        If SSLFlag = 2 Then
            WHSumEntriesPerSection = WHSumEntriesPerSection + 3
        End If

        'see if section was actually stored in the file.
        GetPipeSectionIndex = GetPipeSectionIndex * WHSumEntriesPerSection

    End Function

    Private Function GetIntegratedXStreamVolFlow(ByRef FilePipeIndex As Integer, _
                                     ByRef nSection As Long, _
                                     Optional ByRef EndTime As Single = -1, _
                                     Optional ByRef EndTimeStep As Long = -1 _
                                     ) As Single


    End Function

    Private Function GetIntegratedXStreamMassFlow(ByRef FilePipeIndex As Integer, _
                                     ByRef nSection As Long, _
                                     Optional ByRef EndTime As Single = -1, _
                                     Optional ByRef EndTimeStep As Long = -1 _
                                     ) As Single


    End Function

    Private Function GetIntegratedMassFlowUp(ByRef FilePipeIndex As Integer, _
                                     ByRef nSec As Long, _
                                     Optional ByRef EndTime As Single = -1, _
                                     Optional ByRef EndTimeStep As Long = -1 _
                                     ) As Single
        'Returns the value integrated over time for OutputParamType up to the requested time step
        'If Time < 0 then use EndTimeStep.  If EndTimeStep < 0 then return 0.0 

        Dim TimeStepWanted As Long
        Dim TimeStep As Long
        Dim TotalValue As Single
        Dim Record As Long
        Dim FileValue As Single

        TimeStepWanted = EndTimeStep
        If TimeStepWanted < 0 Then
            TimeStepWanted = GetNearestTimeStepInFile(EndTime)
        End If
        ' Step 0, or no step found, leaves nothing to integrate, so the result is 0.
        If TimeStepWanted <= 0 Then
            Exit Function
        End If

        'do integration here using the trapazoid method 
        TotalValue = 0
        ' This is a trapezoid sum over samples taken every Frequency steps. The end samples are
        ' halved, and the total is scaled by the sample spacing DeltaTime * Frequency. For
        ' example, Frequency 2, DeltaTime 0.01 and step 4 give (v0/2 + v2 + v4/2) * 0.02.
        For TimeStep = 0 To TimeStepWanted Step Frequency
            Record = GetTransWHRecord(FilePipeIndex, nSec, 0, TimeStep, -1, False)
            ' Offset 1 within the time-step record is the up mass flow.
            FileGet(OutFileNum, FileValue, Record + 1)
            If TimeStep = 0 Or TimeStep = TimeStepWanted Then
                TotalValue = TotalValue + FileValue / 2
            Else
                TotalValue = TotalValue + FileValue
            End If
        Next
        Return (TotalValue * DeltaTime * Frequency)

        'dq= (v1+v2)*dt/2 
        ' assume average is v1, average is v2, average is v3, etc.
        ' dq = A/2(v1+v2) + A/2(v2+v3) + A/2(v3+v4) + ... + A/2(vn-1+vn)
        '   = A/2(v1 + 2v2 + 2v3 + ... + 2vn-1 + vn)
        '   = A * Sum[i=1 to n-1](vi) + A/2(v1 + vn) = integrated mass from v1 to vn

    End Function

    Private Function GetIntegratedMassFlowDown(ByRef FilePipeIndex As Integer, _
                                    ByRef nSec As Long, _
                                    Optional ByRef EndTime As Single = -1, _
                                    Optional ByRef EndTimeStep As Long = -1 _
                                    ) As Single
        'Returns the value integrated over time for OutputParamType up to the requested time step
        'If Time < 0 then use EndTimeStep.  If EndTimeStep < 0 then return 0.0
        'For down flow used xstream & caviation then go to cavitation data
        Dim TimeStepWanted As Long
        Dim TimeStep As Long
        Dim TotalValue As Single
        Dim Record As Long
        Dim FileValue As Single

        ' Without the cavitation model there is no separate down flow, so the up-flow integral is
        ' returned.
        If (CavitationModelUsed = 0) Then
            GetIntegratedMassFlowDown = GetIntegratedMassFlowUp(FilePipeIndex, nSec, EndTime, EndTimeStep)
            Exit Function
        End If

        TimeStepWanted = EndTimeStep
        If TimeStepWanted < 0 Then
            TimeStepWanted = GetNearestTimeStepInFile(EndTime)
        End If
        If TimeStepWanted <= 0 Then
            Exit Function
        End If

        'do integration here using the trapazoid method 
        TotalValue = 0
        For TimeStep = 0 To TimeStepWanted Step Frequency
            Record = GetTransWHRecord(FilePipeIndex, nSec, 0, TimeStep, -1, False)
            ' With cavitation, offset 2 holds the down mass flow. Without cavitation, the up value
            ' is used instead (see above).
            FileGet(OutFileNum, FileValue, Record + 2)
            If TimeStep = 0 Or TimeStep = TimeStepWanted Then
                TotalValue = TotalValue + FileValue / 2
            Else
                TotalValue = TotalValue + FileValue
            End If
        Next
        Return (TotalValue * DeltaTime * Frequency)

        'dq= (v1+v2)*dt/2 
        ' assume average is v1, average is v2, average is v3, etc.
        ' dq = A/2(v1+v2) + A/2(v2+v3) + A/2(v3+v4) + ... + A/2(vn-1+vn)
        '   = A/2(v1 + 2v2 + 2v3 + ... + 2vn-1 + vn)
        '   = A * Sum[i=1 to n-1](vi) + A/2(v1 + vn) = integrated mass from v1 to vn

    End Function

End Class

#Region "Imports"
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Text
#End Region

Partial Friend Class TransientOutputFile

#Region "Class Data"

    '---- Summary Max/Min Data ----

#End Region

#Region "Class Subs and Functions"

#Region "Classwide Constants"
#End Region


    ''' <summary>
    ''' Returns a single value from the Max/Min xStream output file at a specified xStream compute time.
    ''' </summary>
    ''' <param name="Param">A value from the "transFilePipeEnum" enumeration which specifies which pipe variable is read from the transient max/min output file</param>
    ''' <param name="PipeTag">The pipe inp tag number (User specified number which identifies which pipe to process)</param>
    ''' <param name="nSec">The computation section to retrieve data for</param>
    ''' <param name="MaxMin">Specifies whether to return the maximum or minimum value of the specified output parameter over all xStream compute times.</param>
    ''' <param name="Units">Specifies the units to convert the return parameter to. "None" returns the base units.</param>
    ''' <param name="ReturnInBaseUnits">Optional Parameter. If set to "True", then the value returned will not be converted from the base units into the specified output units.</param>
    ''' <returns>The transient run maximum value or minum value of the specified output parameter on the specified compute section, computed over all compute times. Used most often for returning the color band map
    ''' on the pipe graphical object. Units: The value will be presented in the specified units. If "None" is specified as the units for eg a flowrate parameter 
    ''' the internal units for flowrate will be returned ( lb/sec) </returns>
    ''' <remarks>If the specified pipe and output variable does not exist in the transient output file, zero is returned.
    ''' 
    ''' For transFilePipeVaporVolume, the total vapor volume in the pipe in ft3 (Not in %).
    ''' 
    ''' For transFilePipeElevation, the elevation is computed from the float values (instead of retrieved from the xStream output file).
    ''' 
    ''' For transFilePipeReynoldsNumUp, and transFilePipeReynoldsNumDown, the upstream and downstream Reynolds Numbers are returned, respectively. (As required by xStream Output Data)
    ''' 
    ''' For transFilePipeEGL and transFilePipeHGL the Hydraulic Grade Line is calculated from static pressure.  Note that for three-phase modules 
    ''' and Option 1, this is NOT the PipeFlo non-slug HGL (it is quite similar though). For two-phase modules, it is identical to the PipeFlo non-slug HGL.
    ''' </remarks>
    Friend Function GetMaxMinTransWHSummaryValue(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSec As Long, ByRef MaxMin As MaxMinEnum,
                                                 Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
        ' When no file is open the function returns the default 0 without reading.
        If Not FileIsOpen Then Exit Function
        Try

            Dim RecordNum As Long
            Dim MassFlow As Single
            Dim Dum1 As Single
            Dim PressStag As Single, PressStatic As Single
            Dim nRecPerPipe As Integer
            Dim SSLnRecPerPipe As Integer
            Dim MassFlowUp As Single, MassFlowDown As Single
            Dim pipeReynoldsNum As Single
            Dim ReSt As String
            Dim PipeIndex As Integer, OffsetRec As Integer
            Dim PressStagOK As Boolean, PressStaticOK As Boolean
            Dim MassFlowUpOK As Boolean, MassFlowDownOK As Boolean
            Dim pipeReynoldsNumUpOK As Boolean, pipeReynoldsNumDownOK As Boolean

            nRecPerPipe = NumWHSummaryRecPerPipe
            If SSLFlag = 2 Then
                ' With SSLFlag = 2 the last eight words of each section block hold the slug
                ' values: VmVsm max/min at +0/+2 and Im max/min at +4/+6 from that point. For
                ' example, 40 words per section puts them at words 32 to 39. Any other flag leaves
                ' SSLnRecPerPipe at 0, and VmVsm and Im then return 0.
                SSLnRecPerPipe = nRecPerPipe - 8
            End If
            If CavitationModelUsed > 0 Then
                OffsetRec = 0
            Else
                ' Without a cavitation model the file lacks the six words used for downstream flow
                ' and vapour volume. The Reynolds words therefore sit six words earlier, so the
                ' upstream Reynolds maximum is at word 12 instead of 18.
                OffsetRec = 6
            End If
            'Get the record number for the start of the given pipe for the maximum or minimum of the given variable.
            'locate the PipeIndex that has the tag number we want.
            PipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
            ' Section blocks lie back to back, nRecPerPipe words each, after the pipe's start
            ' record. For example, start 200, nSec 3 and 26 words per section give 278 before
            ' StartingWHSummaryRecord is added.
            RecordNum = PipeWHSumStartRec(PipeIndex) + nSec * nRecPerPipe
            RecordNum += StartingWHSummaryRecord

            'initialize the booleans
            PressStagOK = False
            PressStaticOK = False
            MassFlowUpOK = False
            MassFlowDownOK = False
            pipeReynoldsNumUpOK = False
            pipeReynoldsNumDownOK = False
            'Sets boolean values as true if the appropriate values are needed to calculate Paramter.
            Select Case Param
                ' Only the words needed for Param are read; the other values stay at 0.
                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipeEGL
                    PressStagOK = True
                Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                    PressStaticOK = True
                Case transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVelocity
                    MassFlowUpOK = True
                    If CavitationModelUsed > 0 Then
                        MassFlowDownOK = True
                    End If
                Case transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVelocityUp
                    MassFlowUpOK = True
                Case transFilePipeEnum.transFilePipeMassFlowDown, transFilePipeEnum.transFilePipeVolFlowDown, transFilePipeEnum.transFilePipeVelocityDown
                    ' Without a cavitation model the file has no downstream flow words, so the
                    ' upstream pair is read instead.
                    If CavitationModelUsed > 0 Then
                        MassFlowDownOK = True
                    Else
                        MassFlowUpOK = True
                    End If
                Case transFilePipeEnum.transFilePipeReynoldsNum, transFilePipeEnum.transFilePipeReynoldsNumUp
                    pipeReynoldsNumUpOK = True
                Case transFilePipeEnum.transFilePipeReynoldsNumDown
                    ' Without a cavitation model the downstream Reynolds request reads the
                    ' upstream words.
                    If CavitationModelUsed > 0 Then
                        pipeReynoldsNumDownOK = True
                    Else
                        pipeReynoldsNumUpOK = True
                    End If
            End Select

            If ASCIIFile = False Then
                'Gets values from the output file record and stores it in memory.
                If PressStagOK Then
                    ' Each max and each min takes two words, so a minimum is read two words after
                    ' its maximum. The pairs start at 0, 4, 8 and 12 for stagnation pressure,
                    ' static pressure, upstream flow and downstream flow.
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        FileGet(OutFileNum, PressStag, RecordNum)
                    Else
                        FileGet(OutFileNum, PressStag, RecordNum + 2)
                    End If
                End If
                If PressStaticOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        FileGet(OutFileNum, PressStatic, RecordNum + 4)
                    Else
                        FileGet(OutFileNum, PressStatic, RecordNum + 6)
                    End If
                End If
                If MassFlowUpOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        FileGet(OutFileNum, MassFlowUp, RecordNum + 8)
                    Else
                        FileGet(OutFileNum, MassFlowUp, RecordNum + 10)
                    End If
                End If
                If MassFlowDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        FileGet(OutFileNum, MassFlowDown, RecordNum + 12)
                    Else
                        FileGet(OutFileNum, MassFlowDown, RecordNum + 14)
                    End If
                End If
                ' With a cavitation model both ends are read. The combined flow is then the larger
                ' of the two maxima or the smaller of the two minima, so maxima of 12 and 15 give
                ' 15. Otherwise only the upstream value is used.
                If MassFlowUpOK And MassFlowDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        MassFlow = Maximum(MassFlowUp, MassFlowDown)
                    Else
                        MassFlow = Minimum(MassFlowUp, MassFlowDown)
                    End If
                ElseIf MassFlowDownOK Then
                    MassFlow = MassFlowDown
                Else
                    MassFlow = MassFlowUp
                End If
                If pipeReynoldsNumUpOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        ' Upstream Reynolds is at 18/20 and downstream at 22/24, less OffsetRec.
                        ' Both ends write pipeReynoldsNum, which works because the Select above
                        ' sets at most one of their two flags for any Param.
                        FileGet(OutFileNum, pipeReynoldsNum, RecordNum + 18 - OffsetRec)
                    Else
                        FileGet(OutFileNum, pipeReynoldsNum, RecordNum + 20 - OffsetRec)
                    End If
                End If
                If pipeReynoldsNumDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        FileGet(OutFileNum, pipeReynoldsNum, RecordNum + 22 - OffsetRec)
                    Else
                        FileGet(OutFileNum, pipeReynoldsNum, RecordNum + 24 - OffsetRec)
                    End If
                End If
            Else
                ' The text branch seeks to the same record numbers as the binary branch and parses
                ' one line per value. Any change to an offset must be made in both branches.
                If PressStagOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum)
                    Else
                        Seek(OutFileNum, RecordNum + 2)
                    End If
                    ReSt = LineInput(OutFileNum)
                    PressStag = CSingle(ReSt, False, False)
                End If
                If PressStaticOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum + 4)
                    Else
                        Seek(OutFileNum, RecordNum + 6)
                    End If
                    ReSt = LineInput(OutFileNum)
                    PressStatic = CSingle(ReSt, False, False)
                End If
                If MassFlowUpOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum + 8)
                    Else
                        Seek(OutFileNum, RecordNum + 10)
                    End If
                    ReSt = LineInput(OutFileNum)
                    MassFlowUp = CSingle(ReSt, False, False)
                End If
                If MassFlowDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum + 12)
                    Else
                        Seek(OutFileNum, RecordNum + 14)
                    End If
                    ReSt = LineInput(OutFileNum)
                    MassFlowDown = CSingle(ReSt, False, False)
                End If
                If MassFlowUpOK And MassFlowDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        MassFlow = Maximum(MassFlowUp, MassFlowDown)
                    Else
                        MassFlow = Minimum(MassFlowUp, MassFlowDown)
                    End If
                ElseIf MassFlowDownOK Then
                    MassFlow = MassFlowDown
                Else
                    MassFlow = MassFlowUp
                End If
                If pipeReynoldsNumUpOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum + 18 - OffsetRec)
                    Else
                        Seek(OutFileNum, RecordNum + 20 - OffsetRec)
                    End If
                    ReSt = LineInput(OutFileNum)
                    pipeReynoldsNum = CSingle(ReSt, False, False)
                End If
                If pipeReynoldsNumDownOK Then
                    If MaxMin = MaxMinEnum.MaxFlag Then
                        Seek(OutFileNum, RecordNum + 22 - OffsetRec)
                    Else
                        Seek(OutFileNum, RecordNum + 24 - OffsetRec)
                    End If
                    ReSt = LineInput(OutFileNum)
                    pipeReynoldsNum = CSingle(ReSt, False, False)
                End If
            End If

            Select Case Param
                Case transFilePipeEnum.transFilePipeVaporVolume
                    ' Vapour volume is stored only when a cavitation model was used; otherwise 0
                    ' is returned without reading.
                    If CavitationModelUsed > 0 Then
                        If ASCIIFile = False Then
                            FileGet(OutFileNum, Dum1, RecordNum + 16)
                        Else
                            Seek(OutFileNum, RecordNum + 16)
                            ReSt = LineInput(OutFileNum)
                            Dum1 = CSingle(ReSt, False, False)
                        End If
                    Else
                        Dum1 = 0
                    End If

                Case transFilePipeEnum.transFilePipeVaporVolumePct
                    If CavitationModelUsed > 0 Then
                        If ASCIIFile = False Then
                            FileGet(OutFileNum, Dum1, RecordNum + 16)
                        Else
                            Seek(OutFileNum, RecordNum + 16)
                            ReSt = LineInput(OutFileNum)
                            Dum1 = CSingle(ReSt, False, False)
                        End If
                        'convert for total percent vapor volume to total computational volume.
                        If PipeIndex = 3 And nSec = 0 Then
                            Dum1 = Dum1
                        End If
                        ' Each interior section stands for length × area / sections of pipe
                        ' volume, and each end node for half of that. For example, 1000 × 0.5 / 10
                        ' = 50 for an interior section and 25 at an end, so a vapour volume of 5
                        ' gives 0.1 or 0.2. The result is that ratio, not multiplied by 100.
                        If nSec = 0 Or nSec = PipeNumComputeSec(PipeIndex) Then
                            'convert for boundary property node
                            Dum1 = Dum1 / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0) / PipeNumComputeSec(PipeIndex) / 2)
                        Else
                            Dum1 = Dum1 / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputLenTotFeet, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0) / PipeNumComputeSec(PipeIndex))
                        End If
                    Else
                        Dum1 = 0
                    End If

                'Sets values in order to place it in the given parameter.
                Case transFilePipeEnum.transFilePipePressureStag
                    Dum1 = PressStag
                Case transFilePipeEnum.transFilePipeEGL
                    ' Head is the pressure above ambient at the section elevation, divided by the
                    ' pipe's HtoP input, plus the elevation. For example, (50 - 14.7) / 0.433 +
                    ' 100 ≈ 181.5.
                    Dum1 = (PressStag - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, nSec))) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputHtoP, 0) + GetPipeZSecElev(PipeIndex, nSec)
                Case transFilePipeEnum.transFilePipePressureStatic
                    Dum1 = PressStatic
                Case transFilePipeEnum.transFilePipeHGL
                    Dum1 = PressStatic
                    If Param = transFilePipeEnum.transFilePipeHGL Then
                        Dum1 = (PressStatic - GetPAmbientTransValue(GetPipeZSecElev(PipeIndex, nSec))) / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputHtoP, 0) + GetPipeZSecElev(PipeIndex, nSec)
                    End If
                Case transFilePipeEnum.transFilePipeMassFlow
                    Dum1 = MassFlow
                Case transFilePipeEnum.transFilePipeMassFlowUp
                    Dum1 = MassFlowUp
                Case transFilePipeEnum.transFilePipeMassFlowDown
                    Dum1 = MassFlow
                Case transFilePipeEnum.transFilePipeVolFlow
                    ' Volume flow is mass flow over the pipe's input density, for example 10 /
                    ' 62.4 ≈ 0.16.
                    Dum1 = MassFlow / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVolFlowUp
                    Dum1 = MassFlowUp / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVolFlowDown
                    Dum1 = MassFlow / GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0)
                Case transFilePipeEnum.transFilePipeVelocity
                    ' Velocity also divides by area, for example 10 / (62.4 × 0.5) ≈ 0.32.
                    Dum1 = MassFlow / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                Case transFilePipeEnum.transFilePipeVelocityUp
                    Dum1 = MassFlowUp / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                Case transFilePipeEnum.transFilePipeVelocityDown
                    Dum1 = MassFlow / (GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputRho, 0) * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0))
                Case transFilePipeEnum.transFilePipeVmVsm
                    ' SSLnRecPerPipe is positive only when SSLFlag = 2.
                    If SSLnRecPerPipe <= 0 Then
                        Dum1 = 0
                    Else
                        If ASCIIFile = False Then
                            'Get the record if the given record is positive.
                            If MaxMin = MaxMinEnum.MaxFlag Then
                                FileGet(OutFileNum, Dum1, RecordNum + SSLnRecPerPipe + 0)
                            Else
                                FileGet(OutFileNum, Dum1, RecordNum + SSLnRecPerPipe + 2)
                            End If
                        Else
                            If MaxMin = MaxMinEnum.MaxFlag Then
                                Seek(OutFileNum, RecordNum + SSLnRecPerPipe + 0)
                            Else
                                Seek(OutFileNum, RecordNum + SSLnRecPerPipe + 2)
                            End If
                            ReSt = LineInput(OutFileNum)
                            Dum1 = CSingle(ReSt, False, False)
                        End If
                    End If

                Case transFilePipeEnum.transFilePipeIm
                    If SSLnRecPerPipe <= 0 Then
                        Dum1 = 0
                    Else
                        If ASCIIFile = False Then
                            'Get the record if the given record is positive.
                            If MaxMin = MaxMinEnum.MaxFlag Then
                                FileGet(OutFileNum, Dum1, RecordNum + SSLnRecPerPipe + 4)
                            Else
                                FileGet(OutFileNum, Dum1, RecordNum + SSLnRecPerPipe + 6)
                            End If
                        Else
                            If MaxMin = MaxMinEnum.MaxFlag Then
                                Seek(OutFileNum, RecordNum + SSLnRecPerPipe + 4)
                            Else
                                Seek(OutFileNum, RecordNum + SSLnRecPerPipe + 6)
                            End If
                            ReSt = LineInput(OutFileNum)
                            Dum1 = CSingle(ReSt, False, False)
                        End If
                    End If

                Case transFilePipeEnum.transFilePipeReynoldsNum, transFilePipeEnum.transFilePipeReynoldsNumUp
                    Dum1 = pipeReynoldsNum

                Case transFilePipeEnum.transFilePipeReynoldsNumDown
                    Dum1 = pipeReynoldsNum

                Case transFilePipeEnum.transFilePipeElevation
                    Dum1 = GetPipeZSecElev(PipeIndex, nSec)

                ' These parameters, and any not listed, leave Dum1 at 0 before conversion.
                Case transFilePipeEnum.transFilePipeCumLength

                Case transFilePipeEnum.transFilePipeMassFlowIntegrated
                Case transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                Case transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                Case transFilePipeEnum.transFilePipeVolFlowDownIntegrated
                Case transFilePipeEnum.transFilePipeLiquidHeight
                Case transFilePipeEnum.transFilePipeLiquidElevation
                Case transFilePipeEnum.transFilePctLiquidFull
                Case transFilePipeEnum.transFileLiquidStation
                Case transFilePipeEnum.transFilePipeName
                Case transFilePipeEnum.transFilePipeFFactor
            End Select

            ' Dum1 is in base units here, so "None" is passed as the source units.
            If ReturnInBaseUnits Then  'return base units 
                GetMaxMinTransWHSummaryValue = Dum1
            Else
                GetMaxMinTransWHSummaryValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, Dum1, Units, "None", -1)
            End If
        Catch ex As Exception
            GetMaxMinTransWHSummaryValue = 0
        End Try

    End Function
    ''' <summary>
    ''' Gets the record number in the max/min xStream transient output file for the desired parameter for the given pipe, section and min or max parameter.
    ''' </summary>
    ''' <param name="Param">Specifies which parameter is returned.</param>
    ''' <param name="FilePipeIndex">The file pipe index to return the record number (1st pipe = 1, 2nd pipe = 2, ...). This file pipe index may be different than the 
    ''' PipeIndex (order pipe number is defined in the input data file) used in system setup, since pipes may be disabled in transient.</param>
    ''' <param name="nSection">The computation section (0,1,..)</param>
    ''' <param name="MaxMin">Specifies whether the parameter is the maximum or minimum of the output values.</param>
    ''' <param name="isTime">True if the parameter record offset is for the time offset. False for the other variables.</param>
    ''' <returns>The record offset for the given pipe # (FilePipeIndex), computational section (nSection), parameter (Param), MaxMin 
    ''' and whether the parameter is the time offset.</returns>
    ''' <remarks></remarks>
    Friend Function GetParamRecordNumber_PipeMaxMin_XStream(ByRef Param As transFilePipeEnum, ByRef FilePipeIndex As Integer, ByRef nSection As Long, ByRef MaxMin As MaxMinEnum,
                                                            ByVal isTime As Boolean) As Long
        Dim nRecPerPipe As Long
        Dim RecOffset As Long, PipeOffset As Long, RecordNum As Long

        'get number of 4-byte words for each pipe section's max/min data. Doesn't include output time.
        nRecPerPipe = NumWHSummaryRecPerPipe

        'Get the record number for the start of the given pipe for the maximum or minimum of the given variable.
        PipeOffset = PipeWHSumStartRec(FilePipeIndex) + nSection * nRecPerPipe
        ' This is the same layout as the WH summary: pipe start, then whole section blocks, then
        ' the summary base.
        RecordNum = PipeOffset + StartingWHSummaryRecord

        '---- Get the record number Offset ----
        RecOffset = GetParamRecordNumberOffset_PipeMaxMin_XStream(Param, MaxMin, isTime)
        RecordNum = RecordNum + RecOffset
        ' A parameter with no slot (-1) gets record 0, which ReadRecord reads as 0.
        If RecOffset = -1 Then RecordNum = 0

        GetParamRecordNumber_PipeMaxMin_XStream = RecordNum

    End Function

    ''' <summary>
    ''' Returns the record number (4 byte word number) for a given parameter and Max/Min for a pipe XStream Max/Min output file.
    ''' </summary>
    ''' <param name="Param">A value from the "transFilePipeEnum" enumeration which specifies which pipe variable is read from the transient max/min output file</param>
    ''' <param name="MaxMin">Specifies the order of the maximum or minimum record in the transient output file.</param>
    ''' <param name="isTimeOffset">Set to True if the offset is for the time value which is stored in the first value on the record.</param>
    ''' <returns>An integer value that specifies which record number to read for the specified maximum or minimum (MaxMin) value of an output parameter (Param). 
    ''' A value of -1 is returned if the specified Max/Min parameter does not exist for the XStream run, or if the input parameter is invalid.</returns>
    ''' <remarks>The specified maximum or minimum value is assumed to already be found to exist for the specified pipe.</remarks>
    Friend Function GetParamRecordNumberOffset_PipeMaxMin_XStream(ByRef Param As transFilePipeEnum, ByRef MaxMin As MaxMinEnum, ByVal isTimeOffset As Boolean) As Long
        Dim RecOffset As Integer
        Dim WordOffset As Long
        RecOffset = -1  'initialize the returned offset to -1

        Select Case Param
            Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                RecOffset = 0
            Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipeEGL
                RecOffset = 1
            Case transFilePipeEnum.transFilePipeTemperature
                RecOffset = 2
            Case transFilePipeEnum.transFilePipeTemperatureStag
                RecOffset = 3
            Case transFilePipeEnum.transFilePipeEnthalpy
                RecOffset = 4
            Case transFilePipeEnum.transFilePipeEnthalpyStag
                RecOffset = 5
            Case transFilePipeEnum.transFilePipeMassFlow
                RecOffset = 6
            Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeVelocity
                RecOffset = 7
            Case transFilePipeEnum.transFilePipeMachNumber
                RecOffset = 8
            Case transFilePipeEnum.transFilePipeDensity
                RecOffset = 9
            Case transFilePipeEnum.transFilePipeDensityStag
                RecOffset = 10
            Case transFilePipeEnum.transFilePipeReynoldsNum
                RecOffset = 11
            Case transFilePipeEnum.transFilePipeSonicVelocity
                ' Sonic velocity takes slot 12 from the constant. The slots run 0 to 20 without
                ' gaps, so changing NUM_PIPE_TRANSOUT_XSTREAM moves this parameter onto another
                ' parameter's words.
                RecOffset = NUM_PIPE_TRANSOUT_XSTREAM
            Case transFilePipeEnum.transFilePipeBeta
                RecOffset = 13
            Case transFilePipeEnum.transFilePipeGamma
                RecOffset = 14
            Case transFilePipeEnum.transFilePipeSpecHeat
                RecOffset = 15
            Case transFilePipeEnum.transFilePipeDynamicViscosity
                RecOffset = 16
            Case transFilePipeEnum.transFilePipeTemperatureSaturation
                RecOffset = 17
            Case transFilePipeEnum.transFilePipeTemperatureSuperheat
                RecOffset = 18
            Case transFilePipeEnum.transFilePipeTemperatureInnerSurface
                RecOffset = 19
            Case transFilePipeEnum.transFilePipeTemperatureOuterSurface
                RecOffset = 20

            ' The upstream and downstream variants have no slot in the xStream layout and leave
            ' RecOffset at -1.
            Case transFilePipeEnum.transFilePipeMassFlowUp
            Case transFilePipeEnum.transFilePipeMassFlowDown
            Case transFilePipeEnum.transFilePipeVolFlowUp
            Case transFilePipeEnum.transFilePipeVolFlowDown
            Case transFilePipeEnum.transFilePipeReynoldsNumUp
            Case transFilePipeEnum.transFilePipeReynoldsNumDown

        End Select

        ' Outside EXE_Mode an unlisted parameter is logged and gets offset 0, which is the word of
        ' the static pressure maximum.
        If Not EXE_Mode And RecOffset = -1 Then
            Console.WriteLine("Given parameter is not a max/min variable for xStream: " & Param.ToString)
            GetParamRecordNumberOffset_PipeMaxMin_XStream = 0
            Exit Function
        End If
        ' In EXE_Mode it returns -1 instead.
        If RecOffset = -1 Then
            GetParamRecordNumberOffset_PipeMaxMin_XStream = -1
            Exit Function
        End If

        'correct for the xStream report max and mins each stored as 2 4-byte words in the order Max, Min.
        Select Case MaxMin
            ' A MaxMin value other than these two leaves WordOffset at 0.
            Case MaxMinEnum.MaxFlag
                ' Each parameter owns four words: max value, max time, min value, min time. For
                ' example, the Temperature minimum (slot 2) is word 2 + 8 = 10, and its time word
                ' is 11.
                WordOffset = 4 * RecOffset         'each value uses 2 4-byte words
            Case MaxMinEnum.MinFlag
                WordOffset = 2 + 4 * RecOffset    'Mins are stored 2 words after Max
        End Select

        'make adjustment for offset for the time (which is always first value in the report)
        If isTimeOffset Then WordOffset += 1

        GetParamRecordNumberOffset_PipeMaxMin_XStream = WordOffset
    End Function


    ''' <summary>
    ''' Returns a single value from the Max/Min xStream output file at a specified xStream compute time.
    ''' </summary>
    ''' <param name="Param">A value from the "transFilePipeEnum" enumeration which specifies which pipe variable is read from the transient max/min output file</param>
    ''' <param name="PipeTag">The pipe inp tag number (User specified number which identifies which pipe to process)</param>
    ''' <param name="nSection">The computation section to retrieve data for</param>
    ''' <param name="MaxMin">Specifies whether to return the maximum or minimum value of the specified output parameter over all xStream compute times.</param>
    ''' <param name="Units">Specifies the units to convert the return parameter to. "None" returns the base units.</param>
    ''' <param name="ReturnInBaseUnits">Optional Parameter. If set to "True", then the value returned will not be converted from the base units into the specified output units.</param>
    ''' <returns>The transient run maximum value or minum value of the specified output parameter on the specified compute section, computed over all compute times. Used most often for returning the color band map
    ''' on the pipe graphical object. Units: The value will be presented in the specified units. If "None" is specified as the units for eg a flowrate parameter 
    ''' the internal units for flowrate will be returned ( lb/sec) </returns>
    ''' <remarks>If the specified pipe and output variable does not exist in the transient output file, zero is returned.<p>
    ''' For transFilePipeElevation, the elevation is computed from the float values (instead of retrieved from the xStream output file).</p></remarks>
    ''' <exclude></exclude>
    Friend Function GetMaxMinXStreamSummaryValue(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSection As Long, ByRef MaxMin As MaxMinEnum,
                                                 Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
        ' When no file is open the function returns the default 0 without reading.
        If Not FileIsOpen Then Exit Function
        Try

            Dim RecNum As Long
            Dim BaseValue As Single
            Dim Answer As Single, PipeIndex As Integer

            '---- locate the PipeIndex that has the tag number we want ----
            PipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)

            'handle special case of elevation 
            If Param = transFilePipeEnum.transFilePipeElevation Then
                BaseValue = GetPipeZSecElev(PipeIndex, nSection)
                If Not ReturnInBaseUnits Then BaseValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, BaseValue, Units, "None", -1)
                GetMaxMinXStreamSummaryValue = BaseValue
                Exit Function
            End If

            RecNum = GetParamRecordNumber_PipeMaxMin_XStream(Param, PipeIndex, nSection, MaxMin, isTime:=False)

            'Read the record having the desired variable.
            ReadRecord(RecNum, Answer)

            ' A value whose magnitude exceeds that of GetSpecialOutputFlags(0, True) is returned
            ' as read, skipping the area scaling and unit conversion below. When ReturnInBaseUnits
            ' is set, this check is not made.
            If Not ReturnInBaseUnits AndAlso Abs(Answer) > Abs(GetSpecialOutputFlags(0, True)) Then
                GetMaxMinXStreamSummaryValue = Answer
                Exit Function
            End If

            Select Case Param
                Case transFilePipeEnum.transFilePipeVolFlow
                    ' Volume flow and velocity share slot 7. The stored value is multiplied by the
                    ' pipe area to give volume flow, while velocity is returned as stored; for
                    ' example, 3 × 0.5 = 1.5.
                    Answer = Answer * GetPipeInputValue(PipeIndex, PipeInputDataEnum.pipeinputArea, 0)
                ' This parameter returns GetSpecialOutputFlags(3, False) in place of the record
                ' read, before any unit conversion and even with ReturnInBaseUnits.
                Case transFilePipeEnum.transFilePipeTemperatureSelectLoc
                    GetMaxMinXStreamSummaryValue = GetSpecialOutputFlags(3, False)
                    Exit Function
                Case Else
            End Select

            'convert from base units to specified units or "delta" value is special case handled separately
            If ReturnInBaseUnits Then
                GetMaxMinXStreamSummaryValue = Answer
                Exit Function
            End If

            Select Case Param
                ' Superheat is a temperature difference, so only a scale factor applies (18 delta
                ' R is 10 delta K). Absolute temperatures stored in deg. R go through
                ' ConvertTemperature, which also shifts the zero (491.67 deg. R is 0 deg. C).
                Case transFilePipeEnum.transFilePipeTemperatureSuperheat    'delta--convert to deltaRankine 
                    GetMaxMinXStreamSummaryValue = Answer * Convert_From_DeltaRankine(Units)
                Case transFilePipeEnum.transFilePipeTemperature, transFilePipeEnum.transFilePipeTemperatureSaturation, transFilePipeEnum.transFilePipeTemperatureStag
                    GetMaxMinXStreamSummaryValue = ConvertTemperature(Answer, "deg. R", Units)
                Case Else
                    GetMaxMinXStreamSummaryValue = ConvertValue(TransObjTypeEnum.TransObjTypePipe, Answer, Units, "None", -1)
            End Select

        Catch ex As Exception
            GetMaxMinXStreamSummaryValue = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns a single value from the Max/Min xStream file, which is the time (in maximum or minimum of any value in the given report.
    ''' </summary>
    ''' <param name="Param">A value from the "transFilePipeEnum" enumeration which specifies which pipe variable is read from the transient max/min output file</param>
    ''' <param name="PipeTag">The pipe inp tag number (User specified number which identifies which pipe to process)</param>
    ''' <param name="nSection">The computation section to retrieve data for</param>
    ''' <param name="MaxMin">Specifies whether to return the maximum or minimum value of the specified output parameter over all xStream compute times.</param>
    ''' <param name="Units">Specifies the units to convert the return parameter to. "None" returns the base units.</param>
    ''' <param name="ReturnInBaseUnits">Optional Parameter. If set to "True", then the value returned will not be converted from the base units into the specified output units.</param>
    ''' <returns>The maximum value or minum value of the transient output time over all xstream compute times for the specified output 
    ''' parameter on the specified compute section. Units: The value will be presented in the specified units. If "None" is specified, or otherwise 
    ''' no such valid units exist, the internal units for time are seconds.</returns>
    ''' <remarks>In order to specify just the maximum time of the output variable, the DAT, HGL, or EGL values should be used.<p>
    ''' For transFilePipeElevation, zero is returned (since the elevation is not dependent on time).</p></remarks>
    ''' <exclude></exclude>
    Friend Function GetMaxMinXStreamSummaryValueTime(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSection As Long, ByRef MaxMin As MaxMinEnum,
                                                 Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
        ' When no file is open the function returns the default 0 without reading.
        If Not FileIsOpen Then Exit Function
        Try

            Dim RecNum As Long
            Dim Answer As Single, PipeIndex As Integer

            'handle special case of elevation 
            If Param = transFilePipeEnum.transFilePipeElevation Then
                ' Elevation does not vary with time, so its time is 0 and no record is read.
                GetMaxMinXStreamSummaryValueTime = 0
                Exit Function
            End If

            '---- locate the PipeIndex that has the tag number we want ----
            PipeIndex = GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)

            ' isTime adds one word, moving from the value to its time.
            RecNum = GetParamRecordNumber_PipeMaxMin_XStream(Param, PipeIndex, nSection, MaxMin, isTime:=True)

            'Read the record having the desired variable.
            ReadRecord(RecNum, Answer)

            ' Time is converted only when Units names known units; otherwise it stays in seconds.
            If Not ReturnInBaseUnits AndAlso CommonStrings.UnitsExist(Units) Then
                Answer = Answer * GetConversionFactor(24, "seconds", Units)
            End If  'else leave answer in base units

            GetMaxMinXStreamSummaryValueTime = Answer
        Catch ex As Exception
            GetMaxMinXStreamSummaryValueTime = 0
        End Try
    End Function

#End Region 'Class Subs and Functions

End Class

' Reads transient pipe results for one pipe section across a span of time steps from the open
' output file, which may hold binary records or ASCII lines, and turns the stored raw values into
' the requested quantity. GetRangePipeWHValues maps the pipe tag to a file index and picks the
' first and last steps. It then decides which raw fields the parameter needs (stored pressure,
' upstream and downstream flow, fill fraction, or a direct value), reads each sampled step,
' derives the value and applies a unit conversion. Integrated parameters keep a running sum across
' the loop, so points are built strictly in order.
' LoadPipeOutputDerivationParamValueTransient_XStream fills a dictionary from fixed record
' offsets, and its Mach number and mass flow entries use velocity, sonic velocity and density
' entries that must already be in that dictionary.
Partial Class TransientOutputFile

    ''' <summary>
    ''' Fills RangeValues, and RangeX when ReturnXValues is True, with NumPoints samples taken every
    ''' Frequency steps, using indices 1 to NumPoints. If the file is not open, or the start step
    ''' falls after the end step, it returns before NumPoints or the arrays are touched.
    ''' </summary>
    Friend Sub GetRangePipeWHValues(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSec As Long, ByRef NumPoints As Long, ByRef RangeValues() As Single, Optional ByRef timeStart As Single = 0.0!, Optional ByRef timeEnd As Single = -1.0!, Optional ByRef timeStepStart As Long = -1, Optional ByRef timeStepEnd As Long = -1, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False, Optional ByRef ReturnXValues As Boolean = False, Optional ByRef RangeX() As Single = Nothing)
        If Not FileIsOpen Then Exit Sub

        Dim Pres As Single
        Dim RecordNum As Long
        Dim TimeStepNum As Long
        Dim NearTime As Long
        Dim LastTime As Long
        Dim DataValue As Single
        Dim PipeLiquidPresent As Boolean
        Dim PipeLiquidContinuityPresent As Boolean
        Dim PartiallyFullPresent As Boolean
        Dim VavPresent As Boolean
        Dim DirectValuePresent As Boolean
        Dim Vup As Single
        Dim Vdown As Single
        Dim VAvg As Single
        Dim PStat As Single
        Dim IntSumSave As Single
        Dim PipeInd As Integer
        Dim PipeArea As Single
        Dim PipeDen As Single
        Dim PipeHtoP As Single
        Dim PartFullValue As Single
        Dim ZElev As Single
        Dim RetMult As Single
        Dim CInput As String
        Dim iCount As Long
        Dim tstMode As GlobalDeclarations.TransObjTypeEnum

        Try

            ' See if this is a pipe, Tank, pump, or valve that needs mapping
            tstMode = TransObjTypeEnum.TransObjTypePipe
            ' The pipe tag is resolved once to a file pipe index, and every later input and record
            ' lookup uses that index.
            PipeInd = GetObjIndexFromTag(tstMode, PipeTag, 0)

            ' A non-negative timeStepStart takes priority over timeStart. The default of -1 means
            ' the step nearest timeStart is used.
            If timeStepStart < 0 Then
                NearTime = Me.GetNearestTimeStepInFile(timeStart)
            Else
                NearTime = timeStepStart
            End If

            ' An explicit end step is capped at NumTimeSteps. A negative end step (the default) is
            ' replaced by the step nearest timeEnd, so the cap does not apply to that case.
            LastTime = timeStepEnd
            If LastTime > NumTimeSteps Then LastTime = NumTimeSteps
            If LastTime < 0 Then LastTime = Me.GetNearestTimeStepInFile(timeEnd)

            If NearTime > LastTime Then Exit Sub

            Dim PipeSecInd As Long

            ' The section index is computed once here and passed to every record lookup in the
            ' loop.
            PipeSecInd = Me.GetPipeSectionIndex(PipeInd, nSec)

            ' Int floors the span divided by Frequency. Example: steps 10 to 50 with Frequency 4
            ' give 40/4+1 = 11 points (10, 14, ..., 50). Steps 10 to 52 also give Int(10.5)+1 = 11
            ' points, so the last sample is step 50 and step 52 is not reached.
            NumPoints = Int((LastTime - NearTime) / Frequency) + 1
            ' ReDim without Preserve drops any earlier contents and sizes the array 0 to
            ' NumPoints. Slot 0 stays zero because the loop starts at 1.
            ReDim RangeValues(NumPoints)
            If ReturnXValues = True Then ReDim RangeX(NumPoints)

            PipeLiquidPresent = False
            PipeLiquidContinuityPresent = False
            VavPresent = False
            PartiallyFullPresent = False
            DirectValuePresent = False

            ' Area and density are read once here because the flow, velocity and integrated cases
            ' divide by them on every step.
            PipeArea = GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputArea, 0)
            PipeDen = GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputRho, 0)
            PipeHtoP = GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputHtoP, 0)
            ZElev = GetPipeZSecElev(PipeInd, nSec)


            ' -------------------------------------------------------
            ' Set temporary mult to convert values if not returning
            ' -------------------------------------------------------

            If ReturnInBaseUnits = True Then
                ' A multiplier of 1 leaves every derived value as it is.
                RetMult = 1.0!
            Else

                ' RetMult serves two purposes. A positive value is a fixed scale factor applied to
                ' each point at the end of the loop. A value of -1 sends each point through
                ' Units_Mod.ConvertValue one at a time instead.
                Select Case Param

                    ' For pressure types, get a different conversion mult
                    ' If pressure is gauge or absolute
                    ' This will return different values depending on what is sent
                    Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipePressureStatic

                        ' Absolute pressure units get a fixed factor from psia. Gauge units get
                        ' -1, so each gauge value is converted on its own rather than scaled.
                        If IsPressAbsolute(Units) = True Then
                            RetMult = ConvertPressure(1.0!, "psia", Units, -1.0!)
                        Else
                            RetMult = -1.0!
                        End If

                    ' The factor is the conversion of 1.0. If that result is not positive, the
                    ' per-value path is used later instead.
                    Case Else

                        ' Get a mult to convert the value
                        RetMult = Units_Mod.ConvertValue(TransObjTypeEnum.TransObjTypePipe, 1.0!, Units, "None", -1)

                End Select
            End If

            ' IntSumSave holds the running integral for the integrated parameters. It starts at
            ' zero so the first point holds only the first half-interval.
            IntSumSave = 0.0!
            ' Record layout relative to the record returned for each step: pressure at +0,
            ' upstream flow at +1, downstream flow at +2 (cavitation model only). The direct
            ' values sit at +2/+3/+4 without cavitation and at +5/+6/+7 with it. These flags
            ' choose which of those fields get read.
            Select Case Param
                Case transFilePipeEnum.transFilePipePressureStag, transFilePipeEnum.transFilePipeEGL
                    PipeLiquidPresent = True

                Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                    PipeLiquidPresent = True
                    PipeLiquidContinuityPresent = True
                    ' With the cavitation model, both end flows are read so that the static
                    ' pressure uses their average.
                    If Me.CavitationModelUsed > 0 Then
                        VavPresent = True
                    Else
                        VavPresent = False
                    End If

                Case transFilePipeEnum.transFilePipeVolFlow, transFilePipeEnum.transFilePipeMassFlow, transFilePipeEnum.transFilePipeVelocity, transFilePipeEnum.transFilePipeReynoldsNum
                    PipeLiquidContinuityPresent = True
                    If Me.CavitationModelUsed > 0 Then
                        VavPresent = True
                    End If

                Case transFilePipeEnum.transFilePipeVolFlowUp, transFilePipeEnum.transFilePipeVelocityUp, transFilePipeEnum.transFilePipeMassFlowUp, transFilePipeEnum.transFilePipeReynoldsNumUp
                    PipeLiquidContinuityPresent = True

                ' With the cavitation model, only the downstream field at +2 is read, and Vup is
                ' not refreshed. Without it, the single flow at +1 is read and copied into Vdown.
                Case transFilePipeEnum.transFilePipeVolFlowDown, transFilePipeEnum.transFilePipeVelocityDown, transFilePipeEnum.transFilePipeMassFlowDown, transFilePipeEnum.transFilePipeReynoldsNumDown, transFilePipeEnum.transFilePipeVolFlowDownIntegrated, transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                    If Me.CavitationModelUsed > 0 Then
                        VavPresent = True
                    Else
                        PipeLiquidContinuityPresent = True
                    End If

                Case transFilePipeEnum.transFilePipeVolFlowIntegrated, transFilePipeEnum.transFilePipeMassFlowIntegrated, transFilePipeEnum.transFilePipeMassFlowUpIntegrated, transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                    PipeLiquidContinuityPresent = True

                ' When the output has no partially-full data, the fill fraction is fixed at 1.0
                ' (full) and no fraction record is read.
                Case transFilePipeEnum.transFilePipeLiquidHeight, transFilePipeEnum.transFilePipeLiquidElevation, transFilePipeEnum.transFilePctLiquidFull, transFilePipeEnum.transFileLiquidStation
                    If Me.PipeOutputSupportsPartiallyFull Then
                        PartiallyFullPresent = True
                    Else
                        PartiallyFullPresent = False
                        PartFullValue = 1.0!
                    End If

            End Select

            For iCount = 1 To NumPoints

                ' Example: iCount 3, Frequency 4, NearTime 10 gives step 18.
                TimeStepNum = (iCount - 1) * Frequency + NearTime

                ' The last argument is True only for the liquid-level parameters that read a fill
                ' fraction.
                If PartiallyFullPresent = False Then
                    RecordNum = GetTransWHRecord(PipeInd, nSec, 0, TimeStepNum, PipeSecInd, False)
                Else
                    RecordNum = GetTransWHRecord(PipeInd, nSec, 0, TimeStepNum, PipeSecInd, True)
                End If
                If ReturnXValues = True Then
                    ' Time is step × DeltaTime + StartTime. Example: step 18, DeltaTime 0.01,
                    ' StartTime 0 gives 0.18.
                    RangeX(iCount) = TimeStepNum * DeltaTime + StartTime
                End If
                ' Direct parameters move RecordNum to their field offset. RecordNum is fetched
                ' fresh on each step, so the shift never builds up across steps.
                Select Case Param
                    Case transFilePipeEnum.transFilePipeVmVsm
                        If CavitationModelUsed = 0 Then
                            RecordNum = RecordNum + 2
                        Else
                            RecordNum = RecordNum + 5
                        End If
                        DirectValuePresent = True
                    Case transFilePipeEnum.transFilePipeIm
                        If CavitationModelUsed = 0 Then
                            RecordNum = RecordNum + 3
                        Else
                            RecordNum = RecordNum + 6
                        End If
                        DirectValuePresent = True

                    ' For f-factor
                    Case transFilePipeEnum.transFilePipeFFactor
                        If CavitationModelUsed = 0 Then
                            RecordNum = RecordNum + 4
                        Else
                            RecordNum = RecordNum + 7
                        End If
                        DirectValuePresent = True
                End Select

                ' The binary path reads Singles with FileGet at record numbers. The ASCII path
                ' seeks to the same numbers and parses one line per value.
                If Not ASCIIFile Then
                    If PipeLiquidPresent = True Then FileGet(OutFileNum, Pres, RecordNum)
                    If PipeLiquidContinuityPresent Then FileGet(OutFileNum, Vup, RecordNum + 1)
                    ' Vdown defaults to Vup, so without a separate downstream record both ends and
                    ' their average all equal the one stored flow.
                    Vdown = Vup
                    If VavPresent = True Then FileGet(OutFileNum, Vdown, RecordNum + 2)
                    If PartiallyFullPresent = True Then
                        If Me.PipeOutputSupportsPartiallyFull Then
                            FileGet(OutFileNum, PartFullValue, RecordNum)
                        Else
                            PartFullValue = 1.0!
                        End If
                    End If

                    ' A direct value is read only when the record lookup returned a positive
                    ' record number.
                    If DirectValuePresent And RecordNum > 0 Then FileGet(OutFileNum, DataValue, RecordNum)
                Else
                    If PipeLiquidPresent = True Then
                        Seek(OutFileNum, RecordNum)
                        CInput = LineInput(OutFileNum)
                        Pres = CSingle(CInput, False, False)
                    End If
                    If PipeLiquidContinuityPresent Then
                        Seek(OutFileNum, RecordNum + 1)
                        CInput = LineInput(OutFileNum)
                        Vup = CSingle(CInput, False, False)
                    End If
                    Vdown = Vup
                    If VavPresent = True Then
                        Seek(OutFileNum, RecordNum + 2)
                        CInput = LineInput(OutFileNum)
                        Vdown = CSingle(CInput, False, False)
                    End If

                    If PartiallyFullPresent = True Then
                        If Me.PipeOutputSupportsPartiallyFull Then
                            Seek(OutFileNum, RecordNum)
                            CInput = LineInput(OutFileNum)
                            PartFullValue = CSingle(CInput, False, False)
                        Else
                            PartFullValue = 1.0!
                        End If
                    End If
                    If DirectValuePresent And RecordNum > 0 Then
                        Seek(OutFileNum, RecordNum)
                        CInput = LineInput(OutFileNum)
                        DataValue = CSingle(CInput, False, False)
                    End If
                End If

                ' Example: Vup 10 and Vdown 6 give VAvg 8.
                VAvg = 0.5 * (Vup + Vdown)

                Select Case Param
                    ' Vapor volume is stored at +3 and vapor percent at +4. Both are read only
                    ' when the cavitation model is used.
                    Case transFilePipeEnum.transFilePipeVaporVolume
                        If Me.CavitationModelUsed > 0 Then
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, DataValue, RecordNum + 3)
                            Else
                                Seek(OutFileNum, RecordNum + 3)
                                CInput = LineInput(OutFileNum)
                                DataValue = CSingle(CInput, False, False)
                            End If
                        End If

                    Case transFilePipeEnum.transFilePipeVaporVolumePct
                        If Me.CavitationModelUsed > 0 Then
                            If Not ASCIIFile Then
                                FileGet(OutFileNum, DataValue, RecordNum + 4)
                            Else
                                Seek(OutFileNum, RecordNum + 4)
                                CInput = LineInput(OutFileNum)
                                DataValue = CSingle(CInput, False, False)
                            End If

                        End If
                    Case transFilePipeEnum.transFilePipePressureStag
                        DataValue = Pres

                    Case transFilePipeEnum.transFilePipeEGL
                        ' Energy grade line is (pressure − ambient pressure at section elevation)
                        ' / head-to-pressure factor + elevation. Example: (24.7 − 14.7) / 0.433 +
                        ' 100 ≈ 123.09.
                        DataValue = ((Pres - GetPAmbientTransValue(GetPipeZSecElev(PipeInd, nSec))) / GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputHtoP, 0)) + GetPipeZSecElev(PipeInd, nSec)

                    Case transFilePipeEnum.transFilePipePressureStatic, transFilePipeEnum.transFilePipeHGL
                        ' Static pressure is the stored pressure minus the pipeinputAP factor
                        ' times VAvg squared. Example: 50 − 0.002 × 100² = 30.
                        PStat = (Pres - GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputAP, 0) * VAvg ^ 2)
                        ' With the cavitation model, static pressure is floored at the pipe's
                        ' vapor pressure before HGL is derived from it.
                        If PStat < GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputVapPres, 0) And CavitationModelUsed > 0 Then PStat = GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputVapPres, 0)
                        DataValue = PStat
                        If Param = transFilePipeEnum.transFilePipeHGL Then
                            DataValue = ((PStat - GetPAmbientTransValue(GetPipeZSecElev(PipeInd, nSec))) / GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputHtoP, 0)) + GetPipeZSecElev(PipeInd, nSec)
                        End If
                    Case transFilePipeEnum.transFilePipeMassFlow
                        DataValue = VAvg
                    Case transFilePipeEnum.transFilePipeMassFlowUp
                        DataValue = Vup
                    Case transFilePipeEnum.transFilePipeMassFlowDown
                        DataValue = Vdown
                    Case transFilePipeEnum.transFilePipeVolFlow
                        ' Volume flow is mass flow divided by density. Velocity further divides by
                        ' area. Example: mass 62.4, density 62.4, area 0.5 gives volume flow 1 and
                        ' velocity 2.
                        DataValue = VAvg / PipeDen
                    Case transFilePipeEnum.transFilePipeVolFlowUp
                        DataValue = Vup / PipeDen
                    Case transFilePipeEnum.transFilePipeVolFlowDown
                        DataValue = Vdown / PipeDen
                    Case transFilePipeEnum.transFilePipeVelocity
                        DataValue = VAvg / (PipeDen * PipeArea)
                    Case transFilePipeEnum.transFilePipeVelocityUp
                        DataValue = Vup / (PipeDen * PipeArea)
                    Case transFilePipeEnum.transFilePipeVelocityDown
                        DataValue = Vdown / (PipeDen * PipeArea)
                    Case transFilePipeEnum.transFilePipeMassFlowIntegrated, transFilePipeEnum.transFilePipeMassFlowUpIntegrated
                        ' Trapezoid rule over uniform spacing DeltaTime × Frequency, with the
                        ' first and last samples halved. Each point stores the cumulative total so
                        ' far. Example: flow 10, DeltaTime 0.01, Frequency 4 gives 0.2, 0.6, 1.0,
                        ' and so on.
                        DataValue = Vup * DeltaTime * Frequency
                        If iCount = 1 Or iCount = NumPoints Then DataValue = DataValue / 2.0!
                        IntSumSave = IntSumSave + DataValue
                        DataValue = IntSumSave
                    Case transFilePipeEnum.transFilePipeMassFlowDownIntegrated
                        DataValue = Vdown * DeltaTime * Frequency
                        If iCount = 1 Or iCount = NumPoints Then DataValue = DataValue / 2.0!
                        IntSumSave = IntSumSave + DataValue
                        DataValue = IntSumSave
                    Case transFilePipeEnum.transFilePipeVolFlowIntegrated, transFilePipeEnum.transFilePipeVolFlowUpIntegrated
                        DataValue = Vup * DeltaTime * Frequency / PipeDen
                        If iCount = 1 Or iCount = NumPoints Then DataValue = DataValue / 2.0!
                        IntSumSave = IntSumSave + DataValue
                        DataValue = IntSumSave
                    Case transFilePipeEnum.transFilePipeVolFlowDownIntegrated
                        DataValue = Vdown * DeltaTime * Frequency / PipeDen
                        If iCount = 1 Or iCount = NumPoints Then DataValue = DataValue / 2.0!
                        IntSumSave = IntSumSave + DataValue
                        DataValue = IntSumSave
                    Case transFilePipeEnum.transFilePipeElevation
                        DataValue = Me.GetPipeZSecElev(PipeInd, nSec)
                    Case transFilePipeEnum.transFilePipeCumLength
                        ' Position scales total length by section number over compute sections.
                        ' Example: 1000 × 5 / 20 = 250.
                        DataValue = Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputLenTotFeet, 0) * nSec / Me.PipeNumComputeSec(PipeInd)
                    Case transFilePipeEnum.transFilePipeLiquidHeight
                        ' Height is the fill fraction times the pipeinputLenTotFeet input.
                        DataValue = PartFullValue * Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputLenTotFeet, 0)
                    Case transFilePipeEnum.transFilePipeLiquidElevation
                        ' The product of length, density and area is passed as the full amount,
                        ' and the fill fraction times it is passed as the current amount, to
                        ' GetLiquidElevation.
                        DataValue = Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputLenTotFeet, 0) * Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputRho, 0) * Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputArea, 0)
                        DataValue = Me.GetLiquidElevation(PipeInd, PartFullValue * DataValue, DataValue)
                    Case transFilePipeEnum.transFilePctLiquidFull
                        DataValue = PartFullValue
                    Case transFilePipeEnum.transFileLiquidStation
                        ' Uses the same full and partial amounts as the elevation case, but passes
                        ' them to GetNearestStationForLiquidLevel instead.
                        DataValue = Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputLenTotFeet, 0) * Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputRho, 0) * Me.GetPipeInputValue(PipeInd, PipeInputDataEnum.pipeinputArea, 0)
                        DataValue = Me.GetNearestStationForLiquidLevel(PipeInd, PartFullValue * DataValue, DataValue)
                    Case transFilePipeEnum.transFilePipeReynoldsNum
                        ' Reynolds numbers are computed from the stored flow values, average,
                        ' upstream or downstream, through PipeReynoldsNum_Fathom.
                        DataValue = PipeReynoldsNum_Fathom(PipeInd, VAvg)
                    Case transFilePipeEnum.transFilePipeReynoldsNumUp
                        DataValue = PipeReynoldsNum_Fathom(PipeInd, Vup)
                    Case transFilePipeEnum.transFilePipeReynoldsNumDown
                        DataValue = PipeReynoldsNum_Fathom(PipeInd, Vdown)
                End Select

                ' Convert the value if not returning value in base units
                If RetMult > 0.0! Then
                    ' A positive RetMult scales the value directly. Otherwise each value is
                    ' converted from base units to Units individually.
                    DataValue = DataValue * RetMult
                Else
                    DataValue = Units_Mod.ConvertValue(TransObjTypeEnum.TransObjTypePipe, DataValue, Units, "None", -1)
                End If

                ' Results go into indices 1 to NumPoints, matching RangeX.
                RangeValues(iCount) = DataValue
            Next iCount

        Catch ex As Exception
        End Try

    End Sub

    Friend Function GetSinglePipeXStreamValue(ByRef Param As transFilePipeEnum, ByRef PipeTag As Integer, ByRef nSection As Long, Optional ByRef Time As Single = 0.0!, Optional ByRef localTimeStep As Long = -1, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single

    End Function

    ''' <summary>
    ''' Adds one parameter to DerivationParameterValues. Stored values are read at
    ''' PipeStartingRecord plus a fixed offset from 0 to 10. Mach number and mass flow are derived
    ''' from entries already in the dictionary and fall back to 0 when those entries are missing.
    ''' Dictionary.Add throws on a duplicate key, so each parameter can be loaded only once per
    ''' dictionary.
    ''' </summary>
    Private Sub LoadPipeOutputDerivationParamValueTransient_XStream(ByVal Param As PipeOutputParamTransient_Derivations_XStream, ByRef DerivationParameterValues As Dictionary(Of PipeOutputParamTransient_Derivations_XStream, Single), ByVal PipeStartingRecord As Long, ByVal FilePipeIndex As Integer)
        Dim DataValue As Single
        Dim VelPres As Single

        Select Case Param

            Case PipeOutputParamTransient_Derivations_XStream.PressureStatic
                ReadRecord(PipeStartingRecord + 0, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.TemperatureStatic
                ReadRecord(PipeStartingRecord + 1, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.EnthalpyStatic
                ReadRecord(PipeStartingRecord + 2, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.Velocity
                ReadRecord(PipeStartingRecord + 3, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.DensityStatic
                ReadRecord(PipeStartingRecord + 4, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.SonicVelocityStatic
                ReadRecord(PipeStartingRecord + 5, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.Beta
                ReadRecord(PipeStartingRecord + 6, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.Gamma
                ReadRecord(PipeStartingRecord + 7, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.SpecificHeat
                ReadRecord(PipeStartingRecord + 8, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.MachNumber
                ' Mach number needs both Velocity and SonicVelocityStatic to be loaded earlier. If
                ' either is missing, 0 is stored.
                If Not DerivationParameterValues.ContainsKey(PipeOutputParamTransient_Derivations_XStream.Velocity) Or Not DerivationParameterValues.ContainsKey(PipeOutputParamTransient_Derivations_XStream.SonicVelocityStatic) Then
                    DataValue = 0.0
                Else
                    VelPres = DerivationParameterValues.Item(PipeOutputParamTransient_Derivations_XStream.Velocity)
                    ' Only velocities above the value from Common_Mod.GetSpecialOutputFlags(0,
                    ' True) are divided. Others pass through unchanged. Example: 340 / 1130 ≈
                    ' 0.30.
                    If VelPres > Common_Mod.GetSpecialOutputFlags(0, True) Then
                        DataValue = VelPres / DerivationParameterValues.Item(PipeOutputParamTransient_Derivations_XStream.SonicVelocityStatic)
                    Else
                        DataValue = VelPres
                    End If
                End If
            Case PipeOutputParamTransient_Derivations_XStream.MassFlow
                If Not DerivationParameterValues.ContainsKey(PipeOutputParamTransient_Derivations_XStream.Velocity) Or Not DerivationParameterValues.ContainsKey(PipeOutputParamTransient_Derivations_XStream.DensityStatic) Then
                    DataValue = 0.0
                Else
                    VelPres = DerivationParameterValues.Item(PipeOutputParamTransient_Derivations_XStream.Velocity)
                    If VelPres > Common_Mod.GetSpecialOutputFlags(0, True) Then
                        ' Mass flow is density × velocity × pipe area. Example: 0.075 × 100 × 0.5
                        ' = 3.75. Velocities at or below the same threshold pass through
                        ' unchanged.
                        DataValue = DerivationParameterValues.Item(PipeOutputParamTransient_Derivations_XStream.DensityStatic) * VelPres * GetPipeInputValue(FilePipeIndex, PipeInputDataEnum.pipeinputArea, 0)
                    Else
                        DataValue = VelPres
                    End If
                End If
            Case PipeOutputParamTransient_Derivations_XStream.DynamicViscosity
                ReadRecord(PipeStartingRecord + 9, DataValue)
            Case PipeOutputParamTransient_Derivations_XStream.SaturationTemperature
                ReadRecord(PipeStartingRecord + 10, DataValue)
        End Select

        ' This step is reached for every parameter. Any parameter not matched above is stored as
        ' 0.
        DerivationParameterValues.Add(Param, DataValue)
    End Sub

End Class

' Reads the header blocks of a transient output file that describe how result values are laid out,
' from either a binary record file (FileGet by record number) or an ASCII file (LineInput in
' sequence). ReadOutputParamOrder walks several headers in file order: the parameter-order headers
' for each element type, the optional pure fluid IDs and fluid parameter lists, and the cost
' report headers. It then works out how many values one calculation step holds and where summary
' tags begin. ReadTransWHDesc reads the per-pipe and per-junction waterhammer descriptors that
' start at StartingTransWHDescRecord and builds start offsets within one time step, per-pipe
' summary offsets and StartingStaticRecord. In ASCII mode both methods rely on the file pointer
' already sitting at the first line of their block, because lines are consumed strictly in order.
Imports System.IO

Partial Friend Class TransientOutputFile

#Region "Variables: File Info"
    'File Information:

    'Starting Static Record:

'Start of Transient Summary Data:

#End Region

    ''' <summary>
    ''' Each parameter-order header is read in file order and inverted: the value at position
    ''' ParamNum names a parameter number, and the array stores the position under that number. For
    ''' example, if the third pipe value read is 5, PipeParamRecOrder(5) becomes 3. Values outside 1
    ''' to the array bound are skipped and not counted. When the count of accepted values differs
    ''' from the expected block length, CommonFiles.WriteLog is called and reading goes on. A
    ''' repeated number overwrites the earlier position and still counts, so the count check does
    ''' not detect it.
    ''' </summary>
    Private Sub ReadOutputParamOrder()
        'this function will read in parameter order information

        If GlobalDeclarations.EXE_Mode Then
            ' With On Error Resume Next active, a failed read or conversion leaves the variable it
            ' should have set unchanged, and execution carries on with the next statement.
            On Error Resume Next
        End If
        Dim RecCount As Long
        Dim CheckValue As Single
        Dim ParamNum, ReportedParamOrder As Integer
        Dim LineValue As String
        Dim NumParamsFound As Integer

        ' ReDim without Preserve clears the arrays on every call, so a parameter number absent
        ' from the file maps to position 0. Index 0 is never filled, because only values above
        ' zero are stored.
        ReDim PipeParamRecOrder(196)
        ReDim PipeParamRecOrderStatic(196)
    ' First Pipe Header ***********************************************************************
        NumParamsFound = 0
        ' Binary reads are addressed as RecCount plus the position, so RecCount must equal the
        ' record just before the current block. In ASCII mode it is still kept up to date but is
        ' unused, because LineInput reads sequentially.
        RecCount = NumGeneralHeaderLines
        For ParamNum = 1 To NumParamsPerPipe
            If ASCIIFile = False Then
                ' Each binary record holds a Single, which is turned into an integer parameter
                ' number through its string form.
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(PipeParamRecOrder) Then
                NumParamsFound = NumParamsFound + 1
                PipeParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        ' The whole block length is skipped even when some values were rejected, so the record
        ' numbers of the next block stay aligned.
        RecCount = RecCount + NumParamsPerPipe
        If NumParamsFound <> NumParamsPerPipe Then CommonFiles.WriteLog()

        ' Second Pipe Header ***********************************************************************
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerPipeStatic
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(PipeParamRecOrderStatic) Then
                NumParamsFound = NumParamsFound + 1
                PipeParamRecOrderStatic(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerPipeStatic
        If NumParamsFound <> NumParamsPerPipeStatic Then CommonFiles.WriteLog()

        ' First Junction Header ***********************************************************************
        ReDim JctParamRecOrder(69)
        ReDim JctParamRecOrderStatic(69)

        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerJct
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(JctParamRecOrder) Then
                NumParamsFound = NumParamsFound + 1
                JctParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerJct
        If NumParamsFound <> NumParamsPerJct Then CommonFiles.WriteLog()

        ' Second Jct Header ***********************************************************************
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerJctStatic
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(JctParamRecOrderStatic) Then
                NumParamsFound = NumParamsFound + 1
                JctParamRecOrderStatic(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerJctStatic
        If NumParamsFound <> NumParamsPerJctStatic Then CommonFiles.WriteLog()

        ' First Pump Header ***********************************************************************
        ReDim PumpParamRecOrder(55)
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerPump
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(PumpParamRecOrder) Then
                NumParamsFound = NumParamsFound + 1
                PumpParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerPump
        If NumParamsFound <> NumParamsPerPump Then CommonFiles.WriteLog()

        ' Valve Header ****************************************************************************
        ReDim ValveParamRecOrder(26)
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerValve
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(ValveParamRecOrder) Then
                NumParamsFound = NumParamsFound + 1
                ValveParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerValve
        If NumParamsFound <> NumParamsPerValve Then CommonFiles.WriteLog()

        ' Tank Header ****************************************************************************
        ReDim TankParamRecOrder(16)
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerTank
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            ' The bound here is the literal 16, which matches the ReDim of TankParamRecOrder just
            ' above; the two must change together.
            If ReportedParamOrder > 0 And ReportedParamOrder <= 16 Then
                NumParamsFound = NumParamsFound + 1
                TankParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerTank
        If NumParamsFound <> NumParamsPerTank Then CommonFiles.WriteLog()

        ' NumParamsPerSlurry is also counted once per pipe in the calculation step size below.
        ReDim SlurryParamRecOrder(88)
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerSlurry
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(SlurryParamRecOrder) Then
                NumParamsFound = NumParamsFound + 1
                SlurryParamRecOrder(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerSlurry
        If NumParamsFound <> NumParamsPerSlurry Then CommonFiles.WriteLog()


        ' Fluid ID and fluid parameter blocks are read only when the file carries pure fluids;
        ' otherwise RecCount is not advanced for them, and the cost headers follow the slurry
        ' header directly.
        If NumPureFluidsInFile > 0 Then
            Dim StrValue As String        'value returned by file read
            Dim StrValue2 As String        'value returned by file read
            Dim StrValue3 As String

            ' FileFluidSource 2 stores one record per fluid ID. For any source other than 2 or 6,
            ' no ID records are read and RecCount is not moved for them.
            If FileFluidSource = 2 Then
                ' PureFluidIDSplitCount holds how many records each fluid ID occupies;
                ' StartingSumTagRecord reuses it to size this block.
                PureFluidIDSplitCount = 1
                ReDim PureFluidID(NumPureFluidsInFile)
                For ParamNum = 1 To NumPureFluidsInFile
                    If ASCIIFile = False Then
                        FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                        PureFluidID(ParamNum) = CommonNumbers.CLong(CStr(CheckValue))
                    Else
                        StrValue = LineInput(OutFileNum)
                        PureFluidID(ParamNum) = CommonNumbers.CLong(StrValue)
                    End If
                Next ParamNum
                RecCount = RecCount + NumPureFluidsInFile * PureFluidIDSplitCount

            ElseIf FileFluidSource = 6 Then 'IRDAT file
                'this will need to read in three lines
                PureFluidIDSplitCount = 3
                ReDim PureFluidID(NumPureFluidsInFile)
                For ParamNum = 1 To NumPureFluidsInFile
                    If ASCIIFile = False Then
                        'this only works if offset is the same length for all lines
                        FileGet(OutFileNum, CheckValue, RecCount + ((ParamNum - 1) * PureFluidIDSplitCount) + 1)
                        StrValue = CheckValue.ToString
                        FileGet(OutFileNum, CheckValue, RecCount + ((ParamNum - 1) * PureFluidIDSplitCount) + 2)
                        StrValue2 = CheckValue.ToString
                        FileGet(OutFileNum, CheckValue, RecCount + ((ParamNum - 1) * PureFluidIDSplitCount) + 3)
                        StrValue3 = CheckValue.ToString
                        PureFluidID(ParamNum) = MakeFluidIRFromStrings(StrValue, StrValue2, StrValue3)
                    Else
                        ' In ASCII mode the three parts are simply the next three lines, in the
                        ' same order as the binary records.
                        StrValue = LineInput(OutFileNum)
                        StrValue2 = LineInput(OutFileNum)
                        StrValue3 = LineInput(OutFileNum)
                        PureFluidID(ParamNum) = MakeFluidIRFromStrings(StrValue, StrValue2, StrValue3)
                    End If
                Next ParamNum
                RecCount = RecCount + NumPureFluidsInFile * PureFluidIDSplitCount
            End If

            ' Fluid parameter IDs are stored as read, not inverted like the order headers, and
            ' their count is not checked.
            ReDim FluidPipeParamID(NumFluidPramsPerPipe)
            For ParamNum = 1 To NumFluidPramsPerPipe
                If ASCIIFile = False Then
                    FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                    FluidPipeParamID(ParamNum) = CommonNumbers.CInteger(CStr(CheckValue))
                Else
                    StrValue = CStr(LineInput(OutFileNum))
                    FluidPipeParamID(ParamNum) = CommonNumbers.CInteger(StrValue)
                End If
            Next ParamNum
            RecCount = RecCount + NumFluidPramsPerPipe

            ReDim FluidJctParamID(NumFluidPramsPerJct)
            For ParamNum = 1 To NumFluidPramsPerJct
                If ASCIIFile = False Then
                    FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                    FluidJctParamID(ParamNum) = CommonNumbers.CInteger(CStr(CheckValue))
                Else
                    StrValue = CStr(LineInput(OutFileNum))
                    FluidJctParamID(ParamNum) = CommonNumbers.CInteger(StrValue)
                End If
            Next ParamNum
            RecCount = RecCount + NumFluidPramsPerJct
        End If

        ' CostPipe Header ***********************************************************************
        ReDim PipeParamRecOrderCostReport(14)
        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerPipeCostReport
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(PipeParamRecOrderCostReport) Then
                NumParamsFound = NumParamsFound + 1
                PipeParamRecOrderCostReport(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerPipeCostReport
        If NumParamsFound <> NumParamsPerPipeCostReport Then CommonFiles.WriteLog()

        ' CostJct Header ***********************************************************************
        ReDim JctParamRecOrderCostReport(14)

        NumParamsFound = 0
        For ParamNum = 1 To NumParamsPerJctCostReport
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, RecCount + ParamNum)
                ReportedParamOrder = CommonNumbers.CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                ReportedParamOrder = CommonNumbers.CInteger(LineValue)
            End If
            If ReportedParamOrder > 0 And ReportedParamOrder <= UBound(JctParamRecOrderCostReport) Then
                NumParamsFound = NumParamsFound + 1
                JctParamRecOrderCostReport(ReportedParamOrder) = ParamNum
            End If
        Next ParamNum
        RecCount = RecCount + NumParamsPerJctCostReport
        If NumParamsFound <> NumParamsPerJctCostReport Then CommonFiles.WriteLog()

        ' Total values written per calculation step: each element count times its per-element
        ' parameter count, plus the GSC variables and goals, plus one entry per pipe or junction
        ' per fluid per fluid parameter. For example, 10 pipes with 20 pipe parameters and 5
        ' junctions with 12 junction parameters, with all other counts zero, give 200 + 60 = 260.
        NumPointsPerCalculationStep = (NumPipesInFile * NumParamsPerPipe) + (NumJctsInFile * NumParamsPerJct) + (NumPumpsInFile * NumParamsPerPump) + (NumValvesInFile * NumParamsPerValve) +
          (NumHexsInFile * NumParamsPerHex) + (NumTanksInFile * NumParamsPerTank) + (NumPipesInFile * NumParamsPerPipeHT) + NumGSCVariables + NumGSCGoals +
          (NumOptPipesInFile * NumParamsPerOptPipe) + (NumOptPumpsInFile * NumParamsPerOptPump) + (NumOptCVsInFile * NumParamsPerOptCV) +
          (NumOptGenJctsInFile * NumParamsPerOptGenJct) + NumPipesInFile * NumParamsPerSlurry + (NumPipesInFile * NumPureFluidsInFile * NumFluidPramsPerPipe) +
          NumJctsInFile * NumPureFluidsInFile * NumFluidPramsPerJct

        ' Record just after the last header block: the general header lines plus every header
        ' block length, with the fluid ID block counted as fluids times PureFluidIDSplitCount,
        ' plus one.
        StartingSumTagRecord = NumGeneralHeaderLines + NumParamsPerPipe + NumParamsPerPipeStatic + NumParamsPerJct + NumParamsPerJctStatic +
          NumParamsPerPump + NumParamsPerValve + NumParamsPerHex + NumParamsPerTank + NumParamsPerPipeHT + NumParamsPerOptPipe + NumParamsPerOptPump +
          NumParamsPerOptCV + NumParamsPerOptGenJct + NumParamsPerSlurry + NumPureFluidsInFile * PureFluidIDSplitCount + NumFluidPramsPerPipe + NumFluidPramsPerJct +
          NumParamsPerPipeCostReport + NumParamsPerJctCostReport + 1

    End Sub
    ''' <summary>
    ''' Reads the waterhammer descriptor blocks from StartingTransWHDescRecord, which must be set
    ''' before the call, and turns them into offsets within one transient time step. Pipe data comes
    ''' first, each pipe holding its output sections times RecSetSize plus radial temperatures.
    ''' Junction data follows, so JctStartRec continues from where the last pipe ended. The method
    ''' then sizes the per-pipe summary records and sets StartingStaticRecord to the record after
    ''' the descriptor blocks.
    ''' </summary>
    Private Sub ReadTransWHDesc()

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If
        Dim PipeNumCount, JctNumCount, pipeparamnum As Integer
        Dim PipeWHDescRecCount, ReadRecCount As Long
        Dim RecSetSize As Long
        Dim CheckValue As Single
        Dim LineValue As String
        Dim UnpackedRecSize As Long

        ' Both running totals restart at zero because every offset built here is relative to the
        ' start of a time step, not to the file.
        NumPointsPerTransWHStep = 0

        PipeWHDescRecCount = 0

        ReDim PipeStartRec(NumPipesInFile)
        ReDim JctStartRec(NumJctsInFile)
        ReDim PipeWHSumStartRec(NumPipesInFile)
        ReDim PipeNumComputeSec(NumPipesInFile)
        ReDim PipeTransWHOutType(NumPipesInFile)
        ReDim PipeNumOutputSections(NumPipesInFile)
        ReDim PipeSecNums(NumPipesInFile, 5)
        ReDim PipeNumRadialTemps(NumPipesInFile)
        ReDim JctNumTransWHParams(NumJctsInFile)

        ' The cavitation setting fixes which quantities are written per output section, and so
        ' sets RecSetSize. Without cavitation only pressure and upstream flow are written, giving
        ' 2; with cavitation it is 4, or 5 from file version 15.
        If CavitationModelUsed = 0 Then
            WritePressure = True
            WriteFlowUp = True
            WriteFlowDown = False
            WriteVaporVolume = False
            RecSetSize = 2
            WriteReynoldNumUp = True
            WriteReynoldNumDown = False
        Else
            WritePressure = True
            WriteFlowUp = True
            WriteFlowDown = True
            WriteVaporVolume = True
            If FileVersion >= 15 Then
                RecSetSize = 5
            Else
                RecSetSize = 4
            End If
            WriteReynoldNumUp = True
            WriteReynoldNumDown = True
        End If


        ' SSLFlag 2 adds three more values to every output section.
        If SSLFlag = 2 Then
            RecSetSize = RecSetSize + 3
        End If

        ' Starting one record before the block makes position 1 map to StartingTransWHDescRecord.
        ReadRecCount = StartingTransWHDescRecord - 1
        Dim RecsPerPipe As Integer
        ' From version 14 each pipe descriptor carries a radial temperature count. For older files
        ' PipeNumRadialTemps stays 0 from the ReDim and adds nothing to a pipe's size.
        If FileVersion >= 14 Then
            RecsPerPipe = 3
        Else
            RecsPerPipe = 2
        End If
        For PipeNumCount = 1 To NumPipesInFile
            If ASCIIFile = False Then
                ' The descriptor of pipe n starts at record ReadRecCount + (n-1)*RecsPerPipe + 1;
                ' with RecsPerPipe 3, the second pipe starts at ReadRecCount + 4.
                FileGet(OutFileNum, CheckValue, ReadRecCount + ((PipeNumCount - 1) * RecsPerPipe) + 1)
                PipeNumComputeSec(PipeNumCount) = CInteger(CStr(CheckValue))
                FileGet(OutFileNum, CheckValue, ReadRecCount + ((PipeNumCount - 1) * RecsPerPipe) + 2)
                PipeTransWHOutType(PipeNumCount) = CInteger(CStr(CheckValue))
                If FileVersion >= 14 Then
                    FileGet(OutFileNum, CheckValue, ReadRecCount + ((PipeNumCount - 1) * RecsPerPipe) + 3)
                    PipeNumRadialTemps(PipeNumCount) = CInteger(CStr(CheckValue))
                End If
            Else
                LineValue = LineInput(OutFileNum)
                PipeNumComputeSec(PipeNumCount) = CInteger(LineValue)
                LineValue = LineInput(OutFileNum)
                PipeTransWHOutType(PipeNumCount) = CInteger(LineValue)
                If FileVersion >= 14 Then
                    LineValue = LineInput(OutFileNum)
                    PipeNumRadialTemps(PipeNumCount) = CInteger(LineValue)
                End If
            End If

        Next PipeNumCount

        ' Output section counts follow all pipe descriptors, one record per pipe.
        ReadRecCount = ReadRecCount + (NumPipesInFile * RecsPerPipe)
        For PipeNumCount = 1 To NumPipesInFile
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, ReadRecCount + PipeNumCount)
                PipeNumOutputSections(PipeNumCount) = CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                PipeNumOutputSections(PipeNumCount) = CInteger(LineValue)
            End If
            'recset size with no fluid property parameters
            PipeStartRec(PipeNumCount) = PipeWHDescRecCount   'end point of last one
            ' Size of a pipe in one time step. For example, 4 output sections with RecSetSize 2
            ' and 1 radial temperature give 4*2 + 4*1 = 12, or 13 when
            ' PipeOutputSupportsPartiallyFull adds its one extra value; the next pipe then starts
            ' 13 values later.
            UnpackedRecSize = (PipeNumOutputSections(PipeNumCount) * RecSetSize) + (PipeNumOutputSections(PipeNumCount) * PipeNumRadialTemps(PipeNumCount))
            If PipeOutputSupportsPartiallyFull Then UnpackedRecSize = UnpackedRecSize + 1
            PipeWHDescRecCount = PipeWHDescRecCount + UnpackedRecSize
            NumPointsPerTransWHStep = NumPointsPerTransWHStep + UnpackedRecSize
        Next PipeNumCount
        ReadRecCount = ReadRecCount + NumPipesInFile
        For PipeNumCount = 1 To NumPipesInFile
            ' Five section numbers per pipe follow the section counts and fill PipeSecNums columns
            ' 1 to 5; column 0 is left unused.
            For pipeparamnum = 1 To 5
                If ASCIIFile = False Then
                    FileGet(OutFileNum, CheckValue, ReadRecCount + (5 * (PipeNumCount - 1)) + pipeparamnum)
                    PipeSecNums(PipeNumCount, pipeparamnum) = CInteger(CStr(CheckValue))
                Else
                    LineValue = LineInput(OutFileNum)
                    PipeSecNums(PipeNumCount, pipeparamnum) = CInteger(LineValue)
                End If
            Next pipeparamnum
        Next PipeNumCount
        ReadRecCount = ReadRecCount + (NumPipesInFile * 5)
        ' One count per junction gives how many waterhammer values it writes. Junction offsets
        ' continue the pipe running total, so the first junction starts right after the last
        ' pipe's data.
        For JctNumCount = 1 To NumJctsInFile
            If ASCIIFile = False Then
                FileGet(OutFileNum, CheckValue, ReadRecCount + JctNumCount)
                JctNumTransWHParams(JctNumCount) = CInteger(CStr(CheckValue))
            Else
                LineValue = LineInput(OutFileNum)
                JctNumTransWHParams(JctNumCount) = CInteger(LineValue)
            End If
            UnpackedRecSize = JctNumTransWHParams(JctNumCount)
            JctStartRec(JctNumCount) = PipeWHDescRecCount  'end point
            PipeWHDescRecCount = PipeWHDescRecCount + UnpackedRecSize
            NumPointsPerTransWHStep = NumPointsPerTransWHStep + UnpackedRecSize
        Next JctNumCount
        ReadRecCount = ReadRecCount + NumJctsInFile
        'total number of points in file on one time step
        ForcePartOffset = NumPointsPerTransWHStep
        ' ForcePartOffset keeps the pipe and junction total, where force data begins. From file
        ' version 10, each force set adds 3 values to every time step.
        If FileVersion >= 10 Then
            NumPointsPerTransWHStep = NumPointsPerTransWHStep + (NumForceSets * 3)
        End If
        'WHSummary information:
        NumWHSummaryRecPerPipe = 0
        ' Summary values per computational point are pressure 8, upstream and downstream flow 4
        ' each, vapour volume 2, Reynolds numbers 4 each from version 8, and 8 more when SSLFlag
        ' is 2. Without cavitation on a version 8 or later file this gives 8 + 4 + 4 = 16; with
        ' cavitation it gives 26.
        If WritePressure Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 8
        End If
        If WriteFlowUp Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If WriteFlowDown Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
        End If
        If WriteVaporVolume Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 2
        End If
        ' Record summary information starts with version 8
        If FileVersion >= 8 Then
            If WriteReynoldNumUp Then
                NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
            End If
            If WriteReynoldNumDown Then
                NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 4
            End If
        End If
        If SSLFlag = 2 Then
            NumWHSummaryRecPerPipe = NumWHSummaryRecPerPipe + 8
        End If
        ' number of time steps in the transient this is plus one because include initial conditions
        PipeWHDescRecCount = 0
        ' Each pipe's summary takes (compute sections + 1) times the per-point count. A pipe of 10
        ' sections with 16 values per point takes 176 records, and the next pipe's summary starts
        ' right after them.
        For PipeNumCount = 1 To NumPipesInFile
            PipeWHSumStartRec(PipeNumCount) = PipeWHDescRecCount   'end point of last one
            PipeWHDescRecCount = PipeWHDescRecCount + (PipeNumComputeSec(PipeNumCount) + 1) * NumWHSummaryRecPerPipe
        Next PipeNumCount
        ' The sum over all pipes is the length of the pipe summary block.
        TotalPipeWHSumRecords = PipeWHDescRecCount
        ' The static record follows the descriptor blocks: per pipe, RecsPerPipe descriptor
        ' records, 1 section count and 5 section numbers, plus one count per junction. For
        ' example, 2 pipes with RecsPerPipe 3 and 4 junctions give 2*9 + 4 = 22 records past
        ' StartingTransWHDescRecord.
        StartingStaticRecord = StartingTransWHDescRecord + NumPipesInFile * (RecsPerPipe + 1 + 5) + NumJctsInFile

    End Sub
    Private Sub ReadXStreamDesc()

    End Sub
End Class

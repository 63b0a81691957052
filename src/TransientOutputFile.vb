Partial Friend Class TransientOutputFile

    '------------------------------------------------------------
    '   Data Storage
    '------------------------------------------------------------
    Private FileVersion As Integer              'Version number (see Note in OpenFile)

    '    Data Read from "File Time Info" record
    Friend FileIsOpen As Boolean                    'True if file currently open for reading
    Friend FileInfoExists As Boolean                'True if File Info Read
    Private AxPointTableDone As Boolean             'True if Axial Point Table Built                    
    Friend OutFileName As String                'path\filename for output file
    Private OutFileNum As Integer               'File number used in FileOpen, FileGet
    Private RecordLength As Integer             'Needed for FileOpen, FileGet
    Private ASCIIFile As Boolean                'True if the file is not open in BINARY mode

    '***  Items Already Read (see OpenFile)
    Friend ScenarioIndexForFile As Integer      'Scenario Index matching this file
    Private NumGeneralHeaderLines As Integer        'raw integer param only
    Private NumPAmbientTablePairs As Integer        'raw integer param only
    Private StartingSumTagRecord As Long            'raw integer param only
    Private StartingPipeInputRecord As Long         'zero-based record index from Binit()
    Private StartingJctInputRecord As Long          'zero-based record index from Binit()
    Private StartingTransWHDescRecord As Long       'zero-based record index from Binit()
    Private StartingStaticRecord As Long            'zero-based record index from Binit()
    Private StartingTransRecord As Long             'zero-based record index from Binit()
    Private StartingTransWHRecord As Long           'zero-based record index from Binit()
    Private StartingWHSummaryRecord As Long         'zero-based record index from Binit()
    Private TotalPipeWHSumRecords As Long           'The total size of all pipe WHSummary Results
    Private StartingDesignAlertRecord As Long       'zero-based record index from Binit()
    Private StartingForceSetMaxMinRecord As Long    'zero-based record index from Binit()
    Private StartingCostReportRecord As Long        'zero-based record index from Binit()
    Private StartingRunCompleteRecord As Long       'zero-based record index from Binit()
    Private NumPointsPerCalculationStep As Long     'for all objects at a time step.  Does NOT double up in steady state run
    Private NumPointsPerTransWHStep As Long         'raw integer param only
    Private NumWHSummaryRecPerPipe As Long          'zero based record index from Binit()
    Private ForcePartOffset As Long                 'zero based record index from reference file's stream output
    Private OrigFileAppNum As GlobalDeclarations.appNumbers                     'Stores the application number for the original file. Needed for the presence of Velocity Term.
    Private OrigFileAppVer As Integer               'Stores the application version number for the original file. Needed for Column Separation params.
    Private PipeInputRec() As Long                  'Stores stream pipe output record starting points in a data file.
    Private PipeInputData As List(Of PipeInputStruct)
    Private PipeLenElev As Dictionary(Of String, Tuple(Of Single, Single))      'Temporary dictionary to cache values for line changes
    Private PipeZSecDict As Dictionary(Of Integer, List(Of Single))             'Dictionary holding Z sectors for pipes.
    Private JctInputRec() As Long                   'Stores stream jct output record starting points in a data file.
    Private JctInputData As List(Of JctInputStruct)
    Private NumPipesInFile As Integer
    ''' <summary>
    ''' Maps a pipe tag to the index GetObjIndexFromTag returns for pipes, slurry and pipe heat
    ''' transfer.
    ''' </summary>
    Friend PipeTagTable As Dictionary(Of Integer, Integer)
    Friend PipeIndexTable As Dictionary(Of Integer, Integer)
    Private NumParamsPerPipe As Integer
    Private PipeParamRecOrder() As Integer
    Private NumParamsPerPipeStatic As Integer
    Private PipeParamRecOrderStatic() As Integer

    Private NumJctsInFile As Integer
    ''' <summary>
    ''' Maps a junction tag to the index GetObjIndexFromTag returns for junctions.
    ''' </summary>
    Friend JctTagTable As Dictionary(Of Integer, Integer)
    Friend JctIndexTable As Dictionary(Of Integer, Integer)
    Private NumParamsPerJct As Integer
    Private JctParamRecOrder() As Integer
    Private NumParamsPerJctStatic As Integer
    Private JctParamRecOrderStatic() As Integer

    '   Equipment Objects
    Private NumPumpsInFile As Integer
    Private PumpTagTable As Dictionary(Of Integer, Integer)         'Stores Tag Numbers (keys - must be unique)
    Private PumpObjIndex() As Integer                             'Stores indexes into tag tables
    Private NumParamsPerPump As Integer
    Private PumpParamRecOrder() As Integer

    Private NumValvesInFile As Integer
    Private ValveTagTable As Dictionary(Of Integer, Integer)
    Private ValveObjIndex() As Integer
    Private NumParamsPerValve As Integer
    Private ValveParamRecOrder() As Integer
    Private NumHexsInFile As Integer
    Private HexTagTable As Dictionary(Of Integer, Integer)
    Private HexObjIndex() As Integer
    Private NumParamsPerHex As Integer
    Private HexParamRecOrder() As Integer


    Private NumTanksInFile As Integer
    Private TankTagTable As Dictionary(Of Integer, Integer)
    Private TankObjIndex() As Integer
    Private NumParamsPerTank As Integer
    Private TankParamRecOrder() As Integer

    Private NumParamsPerPipeHT As Integer
    Private PipeHTParamRecOrder() As Integer

    '   GSC Parameters
    Private NumGSCVariables As Integer
    Private GSCVariableTags() As Integer
    Private GSCVariableParamRecOrder() As Integer

    Private NumGSCGoals As Integer
    Private GSCGoalTags() As Integer
    Private GSCGoalParamRecOrder() As Integer

    Private NumDataSets As Integer    'each Relationship Variable or Goal element needs a "NumDataSets + 1" length vector.

    '   Variable Properties Setting
    Private VarPropsSetting As GlobalDeclarations.fluidVariablePropertiesEnum        'GlobalDeclarations.fluidVariablePropertiesEnum
    Friend PAmbient As Single                   'saw this added with the *_s.aty file- info only
    Friend PAmbientVariation As Integer           'added version 509
    Private SubZeroDensity As Single
    Private PAmbientTable As RawDataSet
    Private CavitationModelUsed As Integer              'added version 501
    Private PipeOutputSupportsPartiallyFull As Integer
    Friend XTSFlag As Integer                   '1 if .xtd file, 0 if .std file; added version 4007
    Private GSCFlag As Integer                  '1 if .gsc file, version 4003
    Private SizingFlag As Integer               '1 if .dst file, version 4900
    Private SSLFlag As Integer                  '1 if .sst file, version 4003 - Slurry TransOut file SST version
    '   run time values
    Private NumTimeSteps As Integer
    Private Frequency As Integer
    Private DeltaTime As Single
    Private StartTime As Single
    Private StopTime As Single

    '   Optimization
    Private NumOptPipesInFile As Integer
    Private OptPipeTagTable As Hashtable            'Stores Opt Pipe Tag Numbers (keys - must be unique). Autoincrements character tag number for TransOut.
    Private OptPipeObjIndex() As Integer                 'Stores indexes into optimization pipe tag tables
    Private NumParamsPerOptPipe As Integer
    Private OptPipeParamRecOrder() As Integer
    Private NumOptPumpsInFile As Integer
    Private OptPumpTagTable As Hashtable
    Private OptPumpObjIndex() As Integer
    Private NumParamsPerOptPump As Integer
    Private OptPumpParamRecOrder() As Integer

    Private NumOptCVsInFile As Integer
    Private OptCVTagTable As Hashtable
    Private OptCVObjIndex() As Integer
    Private NumParamsPerOptCV As Integer
    Private OptCVParamRecOrder() As Integer

    Private NumOptGenJctsInFile As Integer
    Private OptGenJctTagTable As Hashtable
    Private OptGenJctObjIndex() As Integer
    Private NumParamsPerOptGenJct As Integer
    Private OptGenJctParamRecOrder() As Integer

    Private NumParamsPerSlurry As Integer
    Private SlurryParamRecOrder() As Integer

    Private FileFluidSource As Integer  'Not used currently.  Indicates ChemPak (1) or Non-ChemPak (0)
    Private NumPureFluidsInFile As Integer  'Can be more than 1 when multiple variable density fluids are used.
    Private PureFluidID() As Long
    Private PureFluidIDSplitCount As Integer
    Private NumFluidPramsPerPipe As Integer
    Private FluidPipeParamID() As Integer
    Private NumFluidPramsPerJct As Integer
    Private FluidJctParamID() As Integer

    ' --- Global axial entity information for file ID 
    Private NumAxPointParams As Integer

    ' --- Ax points start list by step.  
    Private OverallTotalAxPointRecs As Long

    ' -- end axial entity
    Private PipeStartRec() As Long
    Private JctStartRec() As Long

    ' --- New Section Start offset
    Friend PipeNumComputeSec() As Integer
    Private PipeWHSumStartRec() As Long
    Friend PipeTransWHOutType() As Integer          'Used for the XML creator to define which output variables are being used by which method.
    Friend PipeNumOutputSections() As Integer       'Number of Output Pipe sections
    Friend PipeSecNums(,) As Integer                'Contains the current section numbers for each Pipe
    Private JctNumTransWHParams() As Integer


    '--------------------------------------

    '   Stream Output Objects Records

    Private WritePressure As Boolean
    Private WriteFlowUp As Boolean
    Private WriteFlowDown As Boolean
    Private WriteVaporVolume As Boolean

    Private WriteReynoldNumUp As Boolean        'Reynold number
    Private WriteReynoldNumDown As Boolean      'Reynold number

    'Added 5/16/2008 for Pipe Radial Temperature waveheight output
    Private FilePipeRadialTempMode As Integer           'Specifies global radial temp distribution mode
    Private PipeNumRadialTemps() As Integer             'Specifies number of radial temperature waves for each pipe

    Private TotalNumDARecords As Integer            'DA = design alert
    '--------------------------------------

    '   Max Min Output Objects Records
    Private NumForceSets As Integer
    Private NumParmsPerForceSet As Integer
    Private ForceSetIDs() As Integer
    '------------------------------------------

    '   Cost Report Records
    Private NumParamsPerPipeCostReport As Integer
    Private PipeParamRecOrderCostReport() As Integer

    Private NumParamsPerJctCostReport As Integer
    Private JctParamRecOrderCostReport() As Integer
    '-------------------------------------------

    '   Run Complete 
    Private NumRunCompleteRecords As Integer     '256 + 1 (in bytes)
    Friend RunCompleteStatus As Integer

    Friend LastRecord As Long                    'Last record in the file
    ' TFS 45840, the maximum number of transient ouput variables sent per pipe is 12
    Private Const NUM_PIPE_TRANSOUT_XSTREAM As Integer = 12
    Private Const NUM_PIPE_TRANSOUT_MAXMIN_XSTREAM As Integer = 21

    ''' <summary>
    ''' Checks run in the order steps, frequency, start time, time step, and only the first mismatch
    ''' is reported. multiscenerrorNone means all four agree. The ByRef arguments are only read,
    ''' never changed.
    ''' </summary>
    Friend Function CheckMultiScenFile(ByRef CheckSteps As Integer, ByRef CheckFrequency As Integer, ByRef CheckStartSeconds As Single, ByRef CheckDeltaTimeSeconds As Single) As GlobalDeclarations.MultiScenErrorEnum
        CheckMultiScenFile = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone
        If Not (NumTimeSteps = CheckSteps) Then
            CheckMultiScenFile = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorXTSSteps
        ElseIf Not (Frequency = CheckFrequency) Then
            CheckMultiScenFile = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorXTSFrequency
        ElseIf Not (StartTime = CheckStartSeconds) Then
            CheckMultiScenFile = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorXTSStartTime
        ElseIf Not (Convert.ToSingle(DeltaTime.ToString) = CheckDeltaTimeSeconds) Then
            CheckMultiScenFile = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorXTSDeltaTime
        End If
    End Function
    ''' <summary>
    ''' Zeroes the header counts and offsets before another file's info is read. FileInfoExists and
    ''' AxPointTableDone go False, so both the header info and the axial point table count as not
    ''' built. Tag tables, the per-object arrays, StartingPipeInputRecord, StartingJctInputRecord,
    ''' StartingForceSetMaxMinRecord, StartingRunCompleteRecord, TotalPipeWHSumRecords and
    ''' NumPAmbientTablePairs are not touched here.
    ''' </summary>
    Friend Sub ClearFileInfoData()
        NumGeneralHeaderLines = 0
        StartingSumTagRecord = 0
        StartingTransWHDescRecord = 0
        StartingStaticRecord = 0
        StartingTransRecord = 0
        StartingTransWHRecord = 0
        StartingWHSummaryRecord = 0
        StartingDesignAlertRecord = 0
        StartingCostReportRecord = 0
        NumPointsPerCalculationStep = 0
        NumPointsPerTransWHStep = 0
        NumWHSummaryRecPerPipe = 0
        NumPipesInFile = 0
        NumParamsPerPipe = 0
        NumParamsPerPipeStatic = 0
        NumJctsInFile = 0
        NumParamsPerJct = 0
        NumParamsPerJctStatic = 0
        NumPumpsInFile = 0
        NumParamsPerPump = 0
        NumValvesInFile = 0
        NumParamsPerValve = 0
        NumHexsInFile = 0
        NumParamsPerHex = 0
        NumTanksInFile = 0
        NumParamsPerTank = 0
        NumParamsPerPipeHT = 0
        NumGSCVariables = 0
        NumGSCGoals = 0
        NumDataSets = 0
        ' Defaults to 1 rather than 0, so until the header sets it the file counts as an .xtd
        ' file.
        XTSFlag = 1                    'Assume XTS
        GSCFlag = 0
        SizingFlag = 0
        NumTimeSteps = 0
        Frequency = 0
        DeltaTime = 0
        StartTime = 0
        StopTime = 0
        NumOptPipesInFile = 0
        NumParamsPerOptPipe = 0
        NumOptPumpsInFile = 0
        NumParamsPerOptPump = 0
        NumOptCVsInFile = 0
        NumParamsPerOptCV = 0
        NumOptGenJctsInFile = 0
        NumParamsPerOptGenJct = 0
        SSLFlag = 0
        NumParamsPerSlurry = 0
        FileFluidSource = 0
        NumPureFluidsInFile = 0
        NumFluidPramsPerPipe = 0
        NumFluidPramsPerJct = 0
        ' Reset to 1, not 0 like the other counts.
        PureFluidIDSplitCount = 1
        NumParamsPerPipeCostReport = 0
        NumParamsPerJctCostReport = 0
        NumForceSets = 0
        NumParmsPerForceSet = 0
        NumRunCompleteRecords = 0
        RunCompleteStatus = 0
        LastRecord = 0
        FileInfoExists = False
        AxPointTableDone = False
    End Sub
    ''' <summary>
    ''' Writes transout12.asc, replacing any existing file, with the header values followed by every
    ''' record of the results file. OutFileNum must already be open, since EOF and FileGet use it.
    ''' </summary>
    Friend Sub dbgConvertFileToASCII()
        '   Create an ascii transient output text file for debugging uses
        Dim Asciilun As Integer
        Dim AsciiFileNum As Integer
        Dim RecNum As Long
        Dim FileRecord As Single
        AsciiFileNum = FreeFile()
        ' Asciilun and AsciiFileNum hold the same file number and both refer to the one text file.
        Asciilun = AsciiFileNum
        FileOpen(AsciiFileNum, BuildFilePath("transout12.asc", 7, 0), OpenMode.Output)

        '   dump header records to new asc file
        PrintLine(Asciilun, "File Version = " & ToSTR(FileVersion))
        PrintLine(Asciilun, "# Pipes = " & ToSTR(NumPipesInFile))
        PrintLine(Asciilun, "# Pipe Params = " & ToSTR(NumParamsPerPipe))
        PrintLine(Asciilun, "# Pipe Static Params = " & ToSTR(NumParamsPerPipeStatic))
        PrintLine(Asciilun, "# Jcts = " & ToSTR(NumJctsInFile))
        PrintLine(Asciilun, "# Jct Params = " & ToSTR(NumParamsPerJct))
        PrintLine(Asciilun, "# Jct Static Params = " & ToSTR(NumParamsPerJctStatic))
        PrintLine(Asciilun, "# Valves = " & ToSTR(NumValvesInFile))
        PrintLine(Asciilun, "# Valve Params = " & ToSTR(NumParamsPerValve))
        PrintLine(Asciilun, "# Hex = " & ToSTR(NumHexsInFile))
        PrintLine(Asciilun, "# Hex Params = " & ToSTR(NumParamsPerHex))
        PrintLine(Asciilun, "# Pipe HT Params = " & ToSTR(NumParamsPerPipeHT))
        PrintLine(Asciilun, "# Variables = " & ToSTR(NumGSCVariables))
        PrintLine(Asciilun, "# Goals = " & ToSTR(NumGSCGoals))
        PrintLine(Asciilun, "# Opt Pipes = " & ToSTR(NumOptPipesInFile))
        PrintLine(Asciilun, "# Opt Pipes Params = " & ToSTR(NumParamsPerOptPipe))
        PrintLine(Asciilun, "# Opt CVs = " & ToSTR(NumOptCVsInFile))
        PrintLine(Asciilun, "# Opt CV Params = " & ToSTR(NumParamsPerOptCV))
        PrintLine(Asciilun, "# Opt Gen Jcts = " & ToSTR(NumOptGenJctsInFile))
        PrintLine(Asciilun, "# Opt Gen Jct Params = " & ToSTR(NumParamsPerOptGenJct))
        PrintLine(Asciilun, "# Slurry Params = " & ToSTR(NumParamsPerSlurry))
        PrintLine(Asciilun, "# Chempak Fluids = " & ToSTR(NumPureFluidsInFile))
        PrintLine(Asciilun, "# Pipe Fluid Params = " & ToSTR(NumFluidPramsPerPipe))
        PrintLine(Asciilun, "# Jct Fluid Params = " & ToSTR(NumFluidPramsPerJct))
        PrintLine(Asciilun, "# Pipe Cost Params = " & ToSTR(NumParamsPerPipeCostReport))
        PrintLine(Asciilun, "# Jct Cost Params = " & ToSTR(NumParamsPerJctCostReport))

        PrintLine(Asciilun, "NumDataSets = " & ToSTR(NumDataSets))
        PrintLine(Asciilun, "NumTimeSteps = " & ToSTR(NumTimeSteps))
        PrintLine(Asciilun, "Frequency = " & ToSTR(Frequency))
        PrintLine(Asciilun, "DeltaTime = " & ToSTR(DeltaTime))
        PrintLine(Asciilun, "StartTime = " & ToSTR(StartTime))
        PrintLine(Asciilun, "StopTime = " & ToSTR(StopTime))

        PrintLine(Asciilun, "CavitationModelUsed = " & ToSTR(CavitationModelUsed))
        PrintLine(Asciilun, "PipeOutputSupportsPartiallyFull = " & ToSTR(PipeOutputSupportsPartiallyFull))

        PrintLine(Asciilun, "TotalNumDARecords = " & ToSTR(TotalNumDARecords))
        PrintLine(Asciilun, "NumForceSets = " & ToSTR(NumForceSets))
        PrintLine(Asciilun, "NumParmsPerForceSet = " & ToSTR(NumParmsPerForceSet))
        PrintLine(Asciilun, "NumGeneralHeaderLines = " & ToSTR(NumGeneralHeaderLines))
        PrintLine(Asciilun, "NumPAmbientTablePairs = " & ToSTR(NumPAmbientTablePairs))
        PrintLine(Asciilun, "StartingSumTagRecord = " & ToSTR(StartingSumTagRecord))
        PrintLine(Asciilun, "StartingPipeInputRecord = " & ToSTR(StartingPipeInputRecord))
        PrintLine(Asciilun, "StartingJctInputRecord = " & ToSTR(StartingJctInputRecord))
        PrintLine(Asciilun, "StartingStaticRecord = " & ToSTR(StartingStaticRecord))
        PrintLine(Asciilun, "StartingTransRecord = " & ToSTR(StartingTransRecord))
        PrintLine(Asciilun, "StartingTransWHRecord = " & ToSTR(StartingTransWHRecord))
        PrintLine(Asciilun, "StartingWHSummaryRecord = " & ToSTR(StartingWHSummaryRecord))
        PrintLine(Asciilun, "StartingDesignAlertRecord = " & ToSTR(StartingDesignAlertRecord))
        PrintLine(Asciilun, "StartingForceSetMaxMinRecord = " & ToSTR(StartingForceSetMaxMinRecord))
        PrintLine(Asciilun, "StartingCostReportRecord = " & ToSTR(StartingCostReportRecord))
        PrintLine(Asciilun, "StartingRunCompleteRecord = " & ToSTR(StartingRunCompleteRecord))

        PrintLine(Asciilun, "OverallTotalAxPointRecs = " & ToSTR(OverallTotalAxPointRecs))

        PrintLine(Asciilun, "NumPointsPerCalculationStep = " & ToSTR(NumPointsPerCalculationStep))
        PrintLine(Asciilun, "NumPointsPerTransWHStep = " & ToSTR(NumPointsPerTransWHStep))
        PrintLine(Asciilun, "NumWHSummaryRecPerPipe = " & ToSTR(NumWHSummaryRecPerPipe))
        PrintLine(Asciilun, "TotalPipeWHSumRecords  = " & ToSTR(TotalPipeWHSumRecords))
        PrintLine(Asciilun, "=========================================")
        '   end of header block ///////////////////////

        RecNum = 0
        ' FileGet record numbers start at 1, so RecNum is bumped before each read. The loop ends
        ' when the results file reports end of file.
        Do While Not EOF(OutFileNum)
            RecNum = RecNum + 1
            ' Each record is read into a Single, so every record is printed as a Single whatever
            ' type it was written as.
            FileGet(OutFileNum, FileRecord, RecNum)
            PrintLine(Asciilun, "Rec " & ToSTR(RecNum) & ": " & FileRecord)
        Loop
        ' Only the text file is closed here; the results file stays open.
        FileClose(AsciiFileNum)
        Exit Sub

    End Sub
    Friend Function GetObjIndexFromTag(ByRef ObjectType As GlobalDeclarations.TransObjTypeEnum, ByRef Tag As Integer, Optional ByVal SuggestedIndex As Integer = 0) As Integer
        'Mainboard sets the flag on the trans models with pump if Tag is not in the TransOut Dictionaries - Issue 53470
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        ' Index 0 means "not found", so an entry stored in a tag table with value 0 cannot be told
        ' apart from a missing tag.
        Const Index_0_is_Invalid As Integer = 0
        Select Case ObjectType
            ' Slurry and pipe heat-transfer results share the pipe tag table, so their index is
            ' the pipe index.
            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, GlobalDeclarations.TransObjTypeEnum.TransObjTypeSlurry, GlobalDeclarations.TransObjTypeEnum.TransObjTypePipeHT
                If PipeTagTable Is Nothing = False AndAlso PipeTagTable.ContainsKey(Tag) Then
                    Return PipeTagTable(Tag)
                Else
                    Return 0
                End If


            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeJct
                If JctTagTable Is Nothing = False AndAlso JctTagTable.ContainsKey(Tag) Then
                    Return JctTagTable(Tag)
                Else
                    Return 0
                End If


            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypePump
                If PumpTagTable Is Nothing = False AndAlso PumpTagTable.ContainsKey(Tag) Then
                    Return PumpTagTable(Tag)
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeValve
                If ValveTagTable Is Nothing = False AndAlso ValveTagTable.ContainsKey(Tag) Then
                    Return ValveTagTable(Tag)
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeHex
                If HexTagTable Is Nothing = False AndAlso HexTagTable.ContainsKey(Tag) Then
                    Return HexTagTable(Tag)
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeTank
                If TankTagTable Is Nothing = False AndAlso TankTagTable.ContainsKey(Tag) Then
                    Return TankTagTable(Tag)
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptPipe
                ' These tables are Hashtables with Object keys. ContainsKey matches only when the
                ' stored key is a boxed Integer equal to Tag, so a key stored as a Long or a
                ' String with the same number is not found.
                If OptPipeTagTable Is Nothing = False AndAlso OptPipeTagTable.ContainsKey(Tag) Then
                    ' CInt is needed because Hashtable values are Object. A stored Nothing
                    ' converts to 0, the invalid index.
                    Return CInt(OptPipeTagTable(Tag))
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptPump
                If OptPumpTagTable Is Nothing = False AndAlso OptPumpTagTable.ContainsKey(Tag) Then
                    Return CInt(OptPumpTagTable(Tag))
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptCV
                If OptCVTagTable Is Nothing = False AndAlso OptCVTagTable.ContainsKey(Tag) Then
                    Return CInt(OptCVTagTable(Tag))
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeOptGenJct
                If OptGenJctTagTable Is Nothing = False AndAlso OptGenJctTagTable.ContainsKey(Tag) Then
                    Return CInt(OptGenJctTagTable(Tag))
                Else
                    Return 0
                End If

            Case GlobalDeclarations.TransObjTypeEnum.TransObjTypeChempakIR
                ' No lookup is made for this type, so it always falls through to the invalid
                ' index.
                If Not EXE_Mode Then    'The TagTable & Index is not kept in TransientResultsClass during runtime
                End If
        End Select

        ' Reached for ChempakIR and for any object type not listed above.
        Return Index_0_is_Invalid
    End Function
    ''' <summary>
    ''' Returns the position of Tag in PureFluidID (from 1), or 0 when no fluid matches or
    ''' NumPureFluidsInFile is 0.
    ''' </summary>
    Private Function GetFluidObjectFromIR(ByRef Tag As Long, Optional ByVal SuggestedIndex As Integer = 0) As Integer
        Const Index_0_is_Invalid As Integer = 0
        GetFluidObjectFromIR = Index_0_is_Invalid
        Dim i As Integer, MaxFluids As Integer
        ' check suggested index. it should be good, if not, then we will need to 
        ' search every fluid for the tag.
        If SuggestedIndex > 0 Then
            If PureFluidID(SuggestedIndex) = Tag Then
                Return SuggestedIndex
            End If
        End If

        MaxFluids = NumPureFluidsInFile
        ' The search starts at 1, so PureFluidID(0) is never matched. With duplicate IDs the
        ' lowest index wins, unless a SuggestedIndex already pointed at another copy.
        For i = 1 To MaxFluids
            If PureFluidID(i) = Tag Then
                GetFluidObjectFromIR = i
                Exit For
            End If
        Next
    End Function

End Class

' Builds in-memory tables of pipe and junction input data for a transient results file, and
' computes where each later section of that file starts. There are two ways to fill the same
' tables. ReadInputData reads them from the open output file, one record at a time in binary mode
' or one line at a time in ASCII mode. GetInputDataFromScenario copies them from the loaded
' PipeObj and JctObj model objects. Both put an empty entry at index 0 of PipeInputData and
' JctInputData, key segment data in PipeLenElev as "tag:segment", and fill PipeInputRec and
' JctInputRec with each item's first record. The getter functions at the end read these tables, so
' one of the two loaders must run before them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports System.Text
Imports DevExpress.XtraCharts
Imports System.Math

Partial Friend Class TransientOutputFile

    ''' <summary>
    ''' Walks the pipe block and then the junction block in file order and advances one record
    ''' counter past every item it consumes. The record pointers it leaves behind
    ''' (StartingJctInputRecord, StartingTransWHDescRecord) depend on that counter reaching exactly
    ''' the end of the junction block. Each pipe takes 10 fixed records plus 2 per length segment.
    ''' Each junction takes 8 fixed records, its pipe tags, an optional count record and its
    ''' specific-data items.
    ''' </summary>
    Private Sub ReadInputData()
        'Purpose:  This procedure reads the input data for each pipe
        'Called by:  WorkTransOutFileContents
        '  6/2/20: Revised to set item sizes based on Out File Version number

        'Variables
        Dim NumToRead As Integer       'Total number of things to read
        ' Binary reads go through a Single, so every binary item is read at Single width. Integer
        ' fields such as tags and counts are then converted with CInt, which rounds rather than
        ' truncates.
        Dim LocalVariantVar As Single       'Temporary data
        Dim LocalStringVar As String        'Local string used for line input data
        Dim Ctr As Integer        'Loop counter
        Dim LastPipeInputRecord As Long     'Pipe number of pipe being read
        Dim TempPipeInputStruct As PipeInputStruct
        Dim TempJctInputStruct As JctInputStruct
        Dim NumSpecDataItems As Integer     'Number of special specific-data items per junction
        Dim TempPipeTag As Integer          'Pipe tag connected to the junction
        Dim TempNumLenSegs As Integer
        Dim TempL As Single
        Dim TempEnd As Single
        Dim TempTupleVar As Tuple(Of Single, Single)
        Dim TempDictKey As String
        Dim SegCtr As Integer             'Loop control

        'Read in pipe input data
        ReDim PipeInputRec(NumPipesInFile)
        ' Each read uses LastPipeInputRecord plus an offset, so the counter starts one record
        ' before the block. In ASCII mode LineInput ignores record numbers, but the counter is
        ' still advanced so the pointers computed from it stay correct.
        LastPipeInputRecord = StartingPipeInputRecord - 1

        PipeZSecCalculaded = False
        ' Every call discards the previous lists and dictionary, so reloading never mixes data
        ' from two files.
        PipeInputData = New System.Collections.Generic.List(Of PipeInputStruct)
        PipeLenElev = New Dictionary(Of String, Tuple(Of Single, Single))

        'First item is always a dummy
        TempPipeInputStruct = New PipeInputStruct
        ' The placeholder at index 0 puts file pipe N at list index N, which matches the 1-based
        ' PipeIndexTable and the FilePipeIndex argument of the getters.
        PipeInputData.Add(TempPipeInputStruct)

        For NumToRead = 1 To NumPipesInFile
            ' Stores the first record of this pipe's block. For example, with
            ' StartingPipeInputRecord = 1 and a first pipe of 3 segments (10 + 6 = 16 records),
            ' pipe 1 starts at 1 and pipe 2 starts at 17.
            PipeInputRec(NumToRead) = LastPipeInputRecord + 1
            TempPipeInputStruct = New PipeInputStruct()

            ' The tag comes from PipeIndexTable, not from the file, so that table must already be
            ' filled for the same pipe order.
            TempPipeInputStruct.PipeTag = PipeIndexTable(NumToRead)
            ' The ten fixed items must be read in this exact order. Binary reads name offsets +1
            ' to +10 explicitly, but ASCII reads simply take the next line, so reordering these
            ' blocks would misassign values in ASCII mode only.
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 1)
                TempPipeInputStruct.Rho = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.Rho = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 2)
                TempPipeInputStruct.Area = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.Area = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 3)
                TempPipeInputStruct.HtoP = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.HtoP = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 4)
                TempPipeInputStruct.UpJctTag = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.UpJctTag = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 5)
                TempPipeInputStruct.DownJctTag = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.DownJctTag = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 6)
                TempPipeInputStruct.LenTotFeet = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.LenTotFeet = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 7)
                TempPipeInputStruct.NumLenSegs = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.NumLenSegs = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 8)
                TempPipeInputStruct.BeginElevFeet = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.BeginElevFeet = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 9)
                TempPipeInputStruct.AP = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.AP = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 10)
                TempPipeInputStruct.VP = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempPipeInputStruct.VP = CSingle(LocalStringVar)
            End If
            ' Moves the counter past the ten fixed items so the segment loop continues from the
            ' next record.
            LastPipeInputRecord = LastPipeInputRecord + 10

            'Save segment lengths and elevations in a dictionary for quick lookup in the main loop
            TempNumLenSegs = TempPipeInputStruct.NumLenSegs
            ' Each segment stores two consecutive records, its length and then its end elevation.
            ' The counter is incremented before each read because these reads use the absolute
            ' record number.
            For SegCtr = 1 To TempNumLenSegs
                'Segment length
                LastPipeInputRecord = LastPipeInputRecord + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, TempL, LastPipeInputRecord)
                Else
                    LocalStringVar = LineInput(OutFileNum)
                    TempL = CSingle(LocalStringVar)
                End If
                'Segment elevation
                LastPipeInputRecord = LastPipeInputRecord + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, TempEnd, LastPipeInputRecord)
                Else
                    LocalStringVar = LineInput(OutFileNum)
                    TempEnd = CSingle(LocalStringVar)
                End If

                'Create the new tuple for the dictionary
                TempTupleVar = Tuple.Create(TempL, TempEnd)

                'Add it to the dictionary
                TempDictKey = TempPipeInputStruct.PipeTag & ":" & SegCtr
                ' Dictionary.Add throws on a duplicate key, so two pipes with the same tag in one
                ' file would stop the load here.
                PipeLenElev.Add(TempDictKey, TempTupleVar)
            Next SegCtr

            ' The pipe's end elevation is taken as the end elevation of the last segment read in
            ' the loop above.
            TempPipeInputStruct.EndElevFeet = TempEnd 'End elevation

            PipeInputData.Add(TempPipeInputStruct)
        Next NumToRead

        'Read in jct input data
        ReDim JctInputRec(NumJctsInFile)
        ' The junction block starts right after the last pipe record. For example, if the pipe
        ' block ended at record 120, junctions start at 121.
        StartingJctInputRecord = LastPipeInputRecord + 1
        JctInputData = New System.Collections.Generic.List(Of JctInputStruct)

        'First item is always a dummy
        TempJctInputStruct = New JctInputStruct
        ' The placeholder keeps file junction N at list index N, as with the pipes.
        JctInputData.Add(TempJctInputStruct)

        'Read in the joint data records
        For NumToRead = 1 To NumJctsInFile
            ' Stores the first record of this junction's block. LastPipeInputRecord is the same
            ' running counter that continued through the pipe block.
            JctInputRec(NumToRead) = LastPipeInputRecord + 1

            TempJctInputStruct = New JctInputStruct

            ' The tag comes from JctIndexTable, so that table must be in the same junction order
            ' as the file.
            TempJctInputStruct.JctTag = JctIndexTable(NumToRead)
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 1)
                TempJctInputStruct.JctType = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.JctType = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 2)
                TempJctInputStruct.UpElev = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.UpElev = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 3)
                TempJctInputStruct.DownElev = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.DownElev = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 4)
                TempJctInputStruct.Rho = LocalVariantVar
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.Rho = CSingle(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 5)
                TempJctInputStruct.SpecCond = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.SpecCond = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 6)
                TempJctInputStruct.IsExitType = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.IsExitType = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 7)
                TempJctInputStruct.JctSpecByteFlag = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.JctSpecByteFlag = CInt(LocalStringVar)
            End If
            If Not ASCIIFile Then
                FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord + 8)
                TempJctInputStruct.NumPipes = CInt(LocalVariantVar)
            Else
                LocalStringVar = LineInput(OutFileNum)
                TempJctInputStruct.NumPipes = CInt(LocalStringVar)
            End If
            ' Moves past the eight fixed items. The connected-pipe tags follow, and their count is
            ' the NumPipes value just read.
            LastPipeInputRecord = LastPipeInputRecord + 8
            Dim TempSB As New System.Text.StringBuilder
            ' Connected pipe tags are joined with colons. For example, tags 3, 5 and 9 become
            ' "3:9" only if there are two of them; with all three the result is "3:5:9".
            For Ctr = 1 To TempJctInputStruct.NumPipes
                LastPipeInputRecord = LastPipeInputRecord + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord)
                    TempPipeTag = CInt(LocalVariantVar)
                Else
                    LocalStringVar = LineInput(OutFileNum)
                    TempPipeTag = CInt(LocalStringVar)
                End If

                If Ctr = 1 Then
                    TempSB.Append(TempPipeTag.ToString)
                Else
                    TempSB.Append(":").Append(TempPipeTag.ToString)
                End If
            Next Ctr

            TempJctInputStruct.PipeTagList = TempSB.ToString

            ' Files of version 11 or lower do not store the item count, so it is derived from the
            ' junction type. Later versions store it in one extra record, which the counter must
            ' skip before the items.
            If FileVersion <= 11 Then
                NumSpecDataItems = GetNumJctSpecInputItems(TempJctInputStruct.JctType)
            Else
                LastPipeInputRecord = LastPipeInputRecord + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord)
                    NumSpecDataItems = CInt(LocalVariantVar)
                Else
                    LocalStringVar = LineInput(OutFileNum)
                    NumSpecDataItems = CInt(LocalStringVar)
                End If
            End If

            Dim TempString As New System.Text.StringBuilder
            ' Each specific-data item is one record and is appended as text with colon separators.
            ' For example, for version 12 with 2 pipes and 4 items the junction uses 8 + 2 + 1 + 4
            ' = 15 records.
            For Ctr = 1 To NumSpecDataItems
                LastPipeInputRecord = LastPipeInputRecord + 1
                If Not ASCIIFile Then
                    FileGet(OutFileNum, LocalVariantVar, LastPipeInputRecord)
                Else
                    LocalStringVar = LineInput(OutFileNum)
                    ' ASCII values are parsed into the same Single before formatting, so both file
                    ' modes produce JctSpecData text formatted the same way.
                    LocalVariantVar = CSingle(LocalStringVar)
                End If
                If Ctr = 1 Then
                    TempString.Append(LocalVariantVar.ToString)
                Else
                    TempString.Append(":").Append(LocalVariantVar.ToString)
                End If
            Next Ctr

            TempJctInputStruct.JctSpecData = TempString.ToString
            JctInputData.Add(TempJctInputStruct)
        Next NumToRead

        ' The next section of the file starts immediately after the last junction record.
        StartingTransWHDescRecord = LastPipeInputRecord + 1

    End Sub
    ''' <summary>
    ''' Fills the same pipe and junction tables as ReadInputData from the in-memory model objects
    ''' instead of from the file. It still advances CumOffset by the record counts the file layout
    ''' would use, so PipeInputRec and JctInputRec hold record numbers relative to
    ''' StartingPipeInputRecord.
    ''' </summary>
    Private Sub GetInputDataFromScenario()
        'Purpose: Resolve IR2778
        'Called from WorkTransOutFileContents

        'Dimensioning - Variables
        Dim PipeNum As Integer
        Dim Ctr As Integer
        Dim JctNum As Integer

        Dim TempNumLenSegs As Integer
        Dim TempKey As String
        Dim TempL As Single
        Dim TempEnd As Single
        Dim TempTupleVar As Tuple(Of Single, Single)
        Dim SegCtr As Integer

        Dim PipeIdx As Integer
        Dim TempPipeStruct As PipeInputStruct
        Dim TempPipe1 As Pipe_Cls
        Dim TempJct1 As JunctionCommon
        Dim TempSingle As Single
        Dim JctIdx As Integer
        Dim TempJctStruct As JctInputStruct
        Dim TempString1 As New Text.StringBuilder
        ' CumOffset counts records consumed since StartingPipeInputRecord. It takes 10 per pipe, 2
        ' per segment, 8 per junction, 1 per connected pipe and the per-type count of
        ' specific-data items.
        Dim CumOffset As Long

        ReDim PipeInputRec(NumPipesInFile)
        PipeZSecCalculaded = False
        PipeInputData = New System.Collections.Generic.List(Of PipeInputStruct)
        PipeLenElev = New Dictionary(Of String, Tuple(Of Single, Single))

        'First item is always a dummy
        TempPipeStruct = New PipeInputStruct
        PipeInputData.Add(TempPipeStruct)

        CumOffset = 0

        For PipeNum = 1 To NumPipesInFile
            ' The first pipe gets StartingPipeInputRecord itself. Later pipes are offset by the
            ' records of all the pipes before them.
            PipeInputRec(PipeNum) = StartingPipeInputRecord + CumOffset
            TempPipeStruct = New PipeInputStruct

            TempPipeStruct.PipeTag = PipeIndexTable(PipeNum)
            ' The file tag is mapped to the model's pipe index before indexing PipeObj, since the
            ' two orders can differ.
            PipeIdx = PipeIndexFromTag(TempPipeStruct.PipeTag)
            TempPipe1 = PipeObj(PipeIdx)

            TempPipeStruct.Rho = TempPipe1.rho
            ' Area is always taken with the diaSolverReduced option, both here and in the AP
            ' calculation below.
            TempPipeStruct.Area = TempPipe1.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
            TempPipeStruct.HtoP = TempPipe1.HToP
            TempPipeStruct.UpJctTag = TempPipe1.UpstreamJctLabel
            TempPipeStruct.DownJctTag = TempPipe1.DownstreamJctLabel
            TempPipeStruct.LenTotFeet = TempPipe1.LengthTotalFeet
            TempPipeStruct.NumLenSegs = TempPipe1.NumLengthSegments
            TempPipeStruct.BeginElevFeet = TempPipe1.BeginElevFeet

            ' AP is the fixed constant divided by 2 × rho × area². For example, with rho = 2 and
            ' area = 0.5 the denominator is 2 × 2 × 0.25 = 1, so AP equals the constant. When rho
            ' or area is not positive, AP keeps its default of 0, which avoids a zero denominator.
            If TempPipe1.rho > 0 And TempPipe1.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) > 0 Then TempPipeStruct.AP = CSng(0.0002158399718807119 / (2.0! * TempPipe1.rho * TempPipe1.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2))
            TempPipeStruct.VP = TempPipe1.vp(1)        'NOTE- assumes use vapor pressure SECT A-1

            ' Counts the ten fixed pipe records the file would hold ahead of the segment pairs.
            CumOffset = CumOffset + 10

            TempNumLenSegs = TempPipeStruct.NumLenSegs
            For SegCtr = 1 To TempNumLenSegs
                TempL = TempPipe1.LengthSegmentLengthFeet(SegCtr)
                TempEnd = TempPipe1.LengthSegmentEndElevFeet(SegCtr)

                TempTupleVar = Tuple.Create(TempL, TempEnd)
                TempKey = (TempPipeStruct.PipeTag & ":" & SegCtr)
                PipeLenElev.Add(TempKey, TempTupleVar)
                ' Two records per segment, length and end elevation, as in the file layout.
                CumOffset += 2
            Next SegCtr

            ' TempEnd holds the end elevation of the last segment from the loop, the same rule
            ' ReadInputData uses.
            TempPipeStruct.EndElevFeet = TempEnd 'End elevation
            PipeInputData.Add(TempPipeStruct)
            TempPipe1 = Nothing
        Next PipeNum

        'Read in jct input data
        ReDim JctInputRec(NumJctsInFile)
        JctInputData = New System.Collections.Generic.List(Of JctInputStruct)

        TempJctStruct = New JctInputStruct
        JctInputData.Add(TempJctStruct)

        'Read in the joint data records
        For JctNum = 1 To NumJctsInFile
            ' The junction block continues from the offset reached after all pipes, so the first
            ' junction starts just past the last pipe's segment records.
            JctInputRec(JctNum) = StartingPipeInputRecord + CumOffset
            TempJctStruct = New JctInputStruct
            TempJctStruct.JctTag = JctIndexTable(JctNum)
            JctIdx = JctIndexFromTag(TempJctStruct.JctTag)
            TempJct1 = JctObj(JctIdx)

            TempJctStruct.JctType = TempJct1.JctType
            TempJctStruct.UpElev = TempJct1.JctElevation(1)
            TempJctStruct.DownElev = TempJct1.JctElevation(2)
            TempJctStruct.Rho = TempJct1.rho
            TempJctStruct.SpecCond = TempJct1.SpecialCondition
            ' The exit flag comes from the solver's per-junction result, indexed by model junction
            ' index rather than by tag.
            TempJctStruct.IsExitType = CInt(SolveMod.Is_Exit_Type(JctIdx))
            TempJctStruct.JctSpecByteFlag = 0       'Not used for file versions 12 and higher
            TempJctStruct.NumPipes = TempJct1.NumberOfPipes

            ' Counts the eight fixed junction records.
            CumOffset = CumOffset + 8
            TempString1.Clear()
            ' PipeNumber values are joined with colons into the same "tag:tag" form that
            ' ReadInputData builds from the file, and each one counts as one record.
            For Ctr = 1 To TempJctStruct.NumPipes
                If Ctr = 1 Then
                    TempString1.Append(TempJct1.PipeNumber(Ctr).ToString)   'PipeNumber = PipeTag
                Else
                    TempString1.Append(":").Append(TempJct1.PipeNumber(Ctr).ToString)
                End If
                CumOffset = CumOffset + 1
            Next Ctr
            TempJctStruct.PipeTagList = TempString1.ToString
            TempString1.Clear()

            ' Builds JctSpecData for each junction type, with colon-separated items in a fixed
            ' order. CumOffset grows by exactly the number of items appended: 4 for accumulators,
            ' 9 for pumps, 2 for relief valves, and 1 each for special conditions, surge tanks,
            ' tanks and valves.
            Select Case TempJct1.JctType
                Case GlobalDeclarations.JunctionTypeEnum.jAccum
                    TempString1.Append(TempJct1.JGasAccumulator.TankTotalVolumeFt3.ToString)
                    TempString1.Append(":").Append(TempJct1.JGasAccumulator.MaxVolumeFt3.ToString)
                    TempString1.Append(":").Append(TempJct1.JGasAccumulator.MinVolumeFt3.ToString)
                    TempString1.Append(":").Append(TempJct1.JGasAccumulator.TankGeometry.ToString)
                    CumOffset = CumOffset + 4
                ' Pump items in order are: rated speed, inlet exit pressure or 0, flow type, high
                ' AOR flow, low AOR flow, POR upper, POR lower, pump type and transient model.
                ' That makes nine, matching the offset added below.
                Case GlobalDeclarations.JunctionTypeEnum.jPump
                    'Pump outlet can be a pressure exit.  If this is true you will need to determine the pressure from the pump outlet pressure input method
                    'and the exit value.
                    TempString1.Append(TempJct1.JPump.RatedSpeed.ToString)
                    ' A pressure is computed only when the solver marks this pump as an exit.
                    ' Otherwise 0 is stored, so the item count never changes.
                    If SolveMod.Is_Exit_Type(JctIdx) Then
                        TempSingle = ConvertExitValueToPressure(JctIdx, TempJct1.JPump.SubmergedPumpSurfaceType, TempJct1.JPump.SubmergedPumpPressure, TempJct1.JPump.SubmergedPumpPressureUnits, 1)        '1 = inlet
                        TempString1.Append(":").Append(TempSingle.ToString)
                    Else
                        TempSingle = 0
                        TempString1.Append(":").Append(TempSingle.ToString)
                    End If

                    Dim TempPnInfo As PumpConfig = TempJct1.JPump.PumpConfig(TempJct1.JPump.CurrentConfig)
                    TempString1.Append(":").Append(JctObj(JctIdx).JPump.FlowType.ToString)
                    ' A defined AOR flow is converted by the current flow type: to cubic feet per
                    ' second when volumetric, otherwise to pounds mass per second. Without units,
                    ' the value from GetSpecialOutputFlags(3, False) is stored instead.
                    If UnitsExist(TempPnInfo.AORFlowUnits) Then
                        If JctObj(JctIdx).JPump.FlowType = GlobalDeclarations.PumpFlowTypeEnum.pftVolumetric Then
                            TempSingle = TempPnInfo.AORHighFlowFullSpeed * Convert_To_CFS(TempPnInfo.AORFlowUnits)
                        Else
                            TempSingle = TempPnInfo.AORHighFlowFullSpeed * Convert_To_lbm_s(TempPnInfo.AORFlowUnits, -1, -1)
                        End If
                    Else
                        TempSingle = GetSpecialOutputFlags(3, False)
                    End If
                    TempString1.Append(":").Append(TempSingle.ToString)

                    If UnitsExist(TempPnInfo.AORFlowUnits) Then
                        If JctObj(JctIdx).JPump.FlowType = GlobalDeclarations.PumpFlowTypeEnum.pftVolumetric Then
                            TempSingle = TempPnInfo.AORLowFlowFullSpeed * Convert_To_CFS(TempPnInfo.AORFlowUnits)
                        Else
                            TempSingle = TempPnInfo.AORLowFlowFullSpeed * Convert_To_lbm_s(TempPnInfo.AORFlowUnits, -1, -1)
                        End If
                    Else
                        TempSingle = GetSpecialOutputFlags(3, False)
                    End If
                    TempString1.Append(":").Append(TempSingle.ToString)

                    TempString1.Append(":").Append(TempPnInfo.PORUpper.ToString)
                    TempString1.Append(":").Append(TempPnInfo.PORLower.ToString)
                    TempPnInfo = Nothing

                    TempString1.Append(":").Append(TempJct1.JPump.PumpType.ToString)
                    TempString1.Append(":").Append(TempJct1.JPump.TransientModel.ToString)
                    ' Adds the nine pump items appended above.
                    CumOffset = CumOffset + 9
                Case GlobalDeclarations.JunctionTypeEnum.jReliefValve
                    TempString1.Append(TempJct1.JReliefValve.BackPressureSolver.ToString)
                    TempString1.Append(":").Append(TempJct1.JReliefValve.ValveType.ToString)
                    CumOffset = CumOffset + 2
                ' The exit value is always converted using the outlet side (argument 2), whatever
                ' the special condition's settings.
                Case GlobalDeclarations.JunctionTypeEnum.jSpecial
                    'Special conditions can be pressure or flow exits
                    TempSingle = ConvertExitValueToPressure(JctIdx, TempJct1.JSpray.ExitPressureType, TempJct1.JSpray.ExitPressure, TempJct1.JSpray.ExitPressureUnits, 2)        '2 = outlet
                    TempString1.Append(TempSingle.ToString)
                    CumOffset = CumOffset + 1
                Case GlobalDeclarations.JunctionTypeEnum.jSurgeTank
                    TempString1.Append(TempJct1.JSurgeTank.ElevChangeFt.ToString)
                    CumOffset = CumOffset + 1
                Case GlobalDeclarations.JunctionTypeEnum.jTank
                    TempString1.Append(TempJct1.JTank.BottomTankElevationFt.ToString)
                    CumOffset = CumOffset + 1
                Case GlobalDeclarations.JunctionTypeEnum.jValve
                    'A valve can be a pressure exit.  If this is true you will need to determine the pressure from the valve exit pressure input method and
                    'the exit value.
                    If SolveMod.Is_Exit_Type(JctIdx) Then
                        ' As with pumps, a valve stores either its converted outlet back pressure
                        ' or 0, always as one item.
                        TempSingle = ConvertExitValueToPressure(JctIdx, TempJct1.JValve.BackPressureType, TempJct1.JValve.BackPressure, TempJct1.JValve.BackPressureUnits, 2)        '2 = outlet
                        TempString1.Append(TempSingle.ToString)
                    Else
                        TempSingle = 0
                        TempString1.Append(TempSingle.ToString)
                    End If
                    CumOffset = CumOffset + 1
                ' These types append nothing, so their JctSpecData is an empty string and
                ' CumOffset is unchanged. Types not listed here behave the same way.
                Case GlobalDeclarations.JunctionTypeEnum.jTee                            'No jct specific data
                Case GlobalDeclarations.JunctionTypeEnum.jCheckValve                     'No jct specific data
                Case GlobalDeclarations.JunctionTypeEnum.jSingleLine                     'No jct specific data
                Case GlobalDeclarations.JunctionTypeEnum.FlowMeter                       'No jct specific data
                Case GlobalDeclarations.JunctionTypeEnum.jOrifice                        'No jct specific data
            End Select

            ' TempString1 is shared across junctions and was cleared before this type's items, so
            ' it holds only this junction's data.
            TempJctStruct.JctSpecData = TempString1.ToString

            JctInputData.Add(TempJctStruct)
            TempJct1 = Nothing
        Next JctNum
    End Sub
    ''' <summary>
    ''' Computes the first record of each results section from the section before it. For example,
    ''' with StartingStaticRecord = 1, 10 pipes × 5 static parameters and 4 junctions × 3,
    ''' StartingTransRecord is 1 + 50 + 12 = 63. The counts used here must be loaded before this
    ''' runs.
    ''' </summary>
    Private Sub SetupStartingRecPointers()
        'Purpose:  This procedure sets up the starting record pointers for the various
        '          Types of Transient output.
        'Called from XTot, XBoth, WorkTransOutFileContents


        StartingTransRecord = StartingStaticRecord + NumPipesInFile * NumParamsPerPipeStatic + NumJctsInFile * NumParamsPerJctStatic


        'Resolve IR2950
        If NumAxPointParams > 0 Then BuildAxPointsStartingTable()

        'Impulse files before 7.6.1e5 did not include the results file version number.  convert them on open and assume connections are everywhere.
        If (OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberImpulse Or OrigFileAppNum = GlobalDeclarations.appNumbers.appNumberXStream) And XTSFlag = 3 Then
            ' In this branch only one calculation step is stored before the waterhammer block. The
            ' axial-point records then follow that step.
            StartingTransWHRecord = StartingTransRecord + NumPointsPerCalculationStep
            StartingTransWHRecord += OverallTotalAxPointRecs
            ' The waterhammer block holds Int(NumTimeSteps / Frequency) + 1 steps. For example,
            ' 1005 steps with Frequency 10 gives Int(100.5) + 1 = 101 steps.
            StartingWHSummaryRecord = StartingTransWHRecord + (Int(NumTimeSteps / Frequency) + 1) * NumPointsPerTransWHStep

            'add the design alerts here for now
            StartingDesignAlertRecord = StartingWHSummaryRecord + TotalPipeWHSumRecords

            'Add force set max min
            StartingForceSetMaxMinRecord = StartingDesignAlertRecord + TotalNumDARecords

            ' Force-set data takes NumForceSets × NumParmsPerForceSet records. The cost report
            ' starts after it and occupies no records in this branch.
            StartingCostReportRecord = StartingForceSetMaxMinRecord + (NumForceSets * NumParmsPerForceSet)
            StartingRunCompleteRecord = StartingCostReportRecord

        Else        'Changed this from IF to ElseIf in case this is a new file with no transient results.
            'Assign record pointers for transient file
            If NumTimeSteps > 0 Then
                ' Stored calculation steps are counted the same way. For example, NumTimeSteps
                ' 1000 and Frequency 10 gives 101 steps before the axial-point records.
                StartingTransWHRecord = StartingTransRecord + (Int(NumTimeSteps / Frequency) + 1) * NumPointsPerCalculationStep
                StartingTransWHRecord += OverallTotalAxPointRecs
            Else
                'This is a static file only - executive within the if .. else defines start of cost record.
                StartingTransWHRecord = StartingTransRecord + NumPointsPerCalculationStep
                ' With no time steps, exactly one calculation step is reserved ahead of the
                ' axial-point records.
                StartingTransWHRecord += OverallTotalAxPointRecs
            End If
            ' The waterhammer, summary, design-alert and force-set sections are all empty here, so
            ' their start pointers coincide.
            StartingWHSummaryRecord = StartingTransWHRecord

            'add the design alerts here
            StartingDesignAlertRecord = StartingWHSummaryRecord

            StartingForceSetMaxMinRecord = StartingDesignAlertRecord       'No force max min

            StartingCostReportRecord = StartingForceSetMaxMinRecord

            ' The run-complete record follows the cost-report block. Its size is the pipe term
            ' NumPipesInFile × NumParamsPerPipeCostReport added twice plus the junction term once.
            StartingRunCompleteRecord = StartingCostReportRecord + NumPipesInFile * NumParamsPerPipeCostReport + NumJctsInFile * NumParamsPerJctCostReport + NumPipesInFile * NumParamsPerPipeCostReport 'Not sure if multiplyed by 3, or 2.
        End If
    End Sub
    ''' <summary>
    ''' FileJctIndex is used directly as a list position, where 0 is the placeholder and N is file
    ''' junction N. Integer fields are widened to Single. Any exception, such as an index out of
    ''' range, is swallowed, and an unlisted parameter falls through, so both cases return 0.
    ''' </summary>
    Friend Function GetJctInputValue(ByVal FileJctIndex As Integer, ByVal JctParam As JctInputDataEnum) As Single
        'Purposes: This function returns the desired jct input parameter for the specified jct
        '          (by tag number, not index)

        Try
            'Get the desired value
            Select Case JctParam
                ' Each case returns one field of the stored entry. Fields such as NumPipes,
                ' PipeTagList and JctSpecData have no case here.
                Case JctInputDataEnum.jctinputTag
                    Return JctInputData(FileJctIndex).JctTag
                Case JctInputDataEnum.jctinputJctType
                    Return JctInputData(FileJctIndex).JctType
                Case JctInputDataEnum.jctinputUpElev
                    Return JctInputData(FileJctIndex).UpElev
                Case JctInputDataEnum.jctinputDownElev
                    Return JctInputData(FileJctIndex).DownElev
                Case JctInputDataEnum.jctinputRho
                    Return JctInputData(FileJctIndex).Rho
                Case JctInputDataEnum.jctinputSpecCond
                    Return JctInputData(FileJctIndex).SpecCond
                Case JctInputDataEnum.jctinputIsExitType
                    Return JctInputData(FileJctIndex).IsExitType
            End Select
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' FilePipeIndex is a list position, where 0 is the placeholder. Errors are swallowed and
    ''' unmatched parameters fall through, so both return 0. SegNum matters only for the segment
    ''' length and segment elevation requests.
    ''' </summary>
    Friend Function GetPipeInputValue(ByVal FilePipeIndex As Integer, ByVal PipeParam As PipeInputDataEnum, _
                                      Optional ByVal SegNum As Long = 0) As Single
        'Purpose:  This function returns the desired parameter value for the
        '          specified pipe

        Try
            'Get the desired value
            Select Case PipeParam
                Case PipeInputDataEnum.pipeinputTag
                    Return PipeInputData(FilePipeIndex).PipeTag
                Case PipeInputDataEnum.pipeinputRho
                    Return PipeInputData(FilePipeIndex).Rho
                Case PipeInputDataEnum.pipeinputArea
                    Return PipeInputData(FilePipeIndex).Area
                Case PipeInputDataEnum.pipeinputHtoP
                    Return PipeInputData(FilePipeIndex).HtoP
                Case PipeInputDataEnum.pipeinputUpJctTag
                    Return PipeInputData(FilePipeIndex).UpJctTag
                Case PipeInputDataEnum.pipeinputDownJctTag
                    Return PipeInputData(FilePipeIndex).DownJctTag
                Case PipeInputDataEnum.pipeinputLenTotFeet
                    Return PipeInputData(FilePipeIndex).LenTotFeet
                Case PipeInputDataEnum.pipeinputNumLenSegs
                    Return PipeInputData(FilePipeIndex).NumLenSegs
                Case PipeInputDataEnum.pipeinputBeginElevFeet
                    Return PipeInputData(FilePipeIndex).BeginElevFeet
                Case PipeInputDataEnum.pipeinputAP
                    Return PipeInputData(FilePipeIndex).AP
                Case PipeInputDataEnum.pipeinputVapPres
                    Return PipeInputData(FilePipeIndex).VP
                Case PipeInputDataEnum.pipeinputEndElevFeet
                    Return PipeInputData(FilePipeIndex).EndElevFeet
                ' A positive SegNum returns that segment's length, or 0 if the pipe has no such
                ' segment. A SegNum of 0 or less returns the total pipe length.
                Case PipeInputDataEnum.pipeinputSegLens
                    If SegNum > 0 Then
                        Dim TempKey As String
                        TempKey = PipeInputData(FilePipeIndex).PipeTag & ":" & SegNum
                        If PipeLenElev.ContainsKey(TempKey) Then
                            Return PipeLenElev.Item(TempKey).Item1
                        Else
                            Return 0
                        End If
                    Else
                        Return PipeInputData(FilePipeIndex).LenTotFeet
                    End If
                ' A positive SegNum returns that segment's end elevation, 0 returns the pipe's
                ' begin elevation, and a negative value returns the last segment's end elevation.
                Case PipeInputDataEnum.pipeinputSegElevs
                    If SegNum > 0 Then
                        Dim TempKey As String
                        TempKey = PipeInputData(FilePipeIndex).PipeTag & ":" & SegNum
                        If PipeLenElev.ContainsKey(TempKey) Then
                            Return PipeLenElev.Item(TempKey).Item2
                        Else
                            Return 0
                        End If
                    ElseIf SegNum = 0 Then
                        Return PipeInputData(FilePipeIndex).BeginElevFeet
                    Else
                        Dim TempKey As String
                        ' For example, for a pipe tagged 7 with 3 segments, the key is "7:3". That
                        ' gives the elevation at the pipe's downstream end.
                        TempKey = PipeInputData(FilePipeIndex).PipeTag & ":" & PipeInputData(FilePipeIndex).NumLenSegs
                        If PipeLenElev.ContainsKey(TempKey) Then
                            Return PipeLenElev.Item(TempKey).Item2
                        Else
                            Return 0
                        End If
                    End If

            End Select
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Sums segment lengths from PipeLenElev, which one of the loaders must have filled. There is
    ''' no error handling here, so an invalid FilePipeIndex throws to the caller.
    ''' </summary>
    Friend Function GetPipeCumLengthToSeg(ByVal FilePipeIndex As Integer, ByVal SegNum As Long) As Single
        'Returns the cumulative length of the pipe up to the end of the segment SegNum
        'SegNum is a one-based number
        Dim SegCtr As Long
        Dim TempCumLen As Single
        Dim TempKey As String

        TempCumLen = 0

        ' For example, with segment lengths 10, 20 and 30, SegNum 2 gives 10 + 20 = 30.
        If SegNum > 0 Then
            For SegCtr = 1 To SegNum
                TempKey = PipeInputData(FilePipeIndex).PipeTag & ":" & SegCtr
                ' Segment numbers past the pipe's last segment have no key and add nothing. A
                ' SegNum larger than NumLenSegs therefore returns the sum of all existing
                ' segments.
                If PipeLenElev.ContainsKey(TempKey) Then
                    TempCumLen = TempCumLen + PipeLenElev.Item(TempKey).Item1
                End If
            Next SegCtr
            Return TempCumLen
        Else
            ' A SegNum of 0 or less returns the stored total length rather than a sum of segment
            ' lengths.
            Return PipeInputData(FilePipeIndex).LenTotFeet
        End If

    End Function

End Class

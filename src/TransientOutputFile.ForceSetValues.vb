' Writes the pipe and junction input-definition block of a transient output file and reads
' force-set results back from the same file. Every method here works on the shared open file
' OutFileNum: the binary path uses FileGet or FilePut with record numbers, and the ASCII path
' seeks to a record and reads one line. SetupAndWriteInputData fills PipeInputRec, JctInputRec,
' StartingJctInputRecord and StartingTransWHDescRecord, so it must run before anything that relies
' on those offsets. GetForceSetSingleMaxMinValue opens the file itself when needed, while
' GetRangeForceValues assumes it is already open. Both readers swallow exceptions and hand back
' whatever they had gathered when the error occurred.
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports EGIS.ShapeFileLib
Imports ImpulseVB6Library
Imports VB = Microsoft.VisualBasic
Partial Friend Class TransientOutputFile

    'Following were calculated as file was written in routine WriteTransientCalculation.
    'The Input Definition Records

    Friend Function GetForceSetSingleMaxMinValue(ForceSetID As Integer, ForceSetParameter As GlobalDeclarations.ForceSumOutputEnum, InlcudeFlag As ForceSet.includetypeEnum) As List(Of Single)
        ' Callers receive a list rather than a single value because most successful paths add two
        ' entries: the requested value, then either the record that follows it or a special output
        ' flag.
        Dim returnlist As New List(Of Single)
        Try
            Dim FileRecNum As Long, AbsValRecNum As Long
            Dim ForceSetFileID As Integer
            Dim TempString As String
            Dim RecInBlock As Integer
            Dim ForceSetIndex As Integer
            Dim TempSingleVal As Single, TempSingleVal2 As Single
            Dim IncludeOffset As Integer

            ' The arguments passed here are not explained in this class; the call only makes sure
            ' OutFileNum is readable before any record is fetched.
            If FileIsOpen = False Then
                OpenFile(False, -1, False, False)
            End If

            'If there are not forceSets in file there will not be a copy of the Force Sets maximums
            If NumForceSets = 0 Then
                ' -999 is the sentinel for "no max/min block exists", and it is shared by all
                ' three early exits below.
                returnlist.Add(-999)
                Return returnlist
            End If

            'for this file StartingForceSetMaxMinRecord is equal to zero because this file was locked during solution
            If StartingForceSetMaxMinRecord <= 0 Then
                returnlist.Add(-999)
                Return returnlist
            End If

            'If the file version is less than 9 there are no Force Set Max Mins to get.
            Select Case FileVersion
                Case Is < 9
                    returnlist.Add(-999)
                    Return returnlist
            End Select

            'Find record of force set ID in file
            Dim NumVarsPerSet As Integer = 6
            ' The search reads IDs from the file rather than from the in-memory ForceSetIDs, so it
            ' reflects what was actually written.
            ForceSetIndex = 0
            For i = 1 To NumForceSets
                ' Each force-set block holds 25 records: one ID record followed by 4 groups of 6
                ' values. For example, with a start of 100 the second block's ID is at record 100
                ' + 1 + 24 = 125.
                FileRecNum = StartingForceSetMaxMinRecord + (i - 1) + (i - 1) * NumVarsPerSet * 4
                If ASCIIFile = False Then
                    FileGet(OutFileNum, ForceSetFileID, FileRecNum)
                Else
                    FileSystem.Seek(OutFileNum, FileRecNum)
                    TempString = LineInput(OutFileNum)
                    ' A blank ASCII line is read as ID 0, which can only match a request for ID 0.
                    If String.IsNullOrWhiteSpace(TempString) = False Then
                        ForceSetFileID = CInt(TempString)
                    Else
                        ForceSetFileID = 0
                    End If
                End If
                If ForceSetFileID = ForceSetID Then
                    ForceSetIndex = i
                    Exit For
                End If
            Next

            'ForceSetID was not found in file
            If ForceSetIndex = 0 Then
                ' When no ID matches, the result is 0 followed by special flag 6, which callers
                ' can tell apart from the -999 exits above.
                returnlist.Add(0)
                returnlist.Add(GetSpecialOutputFlags(6, False))
                Return returnlist
            End If

            'If IncludeOffset = 1 the Friction force is included in the maximum
            'If IncludeOffset = 2 the Momentum force is included in the maximum
            IncludeOffset = NumVarsPerSet * CInt(InlcudeFlag)

            'Add IncludeOffset to correct part of block
            Select Case ForceSetParameter
                ' Within the chosen group of 6, max positive is at offset 1, max negative at 3,
                ' average at 5 and RMS at 6. IncludeOffset selects the group, so with InlcudeFlag
                ' 1 in the block at 125, max negative is record 125 + 3 + 6 = 134.
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxPositiveForce 'forcesumoutputMaxPositiveForce
                    FileRecNum = FileRecNum + 1 + IncludeOffset
                    AbsValRecNum = 0
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxNegativeForce 'forcesumoutputMaxNegativeForce
                    FileRecNum = FileRecNum + 3 + IncludeOffset
                    AbsValRecNum = 0
                ' For max absolute force, both the max positive record and the max negative record
                ' (two further on) are read, so their magnitudes can be compared below.
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxAbsForce 'forcesumoutputMaxAbsForce
                    FileRecNum = FileRecNum + 1 + IncludeOffset
                    AbsValRecNum = FileRecNum + 2
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputAvgForce 'forcesumoutputAvgForce
                    FileRecNum = FileRecNum + 5 + IncludeOffset
                    AbsValRecNum = 0
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputRMS 'forcesumoutputRMS
                    FileRecNum = FileRecNum + 6 + IncludeOffset
                    AbsValRecNum = 0
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxAbsForceTime 'forcesumoutputMaxAbsForceTime
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxPositiveForceTime 'forcesumoutputMaxPositiveForceTime
            End Select

            ' FileRecNum is always positive at this point, so the primary value is read from
            ' either format; a blank ASCII line is read as 0.
            If FileRecNum > 0 Then
                If ASCIIFile = False Then
                    FileGet(OutFileNum, TempSingleVal, FileRecNum)
                Else
                    FileSystem.Seek(OutFileNum, FileRecNum)
                    TempString = LineInput(OutFileNum)
                    If String.IsNullOrWhiteSpace(TempString) = False Then
                        TempSingleVal = CSng((TempString))
                    Else
                        TempSingleVal = 0.0F
                    End If
                End If
            End If

            ' The second read happens only for max absolute force, because every other case sets
            ' AbsValRecNum to 0.
            If AbsValRecNum > 0 Then
                If ASCIIFile = False Then
                    FileGet(OutFileNum, TempSingleVal2, AbsValRecNum)
                Else
                    FileSystem.Seek(OutFileNum, AbsValRecNum)
                    TempString = LineInput(OutFileNum)
                    If String.IsNullOrWhiteSpace(TempString) = False Then
                        TempSingleVal2 = CSng((TempString))
                    Else
                        TempSingleVal2 = 0.0F
                    End If
                End If
            End If

            ' The positive and negative cases move FileRecNum to the record that follows the
            ' value, so that record is also returned as the second entry.
            Select Case ForceSetParameter
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxPositiveForce, GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxNegativeForce 'forcesumoutputMaxPositiveForce
                    returnlist.Add(TempSingleVal)
                    FileRecNum = FileRecNum + 1
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxAbsForce 'forcesumoutputMaxAbsForce
                    ' On equal magnitudes the max positive value wins. For example, +5 and -5
                    ' return +5 and then the record at +2 rather than +4.
                    If Math.Abs(TempSingleVal) >= Math.Abs(TempSingleVal2) Then
                        returnlist.Add(TempSingleVal)
                        FileRecNum = FileRecNum + 1
                    Else
                        returnlist.Add(TempSingleVal2)
                        FileRecNum = AbsValRecNum + 1
                    End If
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxAbsForceTime 'forcesumoutputMaxAbsForceTime
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputMaxPositiveForceTime 'forcesumoutputMaxPositiveForceTime
                ' Average and RMS have no companion record, so FileRecNum is zeroed and the second
                ' entry becomes special flag 3.
                Case GlobalDeclarations.ForceSumOutputEnum.forcesumoutputAvgForce, GlobalDeclarations.ForceSumOutputEnum.forcesumoutputRMS
                    returnlist.Add(TempSingleVal)
                    FileRecNum = 0
            End Select

            ' This second read uses FileRecNum as it was set by the select above, so it must stay
            ' after that select.
            If FileRecNum > 0 Then
                If ASCIIFile = False Then
                    FileGet(OutFileNum, TempSingleVal, FileRecNum)
                Else
                    FileSystem.Seek(OutFileNum, FileRecNum)
                    TempString = LineInput(OutFileNum)
                    If String.IsNullOrWhiteSpace(TempString) = False Then
                        TempSingleVal = CSng((TempString))
                    Else
                        TempSingleVal = 0.0F
                    End If
                End If
                returnlist.Add(TempSingleVal)
            Else
                returnlist.Add(GetSpecialOutputFlags(3, False))
            End If

        Catch ex As Exception
        End Try
        ' Any exception leaves the list with however many entries had been added, possibly none,
        ' so callers should check Count.
        Return returnlist
    End Function

    ''' <summary>
    ''' Builds a 19-digit string from three pieces, zero-padded to widths 7, 6 and 6, and converts
    ''' it implicitly to Long. For example, "12", "3" and "45" give "0000012000003000045", which is
    ''' 12000003000045.
    ''' </summary>
    Private Function MakeFluidIRFromStrings(ByVal TempString As String, ByVal TempString2 As String, ByVal TempString3 As String) As Long
      'This routine returns a long integer similar to the one stored by the routine FluidIR (ReturnLongRecNumforCrossingOrPipeNumAndOffset(

      Dim TempLongRecNum As String

      TempString = TempString.Trim() : TempString2 = TempString2.Trim() : TempString3 = TempString3.Trim()
      ' PadLeft never shortens a string, so a piece longer than its width shifts every later
      ' digit. A first piece above 9223372 makes the string exceed Long.MaxValue, and the
      ' conversion overflows.
      TempString = TempString.PadLeft(7, "0"c) : TempString2 = TempString2.PadLeft(6, "0"c) : TempString3 = TempString3.PadLeft(6, "0"c)

      TempLongRecNum = TempString & TempString2 & TempString3
      ' Assigning the String to the Long function result relies on VB's implicit conversion; a
      ' non-numeric piece makes this line throw.
      MakeFluidIRFromStrings = TempLongRecNum

    End Function

    ''' <summary>
    ''' Reverses MakeFluidIRFromStrings by padding the number back to 19 digits and cutting it at
    ''' widths 7, 6 and 6.
    ''' </summary>
    Private Sub SplitFluidIRToStrings(ByVal LocalFluidIR As Long, ByRef TempString As String, ByRef TempString2 As String, ByRef TempString3 As String)
        'This routine splits the Long version of FluidIR into 3 strings to be used
        Dim TempString123 As String

        TempString123 = LocalFluidIR.ToString
        ' Padding restores the leading zeros that the Long lost. For example, 12000003000045
        ' becomes "0000012000003000045", which splits into "0000012", "000003" and "000045".
        TempString123 = TempString123.PadLeft(19, "0"c)

        TempString = TempString123.Substring(0, 7)
        TempString2 = TempString123.Substring(7, 6)
        TempString3 = TempString123.Substring(13, 6)

    End Sub

    ''' <summary>
    ''' Fills TransientForceArray(1..NumPoints) with one force-set value for each stored time step
    ''' between the two times. Friction is optionally added and momentum optionally subtracted, and
    ''' RangeX optionally receives the matching times.
    ''' </summary>
    Friend Sub GetRangeForceValues(ByRef NumPoints As Long, ByVal IncludeMomentum As Boolean, ByVal IncludeFriction As Boolean, ByRef ForceSetID As Integer, ByRef TransientForceArray() As Single, ByRef StartTimeSeconds As Single, _
        ByRef StopTimeSeconds As Single, Optional ByRef ReturnXValues As Boolean = False, Optional ByRef RangeX() As Single = Nothing)

        Dim ReadFileRecNum As Long
        Dim TempSingleVal As Single, TempSingleVal2 As Single
        Dim ForceSetIndex As Integer
        Dim StartTimeStep As Long, StopTimeStep As Long, TempTimeStep As Long
        Dim TempString As String

        Try

            ' This uses the in-memory ForceSetIDs list, unlike the file scan in
            ' GetForceSetSingleMaxMinValue.
            ForceSetIndex = GetForceSetIndexInFile(ForceSetID)

            If ForceSetIndex = 0 Then
                'This force set value was not part of the original definitions and it was not updated in the tran output file
                NumPoints = 0
                ' NumPoints is set to 0 here only; the exit for a reversed time range below leaves
                ' the caller's NumPoints and arrays untouched.
                Exit Sub
            End If

            ' Both times are snapped to time steps that exist in the file, so the loop below only
            ' lands on stored steps.
            StartTimeStep = GetNearestTimeStepInFile(StartTimeSeconds)
            StopTimeStep = GetNearestTimeStepInFile(StopTimeSeconds)

            If StartTimeStep > StopTimeStep Then
                Exit Sub
            End If

            ' The count is inclusive of both ends. For example, start step 10, stop step 30 and
            ' Frequency 5 give 20 / 5 + 1 = 5 points, at steps 10, 15, 20, 25 and 30.
            NumPoints = CommonNumbers.NearLong((StopTimeStep - StartTimeStep) / Frequency + 1, False)

            ' The arrays are sized 0..NumPoints, and index 0 is left unused because the loop fills
            ' from 1.
            ReDim TransientForceArray(NumPoints)
            If ReturnXValues = True Then
                ReDim RangeX(NumPoints)
            End If
            For i As Long = 1 To NumPoints
                TempTimeStep = (i - 1) * Frequency + StartTimeStep

                'Get File Record Number first time
                ReadFileRecNum = StartingTransWHRecord
                ' Int(TempTimeStep / Frequency) turns a solver step into a stored-step index, so
                ' step 20 at Frequency 5 is the fifth stored step (index 4), which starts 4 *
                ' NumPointsPerTransWHStep records after StartingTransWHRecord.
                ReadFileRecNum = StartingTransWHRecord + NumPointsPerTransWHStep * Int(TempTimeStep / Frequency)
                ReadFileRecNum = ReadFileRecNum + ForcePartOffset
                ' Each force set takes 3 consecutive records per step: the base force, then
                ' friction at +1, then momentum at +2.
                ReadFileRecNum = ReadFileRecNum + (ForceSetIndex - 1) * 3 'This part is not included in NumPointsPerTransWHSTep
                If ReturnXValues = True Then
                    ' The X value is the solver step converted to time, not the stored-step index.
                    RangeX(i) = TempTimeStep * DeltaTime + StartTime
                End If

                ' Friction is added and momentum subtracted in both formats, so the binary and
                ' ASCII branches must be changed together.
                If ASCIIFile = False Then
                    FileGet(OutFileNum, TempSingleVal, ReadFileRecNum)
                    If IncludeFriction = True Then
                        FileGet(OutFileNum, TempSingleVal2, ReadFileRecNum + 1)
                        TempSingleVal = TempSingleVal + TempSingleVal2
                    End If
                    If IncludeMomentum = True Then
                        FileGet(OutFileNum, TempSingleVal2, ReadFileRecNum + 2)
                        TempSingleVal = TempSingleVal - TempSingleVal2
                    End If
                Else
                    ' Each of the three values has its own seek, because the ASCII path addresses
                    ' records by seeking and reading one line.
                    FileSystem.Seek(OutFileNum, ReadFileRecNum)
                    TempString = LineInput(OutFileNum)
                    TempSingleVal = CommonNumbers.CSingle(TempString, False, False)
                    If IncludeFriction = True Then
                        FileSystem.Seek(OutFileNum, ReadFileRecNum + 1)
                        TempString = LineInput(OutFileNum)
                        TempSingleVal2 = CommonNumbers.CSingle(TempString, False, False)
                        TempSingleVal = TempSingleVal + TempSingleVal2
                    End If
                    If IncludeMomentum = True Then
                        FileSystem.Seek(OutFileNum, ReadFileRecNum + 2)
                        TempString = LineInput(OutFileNum)
                        TempSingleVal2 = CommonNumbers.CSingle(TempString, False, False)
                        TempSingleVal = TempSingleVal - TempSingleVal2
                    End If
                End If


                ' An exception partway through leaves the remaining entries at 0, and NumPoints
                ' still reports the full count.
                TransientForceArray(i) = TempSingleVal

            Next


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' This is a linear first-match search over 1..NumForceSets, and it returns 0 when NumForceSets
    ''' is 0.
    ''' </summary>
    Friend Function GetForceSetIndexInFile(ByVal ForceSetID As Integer) As Integer
        'returns a zero if the Force Set ID was not in the File, else returns index
        For i As Integer = 1 To NumForceSets
            If ForceSetIDs(i) = ForceSetID Then
                GetForceSetIndexInFile = i
                Exit Function
            End If
        Next
        GetForceSetIndexInFile = 0
    End Function

    Friend Function GetFileVersion() As Integer
        GetFileVersion = FileVersion
    End Function

    ''' <summary>
    ''' Writes each pipe's and then each junction's input values as Singles, one after another,
    ''' recording where each item starts. Counts are kept in values written, one per FilePut call,
    ''' not in bytes.
    ''' </summary>
    Friend Sub SetupAndWriteInputData()
        Dim pPipeObj As Pipe_Cls
        Dim TempSingle As Single
        Dim pJunctionObj As JunctionCommon
        Dim JunctionType As Integer
        Dim FricFactor As Single
        Dim NumBytesWritten As Long

        NumBytesWritten = 0
        ' PipeInputRec is rebuilt on every call, so offsets from an earlier write are never kept.
        ReDim PipeInputRec(MaxPipeIndex)
        ' The input data starts where the reader looks for it, after the tag counts the header
        ' gives, whatever number of tags was written before it.
        If ASCIIFile = False Then Seek(OutFileNum, StartingPipeInputRecord)

        For PipeNum As Integer = 1 To MaxPipeIndex

            pPipeObj = PipeObj(PipeNum)
            ' The start of each pipe is the base record plus the count of values written so far.
            ' In ASCII mode nothing is written, so every entry equals StartingPipeInputRecord.
            PipeInputRec(PipeNum) = StartingPipeInputRecord + NumBytesWritten

            If ASCIIFile = False Then
                ' FilePut is called without a record number, so values go to the current file
                ' position, from StartingPipeInputRecord on, and the call order here is the
                ' record layout.
                FilePut(OutFileNum, pPipeObj.rho)

                FilePut(OutFileNum, CSng(pPipeObj.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced))) 'this will change if we change how we handle this.

                FilePut(OutFileNum, CSng(pPipeObj.HToP))
                FilePut(OutFileNum, CSng(pPipeObj.UpstreamJctLabel))
                FilePut(OutFileNum, CSng(pPipeObj.DownstreamJctLabel))
                FilePut(OutFileNum, CSng(pPipeObj.LengthTotalFeet))
                FilePut(OutFileNum, CSng(pPipeObj.NumLengthSegments))
                FilePut(OutFileNum, CSng(pPipeObj.BeginElevFeet))
                ' The friction factor guards against a zero or negative density or area, which
                ' would otherwise divide by zero; such pipes get 0.
                If pPipeObj.rho > 0 And pPipeObj.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) > 0 Then
                    FricFactor = 0.0002158399718807119 / (2 * pPipeObj.rho * (pPipeObj.Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2)) 'c9 correction factor
                Else
                    FricFactor = 0
                End If
                FilePut(OutFileNum, CSng(FricFactor))
                FilePut(OutFileNum, CSng(pPipeObj.vp(1)))

                ' This count of 10 must match the ten FilePut calls above, or every later offset
                ' and StartingTransWHDescRecord will point to the wrong value.
                NumBytesWritten = NumBytesWritten + 10

                ' Each length segment adds 2 values, its length then its end elevation, so a pipe
                ' with 3 segments takes 10 + 6 = 16 records.
                For LengthPartNum As Integer = 1 To pPipeObj.NumLengthSegments
                    FilePut(OutFileNum, CSng(pPipeObj.LengthSegmentLengthFeet(LengthPartNum)))
                    FilePut(OutFileNum, CSng(pPipeObj.LengthSegmentEndElevFeet(LengthPartNum)))
                    NumBytesWritten = NumBytesWritten + 2
                Next
            Else
                'Ascii File
            End If
            pPipeObj = Nothing

        Next

        ' Junction data begins right after the last pipe value, because the running count carries
        ' on from the pipe loop.
        StartingJctInputRecord = StartingPipeInputRecord + NumBytesWritten

        ReDim JctInputRec(MaxJctIndex)

        For JctNum As Integer = 1 To MaxJctIndex
            pJunctionObj = JctObj(JctNum)
            'This defines where the next junction record information will be written.
            JctInputRec(JctNum) = StartingPipeInputRecord + NumBytesWritten
            ' As with pipes, JctInputRec is the base plus the running count, which already
            ' includes every pipe value.
            If ASCIIFile = False Then
                FilePut(OutFileNum, CSng(pJunctionObj.JctType))
                FilePut(OutFileNum, CSng(pJunctionObj.JctElevation(1)))
                FilePut(OutFileNum, CSng(pJunctionObj.JctElevation(2)))
                FilePut(OutFileNum, CSng(pJunctionObj.rho))
                FilePut(OutFileNum, CSng(pJunctionObj.SpecialCondition))
                ' CSng of a Boolean gives -1 for True and 0 for False, so readers of this field
                ' see -1 for an exit junction.
                FilePut(OutFileNum, CSng(Is_Exit_Type(JctNum) = True))

                ' The junction-type slot is always written as 0, whatever the actual type; the
                ' real type is the first value written.
                JunctionType = 0
                FilePut(OutFileNum, CSng(JunctionType))
                FilePut(OutFileNum, CSng(pJunctionObj.NumberOfPipes))

                ' The 8 fixed values run from JctType to NumberOfPipes, followed by one value per
                ' connected pipe.
                NumBytesWritten = NumBytesWritten + 8

                For pipenum As Integer = 1 To pJunctionObj.NumberOfPipes
                    FilePut(OutFileNum, CSng(pJunctionObj.PipeNumber(pipenum)))
                    NumBytesWritten = NumBytesWritten + 1
                Next

                ' The count of type-specific items is written before them. Types not listed in the
                ' select below add no further values, so this count and the per-case increments
                ' should stay in agreement.
                FilePut(OutFileNum, CSng(GetNumJctSpecInputItems(CType(pJunctionObj.JctType, GlobalDeclarations.JunctionTypeEnum))))
                NumBytesWritten = NumBytesWritten + 1

                Select Case pJunctionObj.JctType
                    Case GetJctTypeNumber("Accum") 'Gas Accumulator
                        FilePut(OutFileNum, CSng(pJunctionObj.JGasAccumulator.TankTotalVolumeFt3))
                        FilePut(OutFileNum, CSng(pJunctionObj.JGasAccumulator.MaxVolumeFt3))
                        FilePut(OutFileNum, CSng(pJunctionObj.JGasAccumulator.MinVolumeFt3))
                        FilePut(OutFileNum, CSng(pJunctionObj.JGasAccumulator.TankGeometry))
                        NumBytesWritten = NumBytesWritten + 4
                    Case GetJctTypeNumber("CO") 'Control Orifice, Valve
                        If Is_Exit_Type(JctNum) = True Then
                            ' Only exit junctions get a converted back pressure; other junctions
                            ' write 0 so that the record count stays the same.
                            TempSingle = ConvertExitValueToPressure(JctNum, pJunctionObj.JOrifice.BackPressureType, pJunctionObj.JOrifice.BackPressure, pJunctionObj.JOrifice.BackPressureUnits, 2)
                            FilePut(OutFileNum, CSng(TempSingle))
                        Else
                            FilePut(OutFileNum, 0.0F)
                        End If
                        NumBytesWritten = NumBytesWritten + 1
                    Case GetJctTypeNumber("Pump") 'Pump
                        FilePut(OutFileNum, CSng(pJunctionObj.JPump.RatedSpeed))
                        If Is_Exit_Type(JctNum) = True Then
                            TempSingle = ConvertExitValueToPressure(JctNum, pJunctionObj.JPump.SubmergedPumpSurfaceType, pJunctionObj.JPump.SubmergedPumpPressure, pJunctionObj.JPump.SubmergedPumpPressureUnits, 1)
                            FilePut(OutFileNum, CSng(TempSingle))
                        Else
                            FilePut(OutFileNum, 0.0F)
                        End If
                        ' With no current configuration, the else branch still writes the flow
                        ' type and four -1 values, so a pump always takes 9 type-specific records.
                        If pJunctionObj.JPump.CurrentConfig > 0 Then
                            With pJunctionObj.JPump.PumpConfig(pJunctionObj.JPump.CurrentConfig)
                                FilePut(OutFileNum, CSng(JctObj(JctNum).JPump.FlowType))
                                ' Operating-range flows are converted to cubic feet per second for
                                ' the volume flow type and to lbm/s otherwise, and -1 is written
                                ' when the units are missing.
                                If UnitsExist(.AORFlowUnits) = True Then
                                    If JctObj(JctNum).JPump.FlowType = GetVariableFlowTypeNumber("Volume") Then
                                        TempSingle = .AORHighFlowFullSpeed * Convert_To_CFS(.AORFlowUnits)
                                    Else
                                        TempSingle = .AORHighFlowFullSpeed * Convert_To_lbm_s(.AORFlowUnits, -1, -1)
                                    End If
                                    FilePut(OutFileNum, TempSingle)
                                Else
                                    FilePut(OutFileNum, -1.0F)
                                End If
                                If UnitsExist(.AORFlowUnits) = True Then
                                    If JctObj(JctNum).JPump.FlowType = GetVariableFlowTypeNumber("Volume") Then
                                        TempSingle = .AORLowFlowFullSpeed * Convert_To_CFS(.AORFlowUnits)
                                    Else
                                        TempSingle = .AORLowFlowFullSpeed * Convert_To_lbm_s(.AORFlowUnits, -1, -1)
                                    End If
                                    FilePut(OutFileNum, TempSingle)
                                Else
                                    FilePut(OutFileNum, -1.0F)
                                End If
                                FilePut(OutFileNum, .PORUpper)
                                FilePut(OutFileNum, .PORLower)
                            End With
                        Else
                            FilePut(OutFileNum, CSng(JctObj(JctNum).JPump.FlowType))
                            FilePut(OutFileNum, -1.0F)
                            FilePut(OutFileNum, -1.0F)
                            FilePut(OutFileNum, -1.0F)
                            FilePut(OutFileNum, -1.0F)
                        End If
                        FilePut(OutFileNum, CSng(pJunctionObj.JPump.PumpType))
                        FilePut(OutFileNum, CSng(pJunctionObj.JPump.TransientModel))
                        ' The nine pump values are rated speed, pressure, flow type, two
                        ' operating-range flows, upper and lower limits, pump type and transient
                        ' model.
                        NumBytesWritten = NumBytesWritten + 9
                    Case GetJctTypeNumber("RV") 'Relief Valve
                        FilePut(OutFileNum, CSng(pJunctionObj.JReliefValve.BackPressureSolver))
                        FilePut(OutFileNum, CSng(pJunctionObj.JReliefValve.ValveType))
                        NumBytesWritten = NumBytesWritten + 2
                    Case GetJctTypeNumber("Sprayer") 'Sprayer
                        TempSingle = ConvertExitValueToPressure(JctNum, pJunctionObj.JSpray.ExitPressureType, pJunctionObj.JSpray.ExitPressure, pJunctionObj.JSpray.ExitPressureUnits, 2)
                        FilePut(OutFileNum, CSng(TempSingle))
                        NumBytesWritten = NumBytesWritten + 1
                    Case GetJctTypeNumber("SurgeTank") 'Surge Tank
                        FilePut(OutFileNum, CSng(pJunctionObj.JSurgeTank.ElevChangeFt))
                        NumBytesWritten = NumBytesWritten + 1
                    Case GetJctTypeNumber("Tank") 'Tank
                        FilePut(OutFileNum, CSng(pJunctionObj.JTank.BottomTankElevationFt))
                        NumBytesWritten = NumBytesWritten + 1
                    Case GetJctTypeNumber("Valve") 'Valve
                        If Is_Exit_Type(JctNum) = True Then
                            TempSingle = ConvertExitValueToPressure(JctNum, pJunctionObj.JValve.BackPressureType, pJunctionObj.JValve.BackPressure, pJunctionObj.JValve.BackPressureUnits, 2)
                            FilePut(OutFileNum, CSng(TempSingle))
                        Else
                            FilePut(OutFileNum, 0.0F)
                        End If
                        NumBytesWritten = NumBytesWritten + 1
                    ' Weir elevations are converted to feet before writing, whereas the surge tank
                    ' and tank values are written as stored.
                    Case GetJctTypeNumber("Weir")
                        TempSingle = pJunctionObj.JWeir.UpstreamBottomElevation * Convert_To_Feet(pJunctionObj.JWeir.UpstreamBottomElevationUnits)
                        FilePut(OutFileNum, CSng(TempSingle))
                        TempSingle = pJunctionObj.JWeir.DownstreamBottomElevation * Convert_To_Feet(pJunctionObj.JWeir.DownstreamBottomElevationUnits)
                        FilePut(OutFileNum, CSng(TempSingle))
                        NumBytesWritten = NumBytesWritten + 2
                End Select
            Else
                'ascii File
            End If
            pJunctionObj = Nothing
        Next JctNum

        ' The next section starts right after the last junction value, so any change to the values
        ' written above moves it.
        StartingTransWHDescRecord = StartingPipeInputRecord + NumBytesWritten

    End Sub
End Class

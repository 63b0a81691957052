' Adds post-solution routines to the shared solver module: checks that report pipes outside user
' limits and pumps with reverse flow, a signed flow sum at a junction, a single-path test, debug
' readers and printers, and a chart lookup. The chart lookup turns pipe diameter, particle size
' and particle specific gravity into one value by drawing straight lines between tabulated chart
' coordinates. Every routine reads or writes the module-wide 1-based arrays SolverLegObj, PipeObj
' and JctObj, so they need those arrays to be filled first, either by a solve or, in debug runs,
' by dbgReadOutput. Warnings are not returned to callers but queued through
' MessageManager.addMessage. The limit checks queue at most one message per limit, each holding a
' single comma-joined list, and the pump check queues one message per flagged pump.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Module SolveMod

#Region "Debug Routine "
    ''' <summary>
    ''' Fills solver results from results.dat by position, one value per line, so the file must hold
    ''' exactly 4 lines per leg, then 10 per pipe, then 3 per junction, in the order read below; for
    ''' example, 2 legs, 3 pipes and 1 junction need 8 + 30 + 3 = 41 lines.
    ''' </summary>
    Private Sub dbgReadOutput()
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim FileName As String
        Dim FileHandle As Integer
        Dim AppInfo_Name As String
        AppInfo_Name = "results.dat"
        ' Returns before the path is built or the file opened when running in EXE_Mode, so those
        ' runs never touch results.dat.
        If EXE_Mode Then Exit Sub
        FileName = CommonFiles.BuildFilePath(AppInfo_Name, 7, 0)

        FileHandle = FreeFile()

        ' Shared access lets another process keep the file open while it is read; LineInput past
        ' the end of the file throws, and the Finally block still releases the handle.
        FileOpen(FileHandle, FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        Try


        Dim s As String
        For J = 1 To NumSolverLegObjs
            With SolverLegObj(J)
                s = LineInput(FileHandle)
                ' Every value goes through CommonNumbers.CDouble with the same two False flags;
                ' the leg block must come first because the pipe and junction lines follow it in
                ' the file.
                .FlowLeg = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .PumpDPArray = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .LegDP_Hydro = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .AddedTYPressureInLeg = CommonNumbers.CDouble(s, False, False)
            End With
        Next

        ' Pipe records follow all leg records, ten lines each, for pipes 1 to MaxPipeIndex.
        For I = 1 To MaxPipeIndex
            With PipeObj(I)
                s = LineInput(FileHandle)
                .OutputFlowPipe = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                ' Elements 1 and 2 of each two-element output array are read as consecutive lines,
                ' end 1 before end 2.
                .OutputPressureStag(1) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .OutputPressureStag(2) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .OutputTemperatureStag(1) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .OutputTemperatureStag(2) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .rho = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .mu = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .vp(1) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .vp(2) = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .OutputRPipe = CommonNumbers.CDouble(s, False, False)
            End With
        Next
        ' Junction records come last, three lines each; a pipe block of the wrong length would
        ' shift every junction value read here.
        For K = 1 To MaxJctIndex
            With JctObj(K)
                s = LineInput(FileHandle)
                .OutputPressureStag = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .OutputTemperatureStag = CommonNumbers.CDouble(s, False, False)
                s = LineInput(FileHandle)
                .rho = CommonNumbers.CDouble(s, False, False)
            End With
        Next
        Finally
            FileClose(FileHandle)
        End Try
    End Sub
    Private Sub DbgPrintOutput()
        Dim I As Integer
        If EXE_Mode Then Exit Sub
        I = 82
        With PipeObj(I)
        End With
        I = 18
        With PipeObj(I)
        End With
        I = 23
        With PipeObj(I)
        End With
    End Sub
    Friend Sub DbgPrintOpenLegsWithSmallFlow(Optional ByRef FlowVal As Single = 0.0#)
        Dim J As Integer
        For J = 1 To NumSolverLegObjs
            If SolverLegObj(J).LegType < 8 And Math.Abs(SolverLegObj(J).FlowLeg) <= FlowVal Then
            End If
        Next J
    End Sub
    Private Sub TankBalanceCalc(ByRef JctIndex As Integer, ByRef VolFlowIn As Single, ByRef LevelChange As Single, ByRef SpecialConditionChange As Boolean, Optional ByRef AllowSpecialConditionChange As Boolean = True)
        Dim AdjustSpecialFlags As Boolean

    End Sub
#End Region


    ''' <summary>
    ''' Reports True only when output exists and NEQNS is zero; without output it answers False
    ''' whatever NEQNS holds.
    ''' </summary>
    Friend Function ModelIsSinglePath() As Boolean
        If Not OutputData.IsThereOutput Then Return False

        If NEQNS = 0 Then
            ModelIsSinglePath = True
        Else

            ModelIsSinglePath = False
        End If
    End Function

    Private Sub UpdateSprayJcts()

        ' Delegates entirely to UpdateSprayJcts_Fathom.
        UpdateSprayJcts_Fathom()
    End Sub

    ''' <summary>
    ''' Collects the numbers of pipes whose end temperatures reach or cross the user limits, then
    ''' queues at most one message per limit, listing every offending pipe.
    ''' </summary>
    Private Sub CheckTemperatureLimits()
        Dim PipeIndex As Integer
        Dim J As Integer
        Dim MaxDPChange As Double
        Dim PipeTempAtOrAboveMaxTemp As Boolean
        Dim PipeTempAtOrBelowMinTemp As Boolean
        Dim s As String

        Dim MaxPipeIndexTemp As New List(Of String)
        Dim MinPipeIndexTemp As New List(Of String)

        'If heat transfer is not modeled then exit
        If Not Output_Mod.IsHeatTransferModeled() Then Exit Sub
        'Check if limits were not input
        If ComponentData.SolutionData.MaxTemperatureLimit < -9999.0# And ComponentData.SolutionData.MinTemperatureLimit < -9999.0# Then Exit Sub

        For PipeIndex = 1 To MaxPipeIndex
            PipeTempAtOrAboveMaxTemp = False
            PipeTempAtOrBelowMinTemp = False
            With PipeObj(PipeIndex)
                ' Pipes with SolutionStatus 8 or 10 are left out of both lists.
                If PipeObj(PipeIndex).SolutionStatus = 8 Or PipeObj(PipeIndex).SolutionStatus = 10 Then
                Else
                    ' Both ends are tested and the flags only ever turn on, so a pipe whose two
                    ' ends both exceed a limit is still listed once; a value that NearRealNumbers
                    ' judges close to the limit counts as reaching it.
                    For J = 1 To 2
                        If NearRealNumbers(.OutputPipeTemperature(J), MaxTemperatureLimit, 0.99999) Or .OutputPipeTemperature(J) > MaxTemperatureLimit Then
                            PipeTempAtOrAboveMaxTemp = True
                        End If
                        If NearRealNumbers(.OutputPipeTemperature(J), MinTemperatureLimit, 0.99999) Or .OutputPipeTemperature(J) < MinTemperatureLimit Then
                            PipeTempAtOrBelowMinTemp = True
                        End If
                    Next
                    ' The pipe's Number, not PipeIndex, is stored, so the report uses Number.
                    If PipeTempAtOrAboveMaxTemp Then MaxPipeIndexTemp.Add(.Number)
                    If PipeTempAtOrBelowMinTemp Then MinPipeIndexTemp.Add(.Number)
                End If
            End With
        Next

        If MaxPipeIndexTemp.Count > 0 Then

            ' Pipe numbers are compared as integers, not text, so 10, 2, 7 sort to 2, 7, 10;
            ' string order would give 10, 2, 7.
            MaxPipeIndexTemp.Sort(Function(p1, p2) CInt(p1).CompareTo(CInt(p2)))

            ' After sorting, each entry gets a P prefix, and the list joins into one string such
            ' as P2, P7, P10.
            For j = 0 To MaxPipeIndexTemp.Count - 1
                MaxPipeIndexTemp(j) = "P" & MaxPipeIndexTemp(j)
            Next
            Dim lineList As New List(Of String) 'list with one item only for report results
            lineList.Add(String.Join(", ", MaxPipeIndexTemp))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeTempAtOrAboveUserMaxTemp, lineList, -1, False)


        End If
        ' The minimum list is handled on its own, so one pipe can appear in both messages if one
        ' end is above the maximum and the other below the minimum.
        If MinPipeIndexTemp.Count > 0 Then

            MinPipeIndexTemp.Sort(Function(p1, p2) CInt(p1).CompareTo(CInt(p2)))

            For j = 0 To MinPipeIndexTemp.Count - 1
                MinPipeIndexTemp(j) = "P" & MinPipeIndexTemp(j)
            Next
            Dim lineList As New List(Of String) 'list with one item only for report results
            lineList.Add(String.Join(", ", MinPipeIndexTemp))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeTempAtOrBeloweUserMinTemp, lineList, -1, False)

        End If

    End Sub

    ''' <summary>
    ''' Runs the same scan as CheckTemperatureLimits, but on the stagnation pressure at each pipe
    ''' end against the pressure limits, with the same -9999 sentinel, status exclusions, numeric
    ''' sort and P-prefixed joined message.
    ''' </summary>
    Private Sub CheckPressureLimits()
        Dim PipeIndex As Integer
        Dim J As Integer
        Dim MaxDPChange As Double
        Dim PipeTempAtOrAboveMaxPress As Boolean
        Dim PipeTempAtOrBelowMinPress As Boolean
        Dim s As String

        Dim MaxPipeIndexPress As New List(Of String)
        Dim MinPipeIndexPress As New List(Of String)

        'If heat transfer is not modeled then exit
        If Not IsHeatTransferModeled() Then Exit Sub
        'Check if limits were input
        If ComponentData.SolutionData.MaxPressureLimit < -9999.0# And ComponentData.SolutionData.MinPressureLimit < -9999.0# Then Exit Sub

        For PipeIndex = 1 To MaxPipeIndex
            ' The flags are reset for each pipe, so one pipe's result cannot carry into the next.
            PipeTempAtOrAboveMaxPress = False
            PipeTempAtOrBelowMinPress = False
            With PipeObj(PipeIndex)
                If PipeObj(PipeIndex).SolutionStatus = 8 Or PipeObj(PipeIndex).SolutionStatus = 10 Then
                Else
                    For J = 1 To 2
                        ' A value that NearRealNumbers with 0.99999 judges close to the maximum is
                        ' reported even when it is not above it.
                        If NearRealNumbers(.OutputPressureStag(J), MaxPressureLimit, 0.99999) Or .OutputPressureStag(J) > MaxPressureLimit Then
                            PipeTempAtOrAboveMaxPress = True
                        End If
                        If NearRealNumbers(.OutputPressureStag(J), MinPressureLimit, 0.99999) Or .OutputPressureStag(J) < MinPressureLimit Then
                            PipeTempAtOrBelowMinPress = True
                        End If
                    Next
                    If PipeTempAtOrAboveMaxPress Then MaxPipeIndexPress.Add(.Number)
                    If PipeTempAtOrBelowMinPress Then MinPipeIndexPress.Add(.Number)
                End If
            End With
        Next

        If MaxPipeIndexPress.Count > 0 Then

            ' Sorting must happen before prefixing, because once P is added the entries no longer
            ' convert with CInt.
            MaxPipeIndexPress.Sort(Function(p1, p2) CInt(p1).CompareTo(CInt(p2)))

            For j = 0 To MaxPipeIndexPress.Count - 1
                MaxPipeIndexPress(j) = "P" & MaxPipeIndexPress(j)
            Next
            Dim lineList As New List(Of String) 'list with one item only for report results
            lineList.Add(String.Join(", ", MaxPipeIndexPress))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipePresAtOrAboveUserMaxPres, lineList, -1, False)


        End If
        If MinPipeIndexPress.Count > 0 Then

            MinPipeIndexPress.Sort(Function(p1, p2) CInt(p1).CompareTo(CInt(p2)))

            For j = 0 To MinPipeIndexPress.Count - 1
                MinPipeIndexPress(j) = "P" & MinPipeIndexPress(j)
            Next
            Dim lineList As New List(Of String) 'list with one item only for report results
            lineList.Add(String.Join(", ", MinPipeIndexPress))
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipePresAtOrBelowUserMinPres, lineList, -1, False)

        End If

    End Sub

    ''' <summary>
    ''' Writes a header for each solver leg, then lets the leg print its own objects with the same
    ''' destination flag; the header reaches the general debug file only when SendToGenDebugFile is
    ''' True.
    ''' </summary>
    Friend Sub dbgPrintLegObjList(ByVal SendToGenDebugFile As Boolean)
        Dim I As Integer
        Dim s As String


        For I = 1 To NumSolverLegObjs
            s = "==== Leg #" & ToSTR(I) & " ===="
            If SendToGenDebugFile Then
                WriteDebugLineToFile(s, 0, "", 1, 0, False)
            Else
            End If
            Call SolverLegObj(I).dbgPrintObjList(SendToGenDebugFile)
        Next
    End Sub
    ''' <summary>
    ''' Draws a line from the diameter scale through the particle-size curve and extends it to x =
    ''' 3027, then maps its height through VSMYVal1 onto VSMYVal values. Unless the specific gravity
    ''' matches 2.65, a second line through the SG curve is extended the same way and mapped through
    ''' DiaParticleX instead.
    ''' </summary>
    Friend Function GetVSMFromNomograph(ByVal LocalPipeDiaMeters As Single, ByVal LocalParticleSize As Single, ByVal LocalParticleSG As Single) As Single
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
        Dim M1 As Single
        Dim M3 As Single
        Dim K As Single
        Dim X3 As Single
        Dim Y3 As Single
        Dim X4 As Single

        Dim Dia() As Single
        Dim DiaYVal() As Integer
        Dim PS() As Single
        Dim PSYVal() As Integer
        Dim ParticleYVal() As Integer 'standard spherical approx for particles
        'These two arrays apply for same particle size as mod above
        Dim VSMYVal() As Single 'These applies to pipe Dia line
        Dim VSMYVal1() As Integer 'Vertical side to particle size line
        Dim SGX() As Single  'Horizontal bottom left to the particle SG line
        Dim SGYVal1() As Integer
        Dim SGYVal2() As Integer
        Dim DiaParticleX() As Integer


        Dim YInt As Single
        Dim XValtoReturn As Single
        Dim Indx As Single

        ' All tables are 1-based with slot 0 unused; the bounds passed to the index searches below
        ' (36, 33, 20, 32) match these ReDim sizes and must change with them.
        ReDim Dia(36)
        ReDim DiaYVal(36)
        ReDim PS(33)
        ReDim PSYVal(33)
        ReDim ParticleYVal(33)

        ReDim SGX(32)
        ReDim SGYVal1(32)
        ReDim SGYVal2(32)

        ReDim VSMYVal(20)
        ReDim VSMYVal1(20)
        ReDim DiaParticleX(20)

        ' Any nonpositive input returns 0 before a table is filled.
        If LocalPipeDiaMeters <= 0.0# Or LocalParticleSize <= 0.0# Or LocalParticleSG <= 0.0# Then
            GetVSMFromNomograph = 0.0#
            Exit Function
        End If

        ' Dia pairs pipe diameter in meters with the chart height in DiaYVal; both rise together,
        ' so a larger pipe starts the first line higher.
        Dia(0) = 0 'not used
        Dia(1) = 0.1
        Dia(2) = 0.11
        Dia(3) = 0.12
        Dia(4) = 0.13
        Dia(5) = 0.14
        Dia(6) = 0.15
        Dia(7) = 0.16
        Dia(8) = 0.17
        Dia(9) = 0.18
        Dia(10) = 0.19
        Dia(11) = 0.2
        Dia(12) = 0.21
        Dia(13) = 0.22
        Dia(14) = 0.23
        Dia(15) = 0.24
        Dia(16) = 0.25
        Dia(17) = 0.26
        Dia(18) = 0.27
        Dia(19) = 0.28
        Dia(20) = 0.29
        Dia(21) = 0.3
        Dia(22) = 0.32
        Dia(23) = 0.34
        Dia(24) = 0.36
        Dia(25) = 0.38
        Dia(26) = 0.4
        Dia(27) = 0.42
        Dia(28) = 0.44
        Dia(29) = 0.46
        Dia(30) = 0.48
        Dia(31) = 0.5
        Dia(32) = 0.6
        Dia(33) = 0.7
        Dia(34) = 0.8
        Dia(35) = 0.9
        Dia(36) = 1.0

        DiaYVal(0) = 0 'not used
        DiaYVal(1) = 298
        DiaYVal(2) = 570
        DiaYVal(3) = 836
        DiaYVal(4) = 1066
        DiaYVal(5) = 1270
        DiaYVal(6) = 1476
        DiaYVal(7) = 1608
        DiaYVal(8) = 1750
        DiaYVal(9) = 1880
        DiaYVal(10) = 2004
        DiaYVal(11) = 2110
        DiaYVal(12) = 2212
        DiaYVal(13) = 2304
        DiaYVal(14) = 2386
        DiaYVal(15) = 2466
        DiaYVal(16) = 2540
        DiaYVal(17) = 2608
        DiaYVal(18) = 2674
        DiaYVal(19) = 2734
        DiaYVal(20) = 2792
        DiaYVal(21) = 2848
        DiaYVal(22) = 2940
        DiaYVal(23) = 3028
        DiaYVal(24) = 3114
        DiaYVal(25) = 3182
        DiaYVal(26) = 3254
        DiaYVal(27) = 3312
        DiaYVal(28) = 3370
        DiaYVal(29) = 3424
        DiaYVal(30) = 3468
        DiaYVal(31) = 3516
        DiaYVal(32) = 3704
        DiaYVal(33) = 3848
        DiaYVal(34) = 3958
        DiaYVal(35) = 4044
        DiaYVal(36) = 4119


        ' PS holds particle sizes in ascending order; PSYVal gives the x and ParticleYVal the y of
        ' the matching point on the particle-size curve, which is why X1 and Y1 below are both
        ' interpolated against PS.
        PS(0) = 0 'not used
        PS(1) = 0.15
        PS(2) = 0.18
        PS(3) = 0.2
        PS(4) = 0.25
        PS(5) = 0.3
        PS(6) = 0.35
        PS(7) = 0.4
        PS(8) = 0.45
        PS(9) = 0.5
        PS(10) = 0.55
        PS(11) = 0.6
        PS(12) = 0.65
        PS(13) = 0.7
        PS(14) = 0.75
        PS(15) = 0.8
        PS(16) = 0.85
        PS(17) = 0.9
        PS(18) = 0.95
        PS(19) = 1.0
        PS(20) = 1.5
        PS(21) = 2.0
        PS(22) = 2.5
        PS(23) = 3.0
        PS(24) = 3.5
        PS(25) = 4.0
        PS(26) = 4.5
        PS(27) = 5
        PS(28) = 7.5
        PS(29) = 10.0
        PS(30) = 15
        PS(31) = 20
        PS(32) = 25
        PS(33) = 30

        PSYVal(0) = 0 'not used
        PSYVal(1) = 2350
        PSYVal(2) = 2333
        PSYVal(3) = 2316
        PSYVal(4) = 2284
        PSYVal(5) = 2255
        PSYVal(6) = 2236
        PSYVal(7) = 2216
        PSYVal(8) = 2200
        PSYVal(9) = 2183
        PSYVal(10) = 2167
        PSYVal(11) = 2156
        PSYVal(12) = 2144
        PSYVal(13) = 2133
        PSYVal(14) = 2124
        PSYVal(15) = 2114
        PSYVal(16) = 2105
        PSYVal(17) = 2096
        PSYVal(18) = 2084
        PSYVal(19) = 2069
        PSYVal(20) = 2013
        PSYVal(21) = 1966
        PSYVal(22) = 1936
        PSYVal(23) = 1903
        PSYVal(24) = 1878
        PSYVal(25) = 1854
        PSYVal(26) = 1835
        PSYVal(27) = 1817
        PSYVal(28) = 1739
        PSYVal(29) = 1676
        PSYVal(30) = 1601
        PSYVal(31) = 1545
        PSYVal(32) = 1494
        PSYVal(33) = 1450

        ParticleYVal(0) = 0 'not used
        ParticleYVal(1) = 2308
        ParticleYVal(2) = 2022
        ParticleYVal(3) = 1906
        ParticleYVal(4) = 1734
        ParticleYVal(5) = 1650
        ParticleYVal(6) = 1615
        ParticleYVal(7) = 1598
        ParticleYVal(8) = 1592
        ParticleYVal(9) = 1590
        ParticleYVal(10) = 1595
        ParticleYVal(11) = 1604
        ParticleYVal(12) = 1616
        ParticleYVal(13) = 1627
        ParticleYVal(14) = 1638
        ParticleYVal(15) = 1651
        ParticleYVal(16) = 1665
        ParticleYVal(17) = 1677
        ParticleYVal(18) = 1694
        ParticleYVal(19) = 1716
        ParticleYVal(20) = 1810
        ParticleYVal(21) = 1889
        ParticleYVal(22) = 1936
        ParticleYVal(23) = 1990
        ParticleYVal(24) = 2033
        ParticleYVal(25) = 2072
        ParticleYVal(26) = 2105
        ParticleYVal(27) = 2134
        ParticleYVal(28) = 2262
        ParticleYVal(29) = 2366
        ParticleYVal(30) = 2489
        ParticleYVal(31) = 2584
        ParticleYVal(32) = 2666
        ParticleYVal(33) = 2739


        ' VSMYVal holds the returned values, falling from 10 to 1.1, while VSMYVal1 and
        ' DiaParticleX hold the chart heights at which each value is met; VSMYVal1 rises and
        ' DiaParticleX falls.
        VSMYVal(0) = 0 'not used (there is no 0 line)
        VSMYVal(1) = 10
        VSMYVal(2) = 9
        VSMYVal(3) = 8
        VSMYVal(4) = 7
        VSMYVal(5) = 6
        VSMYVal(6) = 5
        VSMYVal(7) = 4
        VSMYVal(8) = 3.5
        VSMYVal(9) = 3
        VSMYVal(10) = 2.5
        VSMYVal(11) = 2.0
        VSMYVal(12) = 1.9
        VSMYVal(13) = 1.8
        VSMYVal(14) = 1.7
        VSMYVal(15) = 1.6
        VSMYVal(16) = 1.5
        VSMYVal(17) = 1.4
        VSMYVal(18) = 1.3
        VSMYVal(19) = 1.2
        VSMYVal(20) = 1.1

        VSMYVal1(0) = 0 'not used
        VSMYVal1(1) = 298
        VSMYVal1(2) = 342
        VSMYVal1(3) = 400
        VSMYVal1(4) = 482
        VSMYVal1(5) = 588
        VSMYVal1(6) = 738
        VSMYVal1(7) = 962
        VSMYVal1(8) = 1130
        VSMYVal1(9) = 1342
        VSMYVal1(10) = 1644
        VSMYVal1(11) = 2094
        VSMYVal1(12) = 2214
        VSMYVal1(13) = 2344
        VSMYVal1(14) = 2492
        VSMYVal1(15) = 2658
        VSMYVal1(16) = 2848
        VSMYVal1(17) = 3060
        VSMYVal1(18) = 3312
        VSMYVal1(19) = 3602
        VSMYVal1(20) = 3944

        ' SGX holds specific gravities in ascending order, with SGYVal1 and SGYVal2 as the x and y
        ' of each point on the SG curve; 2.65 is SGX(18).
        SGX(0) = 0 'not used
        SGX(1) = 1.1
        SGX(2) = 1.15
        SGX(3) = 1.2
        SGX(4) = 1.25
        SGX(5) = 1.3
        SGX(6) = 1.4
        SGX(7) = 1.5
        SGX(8) = 1.6
        SGX(9) = 1.7
        SGX(10) = 1.8
        SGX(11) = 1.9
        SGX(12) = 2.0
        SGX(13) = 2.1
        SGX(14) = 2.2
        SGX(15) = 2.3
        SGX(16) = 2.4
        SGX(17) = 2.5
        SGX(18) = 2.65
        SGX(19) = 2.8
        SGX(20) = 3.0
        SGX(21) = 3.5
        SGX(22) = 4.0
        SGX(23) = 4.5
        SGX(24) = 5.0
        SGX(25) = 6.0
        SGX(26) = 7.0
        SGX(27) = 8.0
        SGX(28) = 9.0
        SGX(29) = 10.0
        SGX(30) = 12.0
        SGX(31) = 16.0
        SGX(32) = 20.0

        SGYVal1(0) = 0 'not used
        SGYVal1(1) = 804
        SGYVal1(2) = 884
        SGYVal1(3) = 982
        SGYVal1(4) = 1032
        SGYVal1(5) = 1089
        SGYVal1(6) = 1175
        SGYVal1(7) = 1251
        SGYVal1(8) = 1314
        SGYVal1(9) = 1368
        SGYVal1(10) = 1414
        SGYVal1(11) = 1453
        SGYVal1(12) = 1493
        SGYVal1(13) = 1530
        SGYVal1(14) = 1558
        SGYVal1(15) = 1590
        SGYVal1(16) = 1617
        SGYVal1(17) = 1643
        SGYVal1(18) = 1677
        SGYVal1(19) = 1710
        SGYVal1(20) = 1750
        SGYVal1(21) = 1828
        SGYVal1(22) = 1899
        SGYVal1(23) = 1954
        SGYVal1(24) = 2001
        SGYVal1(25) = 2077
        SGYVal1(26) = 2139
        SGYVal1(27) = 2187
        SGYVal1(28) = 2232
        SGYVal1(29) = 2269
        SGYVal1(30) = 2324
        SGYVal1(31) = 2411
        SGYVal1(32) = 2470

        SGYVal2(0) = 0 'not used
        SGYVal2(1) = 677
        SGYVal2(2) = 815
        SGYVal2(3) = 987
        SGYVal2(4) = 1076
        SGYVal2(5) = 1174
        SGYVal2(6) = 1326
        SGYVal2(7) = 1459
        SGYVal2(8) = 1568
        SGYVal2(9) = 1664
        SGYVal2(10) = 1747
        SGYVal2(11) = 1813
        SGYVal2(12) = 1886
        SGYVal2(13) = 1949
        SGYVal2(14) = 1999
        SGYVal2(15) = 2054
        SGYVal2(16) = 2103
        SGYVal2(17) = 2146
        SGYVal2(18) = 2209
        SGYVal2(19) = 2267
        SGYVal2(20) = 2338
        SGYVal2(21) = 2476
        SGYVal2(22) = 2597
        SGYVal2(23) = 2692
        SGYVal2(24) = 2774
        SGYVal2(25) = 2906
        SGYVal2(26) = 3014
        SGYVal2(27) = 3099
        SGYVal2(28) = 3178
        SGYVal2(29) = 3242
        SGYVal2(30) = 3341
        SGYVal2(31) = 3493
        SGYVal2(32) = 3600

        'These two arrays apply for same particle diameter particle size as mod above
        DiaParticleX(0) = 0 'not used
        DiaParticleX(1) = 4119
        DiaParticleX(2) = 4075
        DiaParticleX(3) = 4017
        DiaParticleX(4) = 3935
        DiaParticleX(5) = 3829
        DiaParticleX(6) = 3679
        DiaParticleX(7) = 3455
        DiaParticleX(8) = 3287
        DiaParticleX(9) = 3075
        DiaParticleX(10) = 2773
        DiaParticleX(11) = 2323
        DiaParticleX(12) = 2203
        DiaParticleX(13) = 2073
        DiaParticleX(14) = 1925
        DiaParticleX(15) = 1759
        DiaParticleX(16) = 1569
        DiaParticleX(17) = 1357
        DiaParticleX(18) = 1105
        DiaParticleX(19) = 815
        DiaParticleX(20) = 473

        'Finding intersection 


        XValtoReturn = 326

        ' Indx comes from FindIndexJustAfterSingle, and K = Indx - 1 is the lower end of the
        ' bracket; forcing 1 up to 2 keeps K at least 1, so the unused slot 0 never enters an
        ' interpolation.
        Indx = CommonNumbers.FindIndexJustAfterSingle(LocalPipeDiaMeters, Dia, 36, False)
        If Indx = 1 Then Indx = 2
        K = Indx - 1
        YInt = CommonNumbers.Interpolate_Y(LocalPipeDiaMeters, Dia(K), Dia(Indx), DiaYVal(K), DiaYVal(Indx))
        Indx = CommonNumbers.FindIndexJustAfterSingle(LocalParticleSize, PS, 33, False)
        If Indx = 1 Then Indx = 2
        K = Indx - 1
        X1 = CommonNumbers.Interpolate_Y(LocalParticleSize, PS(K), PS(Indx), PSYVal(K), PSYVal(Indx))
        Y1 = CommonNumbers.Interpolate_Y(LocalParticleSize, PS(K), PS(Indx), ParticleYVal(K), ParticleYVal(Indx))
        ' This is the slope of the line from (326, YInt) to the particle point (X1, Y1); for
        ' example, YInt 434, X1 2350 and Y1 2308 give M1 = 1874 / 2024 ≈ 0.926.
        M1 = (Y1 - YInt) / (X1 - XValtoReturn)
        X2 = 3027 'position of total article line at intersect of particle size and SG
        ' Extending the line to x = 3027 gives Y2 = 0.926 × (3027 - 326) + 434 ≈ 2935, which lies
        ' between VSMYVal1(16) = 2848 and VSMYVal1(17) = 3060, so the lookup falls between VSMYVal
        ' values 1.5 and 1.4.
        Y2 = M1 * (X2 - XValtoReturn) + YInt

        'now use Y2 to get index into next array to identify intersect of particle line and Vs line
        Indx = CommonNumbers.FindIndexJustAfterInteger(Y2, VSMYVal1, 20, False)
        If Indx = 1 Then Indx = 2
        K = Indx - 1
        ' The chart height Y2 is interpolated onto VSMYVal, so X3 is already a result value, not a
        ' coordinate; Y3 and X4 only copy it.
        X3 = CommonNumbers.Interpolate_Y(Y2, VSMYVal1(K), VSMYVal1(Indx), VSMYVal(K), VSMYVal(Indx))
        Y3 = X3
        X4 = X3 ' set x3 because if there is no intersect can use x3 as min.
        'Having the particle line intersect with the Vs line - go horizontally to SG line
        'Must now find the intersect point of the SG line
        If NearRealNumbers(LocalParticleSG, 2.65, 0.99999) Then
            ' When NearRealNumbers treats the gravity as 2.65, the SG stage is skipped and the
            ' first-stage value is returned.
            GetVSMFromNomograph = Y3
        Else
            ' For any other gravity, a second line is pivoted at (326, Y2), using the height just
            ' found, drawn through the SG-curve point, and extended again to x = 3027.
            Indx = CommonNumbers.FindIndexJustAfterSingle(LocalParticleSG, SGX, 32, False)
            If Indx = 1 Then Indx = 2
            K = Indx - 1
            X1 = CommonNumbers.Interpolate_Y(LocalParticleSG, SGX(K), SGX(Indx), SGYVal1(K), SGYVal1(Indx))
            Y1 = CommonNumbers.Interpolate_Y(LocalParticleSG, SGX(K), SGX(Indx), SGYVal2(K), SGYVal2(Indx))
            M1 = (Y1 - Y2) / (X1 - XValtoReturn)
            X3 = 3027
            ' Y2 is overwritten with the new height, because the first-stage height is no longer
            ' needed once the slope has been formed.
            Y2 = M1 * (X3 - XValtoReturn) + Y2

            'now use Y2 to get index into next array to identify intersect of particle line and Vs line
            Indx = CommonNumbers.FindIndexJustAfterInteger(Y2, DiaParticleX, 20, True)
            If Indx = 1 Then Indx = 2
            K = Indx - 1
            ' The new height is matched against the descending DiaParticleX heights, the only
            ' search given True, and mapped onto the same VSMYVal scale.
            X3 = CommonNumbers.Interpolate_Y(Y2, DiaParticleX(K), DiaParticleX(Indx), VSMYVal(K), VSMYVal(Indx))
            GetVSMFromNomograph = X3
        End If
    End Function

    ''' <summary>
    ''' Adds each leg's flow magnitude when the sign stored in LegsAtJctSigned matches the sign of
    ''' its FlowLeg and subtracts it otherwise, then returns the absolute net as the junction's
    ''' imbalance.
    ''' </summary>
    Private Function SumFlowAtJct(ByRef JctIndex As Integer) As Single
        Dim J As Integer
        Dim BranchNumSigned As Integer
        Dim LegType As Integer


        SumFlowAtJct = 0.0#
        For J = 1 To JctObj(JctIndex).NumLegsAtJct
            BranchNumSigned = JctObj(JctIndex).LegsAtJctSigned(J)
            With SolverLegObj(Math.Abs(BranchNumSigned))
                ' For example, leg +3 carrying 5 adds 5 and leg -4 carrying 5 subtracts 5, giving
                ' 0; a leg with zero flow has Math.Sign 0, falls to the subtract branch, and
                ' subtracts 0.
                If Math.Sign(BranchNumSigned) = Math.Sign(.FlowLeg) Then
                    SumFlowAtJct = SumFlowAtJct + Math.Abs(.FlowLeg)
                Else
                    SumFlowAtJct = SumFlowAtJct - Math.Abs(.FlowLeg)
                End If
            End With
        Next
        ' Taking the absolute value drops the direction of any imbalance, so callers see only its
        ' size.
        SumFlowAtJct = Math.Abs(SumFlowAtJct)

    End Function

    ''' <summary>
    ''' Queues one warning per junction pump whose parent junction's JPump has
    ''' TransWarnFlag_StandPumpCurveReverseFlow set; steady analyses and a zero count in
    ''' NumberOfComponentTypes(17) return at once.
    ''' </summary>
    Private Sub CheckPumpBackFlow()
        Dim JctIndex As Integer
        Dim JctNum As Integer
        Dim JCTPumpFlag As Boolean
        Dim J As Integer
        If EXE_Mode Then
            ' In EXE_Mode, any runtime error below is skipped and execution continues with the
            ' next statement.
            On Error Resume Next
        End If
        'If not modeling transients quit
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub
        If NumberOfComponentTypes(17) = 0 Then Exit Sub

        For JctIndex = 1 To NumberOfComponentTypes(17)
            With JctPump(JctIndex).JPump
                ' The flag is read from the parent junction's JPump through ParentJctIndex, not
                ' from the JctPump entry itself, and JCTPumpFlag is reset on each pass.
                JctNum = .ParentJctIndex
                JCTPumpFlag = False

                If JctObj(JctNum).JPump.TransWarnFlag_StandPumpCurveReverseFlow Then
                    JCTPumpFlag = True
                End If
            End With
            If JCTPumpFlag Then ' add reporting
                Dim messageParts As New List(Of String)
                With JctObj(JctNum)
                    messageParts.Add(.NumberAndName(False, 1, True))
                End With

                ' The junction's number-and-name text goes into the message list, and its Number
                ' is passed alongside it.
                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpBackwardsFlowUnrelialeHeadData, messageParts, JctObj(JctNum).Number, False)
            End If
        Next JctIndex
    End Sub
End Module

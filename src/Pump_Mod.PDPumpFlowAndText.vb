' Builds the fixed lookup tables used for pump corrections, turns pump option indices into display
' text, and compares two pumps' head or efficiency curves at sampled flows. It also computes the
' pulsating delivery of a positive displacement pump from a crank angle.
' GetPDPumpPeriodicFlowUsingAngle reads and advances the shared PD_PrimeAngleRadiansSolver on a
' pump object, so later flow calls depend on where that angle was left. GetPDPumpAngleToMatchFlow
' sets that same angle so the pulsed flow starts at a given steady value. SetStaticConstants must
' run before GetCE or any other reader of the tables.
Partial Module Pump_Mod

    ''' <summary>
    ''' Each ReDim below discards the earlier contents of these module arrays, so calling this again
    ''' rebuilds the same tables. Entries start at index 1 and index 0 stays unused. Each Num* count
    ''' must equal the number of entries filled in, because lookups loop from 1 up to that count.
    ''' </summary>
    Private Sub SetStaticConstants()

        'number of entries for each library
        NumDHData = 12
        NumViscData = 19
        NumCQData = 12
        NumCHData = 13
        NumCEData = 12

        ' DHData and ViscData hold, for each entry, two points (middle index 1 or 2), each as an
        ' x,y pair (last index 1 or 2). The matching *Values array holds the scalar for that
        ' entry. CQData and CEData are single curves of x,y pairs, and CHData holds four curves
        ' (middle index 1 to 4) of 13 points each.
        ReDim DHData(NumDHData, 2, 2)
        ReDim DHValues(NumDHData)
        ReDim ViscData(NumViscData, 2, 2)
        ReDim ViscValues(NumViscData)
        ReDim CQData(NumCQData, 2)
        ReDim CHData(NumCHData, 4, 2)
        ReDim CEData(NumCEData, 2)

        '=====================================
        DHValues(1) = 15
        ' Each entry sets its scalar in DHValues and then its two points. The scalars rise from
        ' entry 1 to entry 12.
        DHData(1, 1, 1) = 2
        DHData(1, 1, 2) = 9.25
        DHData(1, 2, 1) = 3.51
        DHData(1, 2, 2) = 55.2
        DHValues(2) = 20
        DHData(2, 1, 1) = 2
        DHData(2, 1, 2) = 11.5
        DHData(2, 2, 1) = 3.67
        DHData(2, 2, 2) = 61.8
        DHValues(3) = 30
        DHData(3, 1, 1) = 2
        DHData(3, 1, 2) = 14
        DHData(3, 2, 1) = 3.85
        DHData(3, 2, 2) = 69.9
        DHValues(4) = 40
        DHData(4, 1, 1) = 2
        DHData(4, 1, 2) = 15.8
        DHData(4, 2, 1) = 4
        DHData(4, 2, 2) = 76.2
        DHValues(5) = 60
        DHData(5, 1, 1) = 2
        DHData(5, 1, 2) = 18.7
        DHData(5, 2, 1) = 4
        DHData(5, 2, 2) = 79.3
        DHValues(6) = 80
        DHData(6, 1, 1) = 2
        DHData(6, 1, 2) = 20.5
        DHData(6, 2, 1) = 4
        DHData(6, 2, 2) = 81
        DHValues(7) = 100
        DHData(7, 1, 1) = 2
        DHData(7, 1, 2) = 22.3
        DHData(7, 2, 1) = 4
        DHData(7, 2, 2) = 82.9
        DHValues(8) = 150
        DHData(8, 1, 1) = 2
        DHData(8, 1, 2) = 24.8
        DHData(8, 2, 1) = 4
        DHData(8, 2, 2) = 85.1
        DHValues(9) = 200
        DHData(9, 1, 1) = 2
        DHData(9, 1, 2) = 26.5
        DHData(9, 2, 1) = 4
        DHData(9, 2, 2) = 87.2
        DHValues(10) = 300
        DHData(10, 1, 1) = 2
        DHData(10, 1, 2) = 29.3
        DHData(10, 2, 1) = 4
        DHData(10, 2, 2) = 89.7
        DHValues(11) = 400
        DHData(11, 1, 1) = 2
        DHData(11, 1, 2) = 31.2
        DHData(11, 2, 1) = 4
        DHData(11, 2, 2) = 91.8
        DHValues(12) = 600
        DHData(12, 1, 1) = 2
        DHData(12, 1, 2) = 33.7
        DHData(12, 2, 1) = 4
        DHData(12, 2, 2) = 94.3

        '=====================================
        ViscValues(1) = 4.3
        ' The same layout as the DH block. ViscValues rises with the entry number, and the first x
        ' coordinate rises with it too.
        ViscData(1, 1, 1) = 2
        ViscData(1, 1, 2) = 81.8
        ViscData(1, 2, 1) = 2.588
        ViscData(1, 2, 2) = 10.5
        ViscValues(2) = 10
        ViscData(2, 1, 1) = 2.0547
        ViscData(2, 1, 2) = 100
        ViscData(2, 2, 1) = 2.771
        ViscData(2, 2, 2) = 10.5
        ViscValues(3) = 15
        ViscData(3, 1, 1) = 2.139
        ViscData(3, 1, 2) = 100
        ViscData(3, 2, 1) = 2.86
        ViscData(3, 2, 2) = 10.5
        ViscValues(4) = 20
        ViscData(4, 1, 1) = 2.198
        ViscData(4, 1, 2) = 100
        ViscData(4, 2, 1) = 2.916
        ViscData(4, 2, 2) = 10.5
        ViscValues(5) = 32
        ViscData(5, 1, 1) = 2.304
        ViscData(5, 1, 2) = 100
        ViscData(5, 2, 1) = 3.02
        ViscData(5, 2, 2) = 10.5
        ViscValues(6) = 43
        ViscData(6, 1, 1) = 2.366
        ViscData(6, 1, 2) = 100
        ViscData(6, 2, 1) = 3.08
        ViscData(6, 2, 2) = 10.5
        ViscValues(7) = 65
        ViscData(7, 1, 1) = 2.459
        ViscData(7, 1, 2) = 100
        ViscData(7, 2, 1) = 3.18
        ViscData(7, 2, 2) = 10.5
        ViscValues(8) = 88
        ViscData(8, 1, 1) = 2.52
        ViscData(8, 1, 2) = 100
        ViscData(8, 2, 1) = 3.24
        ViscData(8, 2, 2) = 10.5
        ViscValues(9) = 132
        ViscData(9, 1, 1) = 2.604
        ViscData(9, 1, 2) = 100
        ViscData(9, 2, 1) = 3.33
        ViscData(9, 2, 2) = 10.5
        ViscValues(10) = 176
        ViscData(10, 1, 1) = 2.663
        ViscData(10, 1, 2) = 100
        ViscData(10, 2, 1) = 3.39
        ViscData(10, 2, 2) = 10.5
        ViscValues(11) = 220
        ViscData(11, 1, 1) = 2.711
        ViscData(11, 1, 2) = 100
        ViscData(11, 2, 1) = 3.44
        ViscData(11, 2, 2) = 10.5
        ViscValues(12) = 330
        ViscData(12, 1, 1) = 2.798
        ViscData(12, 1, 2) = 100
        ViscData(12, 2, 1) = 3.53
        ViscData(12, 2, 2) = 10.5
        ViscValues(13) = 440
        ViscData(13, 1, 1) = 2.857
        ViscData(13, 1, 2) = 100
        ViscData(13, 2, 1) = 3.6
        ViscData(13, 2, 2) = 10.5
        ViscValues(14) = 660
        ViscData(14, 1, 1) = 2.944
        ViscData(14, 1, 2) = 100
        ViscData(14, 2, 1) = 3.68
        ViscData(14, 2, 2) = 10.5
        ViscValues(15) = 880
        ViscData(15, 1, 1) = 3.01
        ViscData(15, 1, 2) = 100
        ViscData(15, 2, 1) = 3.74
        ViscData(15, 2, 2) = 10.5
        ViscValues(16) = 1320
        ViscData(16, 1, 1) = 3.1
        ViscData(16, 1, 2) = 100
        ViscData(16, 2, 1) = 3.83
        ViscData(16, 2, 2) = 10.5
        ViscValues(17) = 1760
        ViscData(17, 1, 1) = 3.16
        ViscData(17, 1, 2) = 100
        ViscData(17, 2, 1) = 3.89
        ViscData(17, 2, 2) = 10.5
        ViscValues(18) = 2200
        ViscData(18, 1, 1) = 3.21
        ViscData(18, 1, 2) = 100
        ViscData(18, 2, 1) = 3.94
        ViscData(18, 2, 2) = 10.5
        ViscValues(19) = 3300
        ViscData(19, 1, 1) = 3.29
        ViscData(19, 1, 2) = 100
        ViscData(19, 2, 1) = 4.02
        ViscData(19, 2, 2) = 12

        '=====================================
        CQData(1, 1) = 2.808
        ' One curve of 12 points, with x ascending and y falling from 100.
        CQData(1, 2) = 100
        CQData(2, 1) = 2.917
        CQData(2, 2) = 99.4625
        CQData(3, 1) = 3.01
        CQData(3, 2) = 98.325
        CQData(4, 1) = 3.12
        CQData(4, 2) = 95.8875
        CQData(5, 1) = 3.21
        CQData(5, 2) = 92.475
        CQData(6, 1) = 3.29
        CQData(6, 2) = 88.25
        CQData(7, 1) = 3.36
        CQData(7, 2) = 83.5375
        CQData(8, 1) = 3.43
        CQData(8, 2) = 78.0125
        CQData(9, 1) = 3.49
        CQData(9, 2) = 72.4875
        CQData(10, 1) = 3.54
        CQData(10, 2) = 66.8
        CQData(11, 1) = 3.58
        CQData(11, 2) = 61.6
        CQData(12, 1) = 3.64
        CQData(12, 2) = 54.6125

        '=====================================
        CHData(1, 1, 1) = 2
        ' First of four CHData curves. Every curve starts at y = 100 and has x ascending.
        CHData(1, 1, 2) = 100
        CHData(2, 1, 1) = 2.2
        CHData(2, 1, 2) = 100
        CHData(3, 1, 1) = 2.49
        CHData(3, 1, 2) = 100
        CHData(4, 1, 1) = 2.65
        CHData(4, 1, 2) = 99.3
        CHData(5, 1, 1) = 2.78
        CHData(5, 1, 2) = 98.9
        CHData(6, 1, 1) = 2.88
        CHData(6, 1, 2) = 98.7
        CHData(7, 1, 1) = 3.01
        CHData(7, 1, 2) = 97.4
        CHData(8, 1, 1) = 3.14
        CHData(8, 1, 2) = 96
        CHData(9, 1, 1) = 3.26
        CHData(9, 1, 2) = 93.7
        CHData(10, 1, 1) = 3.37
        CHData(10, 1, 2) = 90.5
        CHData(11, 1, 1) = 3.46
        CHData(11, 1, 2) = 86.6
        CHData(12, 1, 1) = 3.54
        CHData(12, 1, 2) = 82.5
        CHData(13, 1, 1) = 3.63
        CHData(13, 1, 2) = 77.5

        ' Second CHData curve, filled in the same point order as the first.
        CHData(1, 2, 1) = 2
        CHData(1, 2, 2) = 100
        CHData(2, 2, 1) = 2.1
        CHData(2, 2, 2) = 100
        CHData(3, 2, 1) = 2.2
        CHData(3, 2, 2) = 100
        CHData(4, 2, 1) = 2.4
        CHData(4, 2, 2) = 100
        CHData(5, 2, 1) = 2.73
        CHData(5, 2, 2) = 98.5
        CHData(6, 2, 1) = 2.91
        CHData(6, 2, 2) = 97
        CHData(7, 2, 1) = 3.07
        CHData(7, 2, 2) = 95.4
        CHData(8, 2, 1) = 3.2
        CHData(8, 2, 2) = 92.9
        CHData(9, 2, 1) = 3.32
        CHData(9, 2, 2) = 89.2
        CHData(10, 2, 1) = 3.4
        CHData(10, 2, 2) = 85.5
        CHData(11, 2, 1) = 3.51
        CHData(11, 2, 2) = 80
        CHData(12, 2, 1) = 3.57
        CHData(12, 2, 2) = 76.7
        CHData(13, 2, 1) = 3.63
        CHData(13, 2, 2) = 72.6

        ' Third CHData curve. Points 3 and 4 share the same x, so a search over this curve meets a
        ' zero-width interval there.
        CHData(1, 3, 1) = 2
        CHData(1, 3, 2) = 100
        CHData(2, 3, 1) = 2.1
        CHData(2, 3, 2) = 100
        CHData(3, 3, 1) = 2.385
        CHData(3, 3, 2) = 100
        CHData(4, 3, 1) = 2.385
        CHData(4, 3, 2) = 100
        CHData(5, 3, 1) = 2.623
        CHData(5, 3, 2) = 98.375
        CHData(6, 3, 1) = 2.81
        CHData(6, 3, 2) = 96.9125
        CHData(7, 3, 1) = 2.976
        CHData(7, 3, 2) = 94.8
        CHData(8, 3, 1) = 3.14
        CHData(8, 3, 2) = 92.2
        CHData(9, 3, 1) = 3.27
        CHData(9, 3, 2) = 88.625
        CHData(10, 3, 1) = 3.38
        CHData(10, 3, 2) = 84.075
        CHData(11, 3, 1) = 3.48
        CHData(11, 3, 2) = 78.7125
        CHData(12, 3, 1) = 3.55
        CHData(12, 3, 2) = 74.975
        CHData(13, 3, 1) = 3.64
        CHData(13, 3, 2) = 68.8

        ' Fourth CHData curve. Unlike the others, its first x is above 2.
        CHData(1, 4, 1) = 2.19
        CHData(1, 4, 2) = 100
        CHData(2, 4, 1) = 2.32
        CHData(2, 4, 2) = 99.1
        CHData(3, 4, 1) = 2.43
        CHData(3, 4, 2) = 98.3
        CHData(4, 4, 1) = 2.58
        CHData(4, 4, 2) = 97.5
        CHData(5, 4, 1) = 2.7
        CHData(5, 4, 2) = 96
        CHData(6, 4, 1) = 2.82
        CHData(6, 4, 2) = 95
        CHData(7, 4, 1) = 2.92
        CHData(7, 4, 2) = 93.4
        CHData(8, 4, 1) = 3.03
        CHData(8, 4, 2) = 91.3
        CHData(9, 4, 1) = 3.13
        CHData(9, 4, 2) = 89.3
        CHData(10, 4, 1) = 3.24
        CHData(10, 4, 2) = 86.4
        CHData(11, 4, 1) = 3.33
        CHData(11, 4, 2) = 82.3
        CHData(12, 4, 1) = 3.48
        CHData(12, 4, 2) = 74.3
        CHData(13, 4, 1) = 3.63
        CHData(13, 4, 2) = 64.3

        '=====================================
        CEData(1, 1) = 2
        ' Column 1 must stay in ascending order, because GetCE stops at the first x greater than
        ' log10 of the flow. Column 2 is the value GetCE returns, and it falls from 100.
        CEData(1, 2) = 100
        CEData(2, 1) = 2.176
        CEData(2, 2) = 99
        CEData(3, 1) = 2.301
        CEData(3, 2) = 97.5
        CEData(4, 1) = 2.477
        CEData(4, 2) = 94.1
        CEData(5, 1) = 2.602
        CEData(5, 2) = 90.2
        CEData(6, 1) = 2.699
        CEData(6, 2) = 87.2
        CEData(7, 1) = 2.778
        CEData(7, 2) = 83.4
        CEData(8, 1) = 2.903
        CEData(8, 2) = 77.9
        CEData(9, 1) = 3
        CEData(9, 2) = 72.5
        CEData(10, 1) = 3.176
        CEData(10, 2) = 60
        CEData(11, 1) = 3.301
        CEData(11, 2) = 48.5
        CEData(12, 1) = 3.477
        CEData(12, 2) = 28.8
    End Sub

    ''' <summary>
    ''' Looks up CE from the CEData curve using log10 of the viscous flow as x. Results start at 100
    ''' at the low end and fall from there. The argument is passed ByRef but is not changed.
    ''' </summary>
    Friend Function GetCE(ByRef ViscousFlow As Single) As Single
        Dim LowValue As Integer, HighValue As Integer, ViscLog As Single, DataIndex As Integer

        'if no viscous flow, then return 100 (no correction)
        If ViscousFlow = 0 Then Return 100

        'using log graph, interpolate to get visc flow -> CE
        ViscLog = log10(ViscousFlow)
        ' Linear scan that leaves DataIndex on the first point whose x is greater than ViscLog. If
        ' ViscLog is at or above every x, the scan ends at NumCEData + 1. For example, ViscousFlow
        ' = 1000 gives ViscLog = 3, which equals CEData(9,1) but is not below it, so DataIndex
        ' becomes 10.
        DataIndex = 1
        Do
            If ViscLog < CEData(DataIndex, 1) Then Exit Do
            DataIndex = DataIndex + 1
            If (DataIndex > NumCEData) Then Exit Do
        Loop
        'log(viscous flow) is lower than lowest value on CE graph
        If DataIndex = 1 Then Return 100
        ' For DataIndex = 2, this is the same pair the Else branch would pick. It is kept so the
        ' low end always brackets points 1 and 2.
        If DataIndex <= 2 Then
            LowValue = 1
            HighValue = 2
        ElseIf DataIndex >= NumCEData Then
            LowValue = NumCEData - 1
            HighValue = NumCEData
        Else
            LowValue = DataIndex - 1
            HighValue = DataIndex
        End If
        ' In the 1000 example, this passes x = 3 with points 9 and 10, that is (3, 72.5) and
        ' (3.176, 60).
        Return Interpolate_Y(ViscLog, CEData(LowValue, 1), CEData(HighValue, 1), CEData(LowValue, 2), CEData(HighValue, 2))
    End Function
    ''' <summary>
    ''' Only indices 0 and 2 have text. Any other index reaches End Function and returns Nothing,
    ''' the String default.
    ''' </summary>
    Friend Function GetSteadyStatePumpCurveText(ByRef Index As Integer) As String
        Select Case Index
            Case 0 : Return "Steady-State Operating Point"
            Case 2 : Return "Best Efficiency Point"
        End Select
    End Function

#Region "Four Quad Data"

    ''' <summary>
    ''' Cases 1 to 26 each give a fixed pair of numbers to BuildFourQuadText, which picks the
    ''' imperial or metric one. Index -1 returns at once, so no quality suffix is added. Cases 0 to
    ''' 26 assign the result instead of returning, so the quality block below can append to it.
    ''' </summary>
    Friend Function GetPumpFourQuadText(ByRef Index As Integer, Optional ByVal ShowQuality As Boolean = False) As String
        Select Case Index
            Case -1 : Return "-None Selected-"
            Case 0 : GetPumpFourQuadText = "-User Specified-"
            Case 1 : GetPumpFourQuadText = BuildFourQuadText("1800", "34.9")
            Case 2 : GetPumpFourQuadText = BuildFourQuadText("7600", "147")
            ' Cases 3 and 26 share the same imperial number. The ", #1" and ", #2" tags tell them
            ' apart only when English units are the default.
            Case 3 : GetPumpFourQuadText = BuildFourQuadText("13500", "261") & If(IsEnglishDefaultUnits(), ", #1", "")
            Case 4 : GetPumpFourQuadText = BuildFourQuadText("810", "15.7")
            Case 5 : GetPumpFourQuadText = BuildFourQuadText("1500", "29.1")
            Case 6 : GetPumpFourQuadText = BuildFourQuadText("1140", "22.1")
            Case 7 : GetPumpFourQuadText = BuildFourQuadText("1320", "25.5")
            Case 8 : GetPumpFourQuadText = BuildFourQuadText("1490", "28.8")
            Case 9 : GetPumpFourQuadText = BuildFourQuadText("1565", "30.3")
            Case 10 : GetPumpFourQuadText = BuildFourQuadText("1935", "37.4")
            Case 11 : GetPumpFourQuadText = BuildFourQuadText("4400", "85.1")
            Case 12 : GetPumpFourQuadText = BuildFourQuadText("2160", "41.8")
            Case 13 : GetPumpFourQuadText = BuildFourQuadText("3300", "64")
            Case 14 : GetPumpFourQuadText = BuildFourQuadText("3725", "71.9")
            Case 15 : GetPumpFourQuadText = BuildFourQuadText("3940", "76.1")
            Case 16 : GetPumpFourQuadText = BuildFourQuadText("5000", "97")
            Case 17 : GetPumpFourQuadText = BuildFourQuadText("5200", "101")
            Case 18 : GetPumpFourQuadText = BuildFourQuadText("6340", "123")
            Case 19 : GetPumpFourQuadText = BuildFourQuadText("6790", "131")
            Case 20 : GetPumpFourQuadText = BuildFourQuadText("6940", "134")
            Case 21 : GetPumpFourQuadText = BuildFourQuadText("8760", "170")
            Case 22 : GetPumpFourQuadText = BuildFourQuadText("1030", "20.0")
            Case 23 : GetPumpFourQuadText = BuildFourQuadText("1700", "32.9")
            Case 24 : GetPumpFourQuadText = BuildFourQuadText("5420", "105")
            Case 25 : GetPumpFourQuadText = BuildFourQuadText("10800", "209.3")
            Case 26 : GetPumpFourQuadText = BuildFourQuadText("13500", "261.6") & If(IsEnglishDefaultUnits(), ", #2", "")
        End Select

        ' Index 0 is excluded here, so "-User Specified-" never gets a suffix. Any other category
        ' value leaves the text unchanged. Because VB's And does not short-circuit,
        ' FourQuadDataStd(Index) is read only when both tests pass, since the Select sits inside
        ' the If.
        If Index > 0 And ShowQuality Then
            Select Case FourQuadDataStd(Index).Category
                Case FourQuadQualityCategory.Preferred : GetPumpFourQuadText &= " - Preferred"
                Case FourQuadQualityCategory.Average : GetPumpFourQuadText &= " - Average"
                Case FourQuadQualityCategory.UseWithCaution : GetPumpFourQuadText &= " - Use With Caution"
            End Select
        End If
    End Function
    ''' <summary>
    ''' For example, ("1800", "34.9") gives "Ns = 1800 gpm units" with English defaults and "Ns =
    ''' 34.9 m3/s units" otherwise.
    ''' </summary>
    Private Function BuildFourQuadText(ByVal ImperialValue As String, ByVal MetricValue As String) As String
        Return "Ns = " + If(IsEnglishDefaultUnits(), ImperialValue + " gpm units", MetricValue + " m3/s units")
    End Function
#End Region

#Region "Pump Model"
    ''' <summary>
    ''' Maps model indices 0 to 7 to labels. Other indices return Nothing.
    ''' </summary>
    Friend Function GetPumpModelText(ByRef Index As Integer) As String
        Select Case Index
            Case 0 : Return "None"
            Case 1 : Return "Speed vs. Time (Standard Pump Curve)"
            Case 2 : Return "Trip With Inertia and No Back Flow or Reverse Speed"
            Case 3 : Return "Trip With Inertia - Four Quadrant"
            Case 4 : Return "Speed vs. Time (Four Quadrant Curve)"
            Case 5 : Return "Startup With Inertia and No Back Flow or Reverse Speed"
            Case 6 : Return "Startup With Inertia - Four Quadrant, Known Motor Torque/Speed"
            Case 7 : Return "No Transient - Four Quadrant"
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Returns -1 when the data type does not apply to the model, otherwise 0 or 1. A combination
    ''' matched by none of the cases below, such as a DataType outside 0 to 3, reaches End Function
    ''' and yields 0, the Integer default.
    ''' </summary>
    Friend Function GetPumpRawDataIndex(ByRef DataType As Integer, ByRef TransientModel As Integer, ByRef TransientType As Integer) As Integer

        '-1 = invalid/none selected
        If TransientModel = 0 Then Return -1

        ' DataType 0 is the only type that returns 1, for models 4 and 6. Models 3 and 7 get 0.
        Select Case DataType
            Case 0
                Select Case TransientModel
                    Case 1, 2, 5 : Return -1
                    Case 3, 7 : Return 0
                    Case 4, 6 : Return 1
                End Select

            Case 1
                Select Case TransientModel
                    Case 2, 3, 5, 6, 7
                        Return -1
                    Case 1, 4
                        Return 0
                End Select

            Case 2
                Select Case TransientModel
                    Case 1, 4, 7
                        Return -1
                    Case 2, 3
                        ' Only here does TransientType matter. For example, DataType 2 with model
                        ' 3 gives 0 when TransientType is 2 and -1 when it is 1.
                        If TransientType >= 2 Then Return 0 Else Return -1
                    Case 5, 6
                        Return 0
                End Select

            Case 3
                Select Case TransientModel
                    Case 1 : Return 0
                    Case Else : Return -1
                End Select
        End Select

    End Function

    '==========================================================================
    'returns TRUE if the two pumps' head data are the same, false if not
    Friend Function PumpConfigurationHeadDataAreSame(ByVal JctIndexPump1 As Integer, ByVal JctIndexPump2 As Integer,
                                                     ByVal mdotOperation As Double, Optional ByVal NumPointsToCheck As Integer = 12) As Boolean

        Dim Pump1Head As Double, Pump2Head As Double
        Dim mdotCheck As Double, j As Integer

        'check points up to 20% above operating point
        PumpConfigurationHeadDataAreSame = True

        ' Samples evenly spaced flows ending at 1.2 times mdotOperation. With mdotOperation = 10
        ' and 12 points, the checks run at 1, 2, ... 12. If NumPointsToCheck is 0 or less, the
        ' loop never runs and the result stays True.
        For j = 1 To NumPointsToCheck
            mdotCheck = mdotOperation * 1.2 * j / NumPointsToCheck
            Pump1Head = PumpDP(JctIndexPump1, mdotCheck, False, False, -1, False, False)
            Pump2Head = PumpDP(JctIndexPump2, mdotCheck, False, False, -1, False, False)
            ' The first sampled flow where the heads differ beyond the 0.999 argument to
            ' NearRealNumbers ends the check with False. Later points are not evaluated.
            If Not NearRealNumbers(Pump1Head, Pump2Head, 0.999) Then
                'these do NOT have the same curve
                PumpConfigurationHeadDataAreSame = False
                Exit Function
            End If
        Next j

    End Function

    '==========================================================================
    'returns TRUE if the two pumps' efficiency data are the same, false if not
    Friend Function PumpConfigurationEfficiencyDataAreSame(ByRef JctIndexPump1 As Integer, ByRef JctIndexPump2 As Integer,
                                                           ByRef mdotOperation As Double, Optional ByRef NumPointsToCheck As Integer = 12) As Boolean

        Dim Pump1Efficiency As Double, Pump2Efficiency As Double
        Dim mdotCheck As Double, j As Integer

        'check points up to 20% above operating point
        PumpConfigurationEfficiencyDataAreSame = True

        ' Uses the same sampling as the head comparison, but reads each pump's efficiency through
        ' its JPump object instead of PumpDP. All ByRef arguments are only read.
        For j = 1 To NumPointsToCheck
            mdotCheck = mdotOperation * 1.2 * j / NumPointsToCheck
            Pump1Efficiency = JctObj(JctIndexPump1).JPump.GetPumpEfficiency(mdotCheck, True)
            Pump2Efficiency = JctObj(JctIndexPump2).JPump.GetPumpEfficiency(mdotCheck, True)
            If Not NearRealNumbers(Pump1Efficiency, Pump2Efficiency, 0.999) Then
                'these do NOT have the same curve
                PumpConfigurationEfficiencyDataAreSame = False
                Exit Function
            End If
        Next j

    End Function

#Region "PD Pump Functions - Used for Set and Solved Version"

    ''' <summary>
    ''' Returns the total delivery of three heads, each a positive half-sine, at a time within the
    ''' crank cycle. The head count, design flow and speed are fixed locals here rather than read
    ''' from the junction. The function has no declared return type, so the Single result comes back
    ''' as Object.
    ''' </summary>
    Friend Function GetPDPumpInstantFlow(ByRef JctIndex As Integer, ByVal CurrentTime As Single)

        Dim SingleCompressionVolumeInstant As Single, MaxSinChangeCompressionRadians As Single, InstantCompressionCycleTimeMin As Single
        Dim InstantCompressionTimeMin As Single, InstantCompressionRadians As Single, InstantSin As Single, InstantFlow As Single
        Dim CompressionNumber As Integer
        Dim NumHeads As Integer = 3
        Dim DesignFlow As Single = 34.94854
        Dim OperatingRPM As Single = 250

        ' Peak per head is DesignFlow * pi / NumHeads. A positive half-sine averages 1/pi over a
        ' full cycle, so each head averages DesignFlow / NumHeads and the heads together average
        ' DesignFlow.
        SingleCompressionVolumeInstant = DesignFlow * 3.1415927 / NumHeads
        MaxSinChangeCompressionRadians = (2 * 3.1415927) / NumHeads
        ' 60 / 250 = 0.24 is the length of one revolution in minutes, so CurrentTime must be in
        ' minutes for the phase to line up.
        InstantCompressionCycleTimeMin = 60.0 / OperatingRPM 'single cycle for any one piston or plunger
        ' Mod keeps only the position inside the current revolution. For example, CurrentTime 0.3
        ' gives 0.06, a quarter of the cycle, which is pi/2 radians.
        InstantCompressionTimeMin = CurrentTime Mod InstantCompressionCycleTimeMin 'current point in the cycle
        InstantFlow = 0

        For CompressionNumber = 1 To NumHeads
            InstantCompressionRadians = 2 * InstantCompressionTimeMin * 3.1415927 / InstantCompressionCycleTimeMin
            ' Heads are spaced 2*pi/NumHeads apart. At pi/2, head 1 has sin = 1, while heads 2 and
            ' 3 sit at 7pi/6 and 11pi/6 with sin = -0.5, so only head 1 delivers.
            If CompressionNumber > 1 Then InstantCompressionRadians = InstantCompressionRadians + (CompressionNumber - 1) * MaxSinChangeCompressionRadians
            If InstantCompressionRadians > 2 * 3.1415927 Then InstantCompressionRadians = InstantCompressionRadians - 2 * 3.1415927 'since is a sin cycle

            'only the positive hump of the sine gives flow
            InstantSin = Math.Sin(InstantCompressionRadians)
            If InstantSin > 0 Then InstantFlow = InstantFlow + SingleCompressionVolumeInstant * InstantSin
        Next CompressionNumber
        ' Each term added is positive, so the total is never negative. The test only turns an
        ' all-zero result into a plain 0.
        If InstantFlow > 0 Then Return InstantFlow Else Return 0

    End Function
    ''' <summary>
    ''' Returns the pump's flow at its current PD_PrimeAngleRadiansSolver, choosing the formula from
    ''' PD_FlowrateType. Type 1 uses the design-flow sine model, and every other value uses the
    ''' crank geometry. The flow is computed before any angle update, so it belongs to the angle at
    ''' the start of the step.
    ''' </summary>
    Friend Function GetPDPumpPeriodicFlowUsingAngle(ByRef JctIndex As Integer, ByVal UpdatePrimeAngle As Boolean) As Single

        With JctObj(JctIndex).JPump

            ' The simple model scales flow by SpeedSolver alone and ignores PD_SpeedRPM. The
            ' detailed model uses PD_SpeedRPM times SpeedSolver as the crank speed.
            If .PD_FlowrateType = 1 Then
                GetPDPumpPeriodicFlowUsingAngle = GetPDPumpPeriodicFlowUsingAngleSimple(.DesignFlowHead, .PD_NumHeads, .PD_PrimeAngleRadiansSolver, .SpeedSolver)

            Else
                'detailed method
                GetPDPumpPeriodicFlowUsingAngle = GetPDPumpPeriodicFlowUsingAngleDetailed(.PD_NumHeads, .PD_BoreFeet, .PD_StrokeFeet, .PD_RodLengthFeet, .PD_SpeedRPM, .PD_PrimeAngleRadiansSolver, .SpeedSolver)
            End If
        End With

        If UpdatePrimeAngle Then
            'advance the prime angle by one time step
            With JctObj(JctIndex).JPump
                ' The step adds revolutions per time step times 2*pi. For example, 250 RPM at
                ' SpeedSolver 1 with a 0.012 s step gives 250 * 0.0002 = 0.05 rev, about 0.314
                ' rad.
                .PD_PrimeAngleRadiansSolver = .PD_PrimeAngleRadiansSolver + .PD_SpeedRPM * .SpeedSolver * (ComponentData.TransientControl.TimeStepSeconds / 60) * (2 * 3.1415927)
                ' A single subtraction is enough while one step advances the angle by less than a
                ' full turn. Values above 2*pi would otherwise keep growing.
                If .PD_PrimeAngleRadiansSolver > (2 * 3.1415927) Then
                    .PD_PrimeAngleRadiansSolver = .PD_PrimeAngleRadiansSolver - (2 * 3.1415927)
                End If
            End With
        End If

    End Function
    ''' <summary>
    ''' Sums the delivery of NumHeads cylinders driven by a slider-crank, from the crank angle,
    ''' stroke, rod length and bore. All lengths are in feet, and AngularSpeed is in radians per
    ''' second, so the result is in cubic feet per second.
    ''' </summary>
    Friend Function GetPDPumpPeriodicFlowUsingAngleDetailed(ByRef NumHeads As Integer, ByRef BoreFeet As Single, ByVal StrokeFeet As Single,
                                                   ByVal RodLengthFeet As Single, ByVal OperatingRPM As Single,
                                                   ByRef CurrentPrimeAngle As Single, ByRef CurrentSpeedSolver As Single) As Single

        Dim InstantPumpAngleRadians As Single
        ' Each head lags the one before it by an equal share of a full turn, as in the simple
        ' model.
        Dim MaxSinChangeCompressionRadians As Single = (2 * 3.1415927) / NumHeads
        Dim InstantCompressionRadians As Single, TotalFlow As Single, InstantVelocity As Single
        ' The crank radius is half the stroke. The square root below stays real only while the rod
        ' length exceeds CrankRadius * |sin|, so rod length must be at least half the stroke.
        Dim CrankRadius As Single = StrokeFeet / 2
        ' Converts revolutions per minute, scaled by the solver speed ratio, into radians per
        ' second.
        Dim AngularSpeed As Single = 2 * 3.1415927 * CurrentSpeedSolver * OperatingRPM / 60
        Dim CompressionNumber As Integer

        InstantPumpAngleRadians = CurrentPrimeAngle
        TotalFlow = 0

        ' The velocity below is the time derivative of the piston position r*cos(angle) + sqrt(L^2
        ' - r^2*sin^2(angle)). It is positive mostly where sin is negative, so each head delivers
        ' mainly during the second half of its turn.
        For CompressionNumber = 1 To NumHeads

            If CompressionNumber = 1 Then
                InstantCompressionRadians = InstantPumpAngleRadians
            Else
                InstantCompressionRadians = InstantPumpAngleRadians + (CompressionNumber - 1) * MaxSinChangeCompressionRadians
            End If

            If InstantCompressionRadians > 2 * 3.1415927 Then InstantCompressionRadians = InstantCompressionRadians - 2 * 3.1415927 'since is a sin cycle

            'piston velocity from crank angle, crank radius and rod length
            InstantVelocity = AngularSpeed * (-CrankRadius * Math.Sin(InstantCompressionRadians) -
                              CrankRadius ^ 2 * Math.Sin(InstantCompressionRadians) * Math.Cos(InstantCompressionRadians) /
                              Sqrt(RodLengthFeet ^ 2 - CrankRadius ^ 2 * Math.Sin(InstantCompressionRadians) ^ 2))

            'only positive displacement gives flow
            If InstantVelocity > 0 Then TotalFlow = TotalFlow + InstantVelocity * (BoreFeet ^ 2 * 3.1415927 / 4)

        Next CompressionNumber
        ' A negative velocity means a head is on its return stroke, and those heads were skipped.
        ' The total is therefore zero or positive.
        If TotalFlow > 0 Then Return TotalFlow Else Return 0

    End Function
    ''' <summary>
    ''' The crank is modeled as positive half-sines with peak QDesign * pi / NumHeads, so the
    ''' average over a turn equals DesignFlowHead times CurrentSpeedSolver. For example, three heads
    ''' at angle 0 give sines of 0, 0.866 and -0.866. Only 0.866 counts, so the flow is about 0.907
    ''' * QDesign.
    ''' </summary>
    Friend Function GetPDPumpPeriodicFlowUsingAngleSimple(ByRef DesignFlowHead As Single, ByRef NumHeads As Integer, ByRef CurrentPrimeAngle As Single, ByRef CurrentSpeedSolver As Single) As Single

        Dim QDesign As Single = DesignFlowHead * CurrentSpeedSolver
        Dim InstantPumpAngleRadians As Single = CurrentPrimeAngle
        Dim QMaximumIndividual As Single = QDesign * 3.1415927 / NumHeads
        Dim MaxSinChangeCompressionRadians As Single = (2 * 3.1415927) / NumHeads
        Dim instantCompressionRadians As Single, instantSinCame As Single
        Dim TotalFlow As Single = 0
        Dim CompressionNumber As Integer

        For CompressionNumber = 1 To NumHeads

            If CompressionNumber = 1 Then
                instantCompressionRadians = InstantPumpAngleRadians
            Else
                instantCompressionRadians = InstantPumpAngleRadians + (CompressionNumber - 1) * MaxSinChangeCompressionRadians
            End If

            If instantCompressionRadians > 2 * 3.1415927 Then instantCompressionRadians = instantCompressionRadians - 2 * 3.1415927 'since is a sin cycle
            ' Only heads on the positive half of the sine add flow, as in GetPDPumpInstantFlow.
            instantSinCame = Math.Sin(instantCompressionRadians)

            If instantSinCame > 0 Then TotalFlow = TotalFlow + QMaximumIndividual * instantSinCame
        Next CompressionNumber
        If TotalFlow > 0 Then Return TotalFlow Else Return 0

    End Function

    'finds the prime angle at which the pump flow matches the given steady flow
    Friend Function GetPDPumpAngleToMatchFlow(ByVal JctIndex As Integer, ByVal SteadyFlow As Single) As Single

        ' Steps the prime angle upward by AngleStep while the flow is below the target. After an
        ' overshoot it steps back one step and divides the step by ten. The search stops when the
        ' relative error drops under FlowTolerance, or when an overshoot happens with the step
        ' already at MinAngleStep.
        Dim CurrentFlow As Single
        Dim Converged As Boolean = False
        Dim IterationCount As Integer
        Dim AngleStep As Single = 0.01
        Dim MinAngleStep As Single = 0.000001
        Dim FlowTolerance As Single = 0.000001
        Dim MaxIterations As Integer = 10000

        ' Only junction type 17 is processed. Any other type returns 0 and leaves the pump's angle
        ' untouched.
        If JctObj(JctIndex).JctType = 17 Then
            ' The search always starts from angle 0 and leaves its answer in
            ' PD_PrimeAngleRadiansSolver. Later calls to GetPDPumpPeriodicFlowUsingAngle start
            ' from that angle.
            JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver = 0
            ' With no speed the pulsed flow is zero, so there is no angle to find and 0 is
            ' returned.
            If JctObj(JctIndex).JPump.SpeedSolver <= 0 Then
                GetPDPumpAngleToMatchFlow = 0
            Else
                CurrentFlow = GetPDPumpPeriodicFlowUsingAngle(JctIndex, False)
                ' The relative error divides by SteadyFlow, so the target must be nonzero. If
                ' angle 0 already matches, it is returned without any stepping.
                If Math.Abs((CurrentFlow - SteadyFlow) / SteadyFlow) < FlowTolerance Then
                    GetPDPumpAngleToMatchFlow = JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver
                Else
                    IterationCount = 0
                    Do While Not Converged
                        ' If the search runs out of iterations, the angle is reset to 0 and 0 is
                        ' returned, the same as the start.
                        If IterationCount = MaxIterations Then
                            JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver = 0
                            Return 0
                        End If
                        IterationCount = IterationCount + 1
                        JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver = JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver + AngleStep
                        CurrentFlow = GetPDPumpPeriodicFlowUsingAngle(JctIndex, False)
                        If Math.Abs((CurrentFlow - SteadyFlow) / SteadyFlow) < FlowTolerance Then
                            Converged = True
                        Else
                            ' While still below the target, the search keeps stepping forward at
                            ' the current step size.
                            If CurrentFlow < SteadyFlow Then Continue Do
                            'overshot - step back and refine
                            If AngleStep > MinAngleStep Then
                                ' Returns to the last angle that was below the target before
                                ' shrinking the step. Each refinement therefore starts on the low
                                ' side of the crossing.
                                JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver = JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver - AngleStep
                                AngleStep = AngleStep / 10
                            Else
                                ' No smaller step is allowed, so the current angle, just past the
                                ' crossing, is accepted as the answer.
                                Converged = True
                            End If
                        End If
                    Loop
                    ' The angle is not wrapped into 0 to 2*pi. This does not change the flow
                    ' calculations, because they rely on sine and cosine, which repeat every full
                    ' turn.
                    GetPDPumpAngleToMatchFlow = JctObj(JctIndex).JPump.PD_PrimeAngleRadiansSolver
                End If
            End If
        End If

    End Function

#End Region

#Region "Average Pump Flow"

    ''' <summary>
    ''' Estimates the mean flow over one revolution by averaging the detailed crank model at
    ''' one-degree steps. The result is in the same cubic-feet-per-second units as that model.
    ''' </summary>
    Friend Function GetAveragePDPumpFlow(ByRef NumHeads As Integer, ByRef BoreFeet As Single, ByVal StrokeFeet As Single, ByVal RodLengthFeet As Single, ByVal OperatingRPM As Single,
                                      ByRef CurrentSpeedSolver As Single) As Single

        Dim CompressionSteps As Integer = 1
        Dim AngleDegreesStep As Integer = 1
        Dim CurrentPrimeAngle As Single
        ' With one compression cycle and a 1-degree step, this is 360 samples.
        Dim NumSteps As Integer = (360 * CompressionSteps) / AngleDegreesStep
        Dim stepnum As Integer

        GetAveragePDPumpFlow = 0

        'now step around the perimeter in angle steps
        For stepnum = 1 To NumSteps
            ' The samples run from 1 to 360 degrees, converted to radians. Starting at 1 rather
            ' than 0 is equivalent, because 360 degrees is the same crank position as 0.
            CurrentPrimeAngle = stepnum * AngleDegreesStep * 3.1415927 / 180        'convert degrees to radians
            GetAveragePDPumpFlow = GetAveragePDPumpFlow + GetPDPumpPeriodicFlowUsingAngleDetailed(NumHeads, BoreFeet, StrokeFeet, RodLengthFeet, OperatingRPM,
                                                                       CurrentPrimeAngle, CurrentSpeedSolver)
        Next stepnum
        ' Dividing the sum of the samples by their count gives the mean of the sampled flows.
        GetAveragePDPumpFlow = GetAveragePDPumpFlow / NumSteps      'average value of all steps

    End Function

#End Region

End Module

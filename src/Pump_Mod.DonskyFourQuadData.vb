' Fills three standard four-quadrant pump tables with fixed head and torque factors, each sampled
' at 89 evenly spaced angles around a full circle. The single sub writes into the module-level
' array FourQuadDataStd and touches only elements 1, 2 and 3, leaving any other element as it was.
' Within each element it sets the descriptive fields and the angle grid first, then sizes FH and
' FB, then fills them. That order is required because the spacing and the array size are both read
' from NumAngleIncr. All three tables share the same 88-step grid, so an index means the same
' angle in each of them.
Option Strict Off
Option Explicit On

Imports DevExpress.CodeParser
Imports DevExpress.Utils.Commands.Internal
Imports System.Math
Imports C1.C1Excel
Imports System.Reflection
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.Office.History
Imports DevExpress.Data.Browsing
Imports System.Data.OleDb
Imports DevExpress.XtraCharts
Imports DevExpress.XtraRichEdit.Fields
Imports EGIS
Imports EGIS.ShapeFileLib
Imports EGIS.Projections

Partial Module Pump_Mod

    ''' <summary>
    ''' Overwrites elements 1, 2 and 3 of FourQuadDataStd with fixed tables, in order of rising
    ''' specific speed (0.66, 2.78, 4.94). Each table holds 89 head factors in FH and 89 torque
    ''' factors in FB, at indices 1 to 89. Calling it again resets any edits, since each inner array
    ''' is recreated.
    ''' </summary>
    Friend Sub LoadStandardFourQuadDataIntoArraysDonsky()
        ' FourQuadDataStd must already reach index 3 before this sub runs, because the sub never
        ' sizes it; an index past its upper bound throws at the first With.
        With FourQuadDataStd(1)
            .SpecificSpeed = 0.66
            ' The description repeats the specific speed as literal text, so changing
            ' SpecificSpeed without editing this string leaves the two disagreeing.
            .Description = "Ns = 0.66, Donsky"
            ' This is set before AngleDelta and the ReDim, which both read it; moving it below
            ' them would space and size the table from whatever value the element held before.
            .NumAngleIncr = 88
            ' 360 / 88 = 4.0909... degrees per step. The spacing is derived, so if NumAngleIncr
            ' changes, every FH and FB entry must be re-entered to match or the values land at the
            ' wrong angles.
            .AngleDelta = 360.0 / .NumAngleIncr
            .AngleType = 0
            .ValidDataMinAngle = 0.0
            ' The valid range spans the full circle, so no part of this table falls outside it.
            .ValidDataMaxAngle = 360.0
            .Category = FourQuadQualityCategory.Preferred
            ' Sizing to NumAngleIncr + 1 gives indices 0 to 89. Data sits in 1 to 89, so 89 points
            ' cover 88 intervals from 0 to 360 degrees with both ends present, and index 0 stays
            ' at zero. ReDim without Preserve discards any earlier arrays on this element.
            ReDim .FH(.NumAngleIncr + 1), .FB(.NumAngleIncr + 1)
            Dim uaa As Integer
            ' Head factors. With index 1 at 0 degrees, index i lies at (i - 1) × AngleDelta, so
            ' index 23 is at 90 degrees, index 45 at 180 and index 67 at 270.
            .FH(1) = 0.634
            ' Because 45 degrees is exactly 11 steps of 4.0909, every multiple of 45 degrees lands
            ' on a whole index: indices 1, 12, 23, 34, 45, 56, 67, 78 and 89 map to 0, 45, 90,
            ' 135, 180, 225, 270, 315 and 360 degrees, for FH and FB in all three tables.
            .FH(2) = 0.643
            .FH(3) = 0.646
            .FH(4) = 0.64
            .FH(5) = 0.629
            .FH(6) = 0.613
            .FH(7) = 0.595
            .FH(8) = 0.575
            .FH(9) = 0.552
            .FH(10) = 0.533
            .FH(11) = 0.516
            .FH(12) = 0.505
            .FH(13) = 0.504
            .FH(14) = 0.51
            .FH(15) = 0.512
            .FH(16) = 0.522
            .FH(17) = 0.539
            .FH(18) = 0.559
            .FH(19) = 0.58
            .FH(20) = 0.601
            .FH(21) = 0.63
            .FH(22) = 0.662
            .FH(23) = 0.692
            .FH(24) = 0.722
            .FH(25) = 0.753
            .FH(26) = 0.782
            .FH(27) = 0.808
            .FH(28) = 0.832
            .FH(29) = 0.857
            .FH(30) = 0.879
            .FH(31) = 0.904
            .FH(32) = 0.93
            .FH(33) = 0.959
            .FH(34) = 0.996
            .FH(35) = 1.027
            .FH(36) = 1.06
            .FH(37) = 1.09
            .FH(38) = 1.124
            .FH(39) = 1.165
            .FH(40) = 1.204
            .FH(41) = 1.238
            .FH(42) = 1.258
            .FH(43) = 1.271
            .FH(44) = 1.282
            ' This is the largest head factor in this table, at (45 - 1) × 4.0909 = 180 degrees;
            ' values rise to it from a low of 0.504 at index 13 and fall steadily after it.
            .FH(45) = 1.288
            .FH(46) = 1.281
            .FH(47) = 1.26
            .FH(48) = 1.225
            .FH(49) = 1.172
            .FH(50) = 1.107
            .FH(51) = 1.031
            .FH(52) = 0.942
            .FH(53) = 0.842
            .FH(54) = 0.733
            .FH(55) = 0.617
            ' Index 56 is at (56 - 1) × 4.0909 = 225 degrees. All three tables hold exactly 0.5
            ' there, for both FH and FB.
            .FH(56) = 0.5
            .FH(57) = 0.368
            .FH(58) = 0.24
            .FH(59) = 0.125
            .FH(60) = 0.011
            ' The head factor changes sign between index 60 at 241.4 degrees (0.011) and index 61
            ' at 245.5 degrees (-0.102).
            .FH(61) = -0.102
            .FH(62) = -0.168
            .FH(63) = -0.255
            .FH(64) = -0.342
            .FH(65) = -0.423
            .FH(66) = -0.494
            .FH(67) = -0.556
            .FH(68) = -0.62
            .FH(69) = -0.655
            ' Indices 70 and 71 hold the same value, -0.67, which is the lowest head factor in
            ' this table, at 282.3 and 286.4 degrees.
            .FH(70) = -0.67
            .FH(71) = -0.67
            .FH(72) = -0.66
            .FH(73) = -0.655
            .FH(74) = -0.64
            .FH(75) = -0.6
            .FH(76) = -0.57
            .FH(77) = -0.52
            .FH(78) = -0.47
            .FH(79) = -0.43
            .FH(80) = -0.36
            .FH(81) = -0.275
            .FH(82) = -0.16
            .FH(83) = -0.04
            ' Head turns positive again between index 83 at 335.5 degrees (-0.04) and index 84 at
            ' 339.5 degrees (0.13), then climbs back toward the index 1 value.
            .FH(84) = 0.13
            .FH(85) = 0.295
            .FH(86) = 0.43
            .FH(87) = 0.55
            .FH(88) = 0.62
            ' Same value as index 1, because 360 and 0 degrees are the same angle. If the two ends
            ' differ, the table gives two values for one angle.
            .FH(89) = 0.634

            ' Torque factors on the same angle grid as FH. The 0.5 at index 56 and the matching
            ' ends at indices 1 and 89 hold here too.
            .FB(1) = -0.684
            .FB(2) = -0.547
            .FB(3) = -0.414
            .FB(4) = -0.292
            .FB(5) = -0.187
            .FB(6) = -0.105
            .FB(7) = -0.053
            .FB(8) = -0.012
            ' Torque changes sign between index 8 at 28.6 degrees (-0.012) and index 9 at 32.7
            ' degrees (0.042).
            .FB(9) = 0.042
            .FB(10) = 0.097
            .FB(11) = 0.156
            .FB(12) = 0.227
            .FB(13) = 0.3
            .FB(14) = 0.371
            .FB(15) = 0.444
            .FB(16) = 0.522
            .FB(17) = 0.596
            .FB(18) = 0.672
            .FB(19) = 0.738
            .FB(20) = 0.763
            .FB(21) = 0.797
            .FB(22) = 0.837
            .FB(23) = 0.865
            .FB(24) = 0.883
            ' This is the highest torque factor of the table, 0.886, at (25 - 1) × 4.0909 = 98.2
            ' degrees.
            .FB(25) = 0.886
            .FB(26) = 0.877
            .FB(27) = 0.859
            .FB(28) = 0.838
            .FB(29) = 0.804
            .FB(30) = 0.758
            .FB(31) = 0.703
            .FB(32) = 0.645
            .FB(33) = 0.583
            .FB(34) = 0.52
            .FB(35) = 0.454
            .FB(36) = 0.408
            .FB(37) = 0.37
            .FB(38) = 0.343
            .FB(39) = 0.331
            .FB(40) = 0.329
            .FB(41) = 0.338
            .FB(42) = 0.354
            .FB(43) = 0.372
            .FB(44) = 0.405
            .FB(45) = 0.45
            .FB(46) = 0.486
            .FB(47) = 0.52
            .FB(48) = 0.552
            .FB(49) = 0.579
            .FB(50) = 0.603
            .FB(51) = 0.616
            .FB(52) = 0.617
            .FB(53) = 0.606
            .FB(54) = 0.582
            .FB(55) = 0.546
            .FB(56) = 0.5
            .FB(57) = 0.432
            .FB(58) = 0.36
            .FB(59) = 0.288
            .FB(60) = 0.214
            .FB(61) = 0.123
            .FB(62) = 0.037
            ' Torque turns negative between index 62 at 249.5 degrees (0.037) and index 63 at
            ' 253.6 degrees (-0.053).
            .FB(63) = -0.053
            .FB(64) = -0.161
            .FB(65) = -0.248
            .FB(66) = -0.314
            .FB(67) = -0.372
            .FB(68) = -0.58
            .FB(69) = -0.74
            .FB(70) = -0.88
            .FB(71) = -1.0
            .FB(72) = -1.12
            .FB(73) = -1.25
            .FB(74) = -1.37
            .FB(75) = -1.49
            .FB(76) = -1.59
            .FB(77) = -1.66
            .FB(78) = -1.69
            ' This is the most negative torque factor in this table, at (79 - 1) × 4.0909 = 319.1
            ' degrees, and it sits below both neighbours (-1.69 and -1.65).
            .FB(79) = -1.77
            .FB(80) = -1.65
            .FB(81) = -1.59
            .FB(82) = -1.52
            .FB(83) = -1.42
            .FB(84) = -1.32
            .FB(85) = -1.23
            .FB(86) = -1.1
            .FB(87) = -0.98
            .FB(88) = -0.82
            ' Repeats index 1 so the torque curve closes at 360 degrees.
            .FB(89) = -0.684
        End With

        ' Same grid, angle range and array layout as table 1; only the specific speed, values and
        ' category differ. This table is marked Average, while the other two are Preferred.
        With FourQuadDataStd(2)
            .SpecificSpeed = 2.78
            .Description = "Ns = 2.78, Donsky"
            ' This is kept at 88 to match the other tables; if the counts differed, the same index
            ' would stand for different angles in different tables.
            .NumAngleIncr = 88
            .AngleDelta = 360.0 / .NumAngleIncr
            .AngleType = 0
            .ValidDataMinAngle = 0.0
            .ValidDataMaxAngle = 360.0
            .Category = FourQuadQualityCategory.Average
            ReDim .FH(.NumAngleIncr + 1), .FB(.NumAngleIncr + 1)
            Dim uaa As Integer
            ' Unlike table 1, head starts negative at 0 degrees and turns positive between index 8
            ' at 28.6 degrees (-0.011) and index 9 at 32.7 degrees (0.032).
            .FH(1) = -0.69
            .FH(2) = -0.599
            .FH(3) = -0.512
            .FH(4) = -0.418
            .FH(5) = -0.304
            .FH(6) = -0.181
            .FH(7) = -0.078
            .FH(8) = -0.011
            .FH(9) = 0.032
            .FH(10) = 0.074
            .FH(11) = 0.13
            .FH(12) = 0.19
            .FH(13) = 0.265
            .FH(14) = 0.363
            .FH(15) = 0.461
            .FH(16) = 0.553
            .FH(17) = 0.674
            .FH(18) = 0.848
            .FH(19) = 1.075
            .FH(20) = 1.337
            .FH(21) = 1.629
            .FH(22) = 1.929
            .FH(23) = 2.18
            .FH(24) = 2.334
            .FH(25) = 2.518
            .FH(26) = 2.726
            .FH(27) = 2.863
            .FH(28) = 2.948
            ' This is the peak head factor of this table, 3.026, at (29 - 1) × 4.0909 = 114.5
            ' degrees, well before the 180-degree peak of table 1.
            .FH(29) = 3.026
            .FH(30) = 3.015
            .FH(31) = 2.927
            .FH(32) = 2.873
            .FH(33) = 2.771
            .FH(34) = 2.64
            .FH(35) = 2.497
            .FH(36) = 2.441
            .FH(37) = 2.378
            .FH(38) = 2.336
            .FH(39) = 2.288
            .FH(40) = 2.209
            .FH(41) = 2.162
            .FH(42) = 2.14
            .FH(43) = 2.109
            .FH(44) = 2.054
            .FH(45) = 1.97
            .FH(46) = 1.86
            .FH(47) = 1.735
            .FH(48) = 1.571
            .FH(49) = 1.357
            .FH(50) = 1.157
            .FH(51) = 1.106
            .FH(52) = 0.927
            .FH(53) = 0.846
            .FH(54) = 0.744
            .FH(55) = 0.64
            .FH(56) = 0.5
            .FH(57) = 0.374
            .FH(58) = 0.191
            ' Index 59, at 237.3 degrees, is within 0.001 of zero, and head is negative from index
            ' 60 onward.
            .FH(59) = 0.001
            .FH(60) = -0.19
            .FH(61) = -0.384
            .FH(62) = -0.585
            .FH(63) = -0.786
            .FH(64) = -0.972
            .FH(65) = -1.185
            .FH(66) = -1.372
            .FH(67) = -1.5
            .FH(68) = -1.94
            .FH(69) = -2.16
            .FH(70) = -2.29
            ' Indices 71 and 72 both hold -2.35, the lowest head factor here, at 286.4 and 290.5
            ' degrees.
            .FH(71) = -2.35
            .FH(72) = -2.35
            .FH(73) = -2.23
            .FH(74) = -2.2
            .FH(75) = -2.13
            .FH(76) = -2.05
            .FH(77) = -1.97
            .FH(78) = -1.895
            .FH(79) = -1.81
            .FH(80) = -1.73
            .FH(81) = -1.6
            .FH(82) = -1.42
            .FH(83) = -1.13
            .FH(84) = -0.95
            .FH(85) = -0.93
            .FH(86) = -0.95
            .FH(87) = -1.0
            .FH(88) = -0.92
            ' Repeats index 1, closing the head curve at 360 degrees.
            .FH(89) = -0.69

            ' Torque starts at -1.42 at 0 degrees and passes through exactly 0.0 at index 12,
            ' which is 45 degrees.
            .FB(1) = -1.42
            .FB(2) = -1.328
            .FB(3) = -1.211
            .FB(4) = -1.056
            .FB(5) = -0.87
            .FB(6) = -0.677
            .FB(7) = -0.573
            .FB(8) = -0.518
            .FB(9) = -0.38
            .FB(10) = -0.232
            .FB(11) = -0.16
            .FB(12) = 0.0
            .FB(13) = 0.118
            .FB(14) = 0.308
            .FB(15) = 0.442
            .FB(16) = 0.574
            .FB(17) = 0.739
            .FB(18) = 0.929
            .FB(19) = 1.147
            .FB(20) = 1.37
            .FB(21) = 1.599
            .FB(22) = 1.839
            .FB(23) = 2.08
            .FB(24) = 2.3
            .FB(25) = 2.48
            .FB(26) = 2.63
            ' This is the largest torque factor here, 2.724, at 106.4 degrees; index 28 dips to
            ' 2.687 before index 29 rises again to 2.715.
            .FB(27) = 2.724
            .FB(28) = 2.687
            .FB(29) = 2.715
            .FB(30) = 2.688
            .FB(31) = 2.555
            .FB(32) = 2.434
            .FB(33) = 2.288
            .FB(34) = 2.11
            .FB(35) = 1.948
            .FB(36) = 1.825
            .FB(37) = 1.732
            .FB(38) = 1.644
            .FB(39) = 1.576
            .FB(40) = 1.533
            .FB(41) = 1.522
            .FB(42) = 1.519
            .FB(43) = 1.523
            .FB(44) = 1.523
            .FB(45) = 1.49
            .FB(46) = 1.386
            .FB(47) = 1.223
            .FB(48) = 1.048
            .FB(49) = 0.909
            .FB(50) = 0.814
            .FB(51) = 0.766
            .FB(52) = 0.734
            .FB(53) = 0.678
            .FB(54) = 0.624
            .FB(55) = 0.57
            .FB(56) = 0.5
            .FB(57) = 0.407
            .FB(58) = 0.278
            .FB(59) = 0.146
            ' Torque turns negative between index 60 at 241.4 degrees (0.023) and index 61 at
            ' 245.5 degrees (-0.175).
            .FB(60) = 0.023
            .FB(61) = -0.175
            .FB(62) = -0.379
            .FB(63) = -0.585
            .FB(64) = -0.778
            .FB(65) = -1.008
            .FB(66) = -1.277
            .FB(67) = -1.56
            .FB(68) = -2.07
            .FB(69) = -2.48
            .FB(70) = -2.7
            .FB(71) = -2.77
            ' Indices 72 and 73 both hold -2.8, the lowest torque factor here, at 290.5 and 294.5
            ' degrees.
            .FB(72) = -2.8
            .FB(73) = -2.8
            .FB(74) = -2.76
            .FB(75) = -2.71
            .FB(76) = -2.64
            .FB(77) = -2.54
            .FB(78) = -2.44
            .FB(79) = -2.34
            .FB(80) = -2.24
            .FB(81) = -2.12
            .FB(82) = -2.0
            .FB(83) = -1.94
            .FB(84) = -1.9
            .FB(85) = -1.9
            .FB(86) = -1.85
            .FB(87) = -1.75
            .FB(88) = -1.63
            ' Repeats index 1, closing the torque curve at 360 degrees.
            .FB(89) = -1.42
        End With


        ' Highest specific speed of the three, with the same grid and layout as table 1. Keep the
        ' three elements in this order if callers pick a table by position.
        With FourQuadDataStd(3)
            .SpecificSpeed = 4.94
            .Description = "Ns = 4.94, Donsky"
            .NumAngleIncr = 88
            .AngleDelta = 360.0 / .NumAngleIncr
            .AngleType = 0
            .ValidDataMinAngle = 0.0
            .ValidDataMaxAngle = 360.0
            .Category = FourQuadQualityCategory.Preferred
            ReDim .FH(.NumAngleIncr + 1), .FB(.NumAngleIncr + 1)
            Dim uaa As Integer
            ' Head starts at -2.23 at 0 degrees and turns positive between index 11 at 40.9
            ' degrees (-0.13) and index 12 at 45 degrees (0.055).
            .FH(1) = -2.23
            .FH(2) = -2.0
            .FH(3) = -1.662
            .FH(4) = -1.314
            .FH(5) = -1.089
            .FH(6) = -0.914
            .FH(7) = -0.76
            .FH(8) = -0.601
            .FH(9) = -0.44
            .FH(10) = -0.284
            .FH(11) = -0.13
            .FH(12) = 0.055
            .FH(13) = 0.222
            .FH(14) = 0.357
            .FH(15) = 0.493
            .FH(16) = 0.616
            ' Indices 17 to 19 stay near 0.68, a flat step from 65.5 to 73.6 degrees, before the
            ' climb resumes.
            .FH(17) = 0.675
            .FH(18) = 0.68
            .FH(19) = 0.691
            .FH(20) = 0.752
            .FH(21) = 0.825
            .FH(22) = 0.93
            .FH(23) = 1.08
            .FH(24) = 1.236
            .FH(25) = 1.389
            .FH(26) = 1.548
            .FH(27) = 1.727
            .FH(28) = 1.919
            .FH(29) = 2.066
            .FH(30) = 2.252
            .FH(31) = 2.49
            .FH(32) = 2.727
            .FH(33) = 3.002
            .FH(34) = 3.225
            .FH(35) = 3.355
            .FH(36) = 3.475
            .FH(37) = 3.562
            ' This is the peak head factor of this table, 3.604, at (38 - 1) × 4.0909 = 151.4
            ' degrees.
            .FH(38) = 3.604
            .FH(39) = 3.582
            .FH(40) = 3.54
            .FH(41) = 3.477
            .FH(42) = 3.321
            .FH(43) = 3.148
            .FH(44) = 2.962
            .FH(45) = 2.75
            .FH(46) = 2.542
            .FH(47) = 2.354
            .FH(48) = 2.149
            .FH(49) = 1.909
            .FH(50) = 1.702
            .FH(51) = 1.506
            .FH(52) = 1.31
            .FH(53) = 1.131
            .FH(54) = 0.947
            .FH(55) = 0.737
            .FH(56) = 0.5
            .FH(57) = 0.279
            .FH(58) = 0.082
            ' Head turns negative between index 58 at 233.2 degrees (0.082) and index 59 at 237.3
            ' degrees (-0.112).
            .FH(59) = -0.112
            .FH(60) = -0.3
            .FH(61) = -0.505
            .FH(62) = -0.672
            .FH(63) = -0.797
            .FH(64) = -0.872
            .FH(65) = -0.92
            .FH(66) = -0.949
            .FH(67) = -0.96
            .FH(68) = -1.08
            .FH(69) = -1.3
            .FH(70) = -1.5
            .FH(71) = -1.7
            .FH(72) = -1.89
            .FH(73) = -2.08
            .FH(74) = -2.27
            .FH(75) = -2.47
            .FH(76) = -2.65
            .FH(77) = -2.81
            .FH(78) = -2.95
            .FH(79) = -3.04
            .FH(80) = -3.1
            .FH(81) = -3.15
            ' Indices 82 and 83 both hold -3.17, the lowest head factor here, at 331.4 and 335.5
            ' degrees.
            .FH(82) = -3.17
            .FH(83) = -3.17
            .FH(84) = -3.13
            .FH(85) = -3.07
            .FH(86) = -2.96
            .FH(87) = -2.82
            .FH(88) = -2.59
            ' Repeats index 1, closing the head curve at 360 degrees.
            .FH(89) = -2.23


            ' Torque starts at -2.26 and turns positive between index 12 at 45 degrees (-0.075)
            ' and index 13 at 49.1 degrees (0.052).
            .FB(1) = -2.26
            .FB(2) = -2.061
            .FB(3) = -1.772
            .FB(4) = -1.465
            .FB(5) = -1.253
            .FB(6) = -1.088
            .FB(7) = -0.921
            .FB(8) = -0.789
            .FB(9) = -0.632
            .FB(10) = -0.457
            .FB(11) = -0.3
            .FB(12) = -0.075
            .FB(13) = 0.052
            .FB(14) = 0.234
            .FB(15) = 0.425
            .FB(16) = 0.558
            ' Torque reaches a local high at this index (0.63, 65.5 degrees) and dips to 0.488 at
            ' index 21 (81.8 degrees) before climbing to the main peak.
            .FB(17) = 0.63
            .FB(18) = 0.621
            .FB(19) = 0.546
            .FB(20) = 0.525
            .FB(21) = 0.488
            .FB(22) = 0.512
            .FB(23) = 0.66
            .FB(24) = 0.85
            .FB(25) = 1.014
            .FB(26) = 1.162
            .FB(27) = 1.334
            .FB(28) = 1.512
            .FB(29) = 1.683
            .FB(30) = 1.886
            .FB(31) = 2.105
            .FB(32) = 2.325
            .FB(33) = 2.58
            .FB(34) = 2.77
            .FB(35) = 2.886
            .FB(36) = 2.959
            ' This is the largest torque factor here, 2.979, at (37 - 1) × 4.0909 = 147.3 degrees.
            .FB(37) = 2.979
            .FB(38) = 2.962
            .FB(39) = 2.877
            .FB(40) = 2.713
            .FB(41) = 2.556
            .FB(42) = 2.403
            .FB(43) = 2.237
            .FB(44) = 2.08
            .FB(45) = 1.95
            .FB(46) = 1.826
            .FB(47) = 1.681
            .FB(48) = 1.503
            .FB(49) = 1.301
            .FB(50) = 1.115
            .FB(51) = 0.96
            .FB(52) = 0.84
            .FB(53) = 0.75
            .FB(54) = 0.677
            .FB(55) = 0.604
            .FB(56) = 0.5
            .FB(57) = 0.352
            .FB(58) = 0.161
            ' Torque turns negative between index 58 at 233.2 degrees (0.161) and index 59 at
            ' 237.3 degrees (-0.04).
            .FB(59) = -0.04
            .FB(60) = -0.225
            .FB(61) = -0.403
            .FB(62) = -0.545
            .FB(63) = -0.61
            .FB(64) = -0.662
            .FB(65) = -0.699
            .FB(66) = -0.719
            .FB(67) = -0.73
            .FB(68) = -0.81
            .FB(69) = -1.07
            .FB(70) = -1.36
            .FB(71) = -1.64
            .FB(72) = -1.88
            .FB(73) = -2.08
            .FB(74) = -2.27
            .FB(75) = -2.47
            .FB(76) = -2.65
            .FB(77) = -2.81
            .FB(78) = -2.95
            .FB(79) = -3.04
            .FB(80) = -3.1
            .FB(81) = -3.15
            .FB(82) = -3.17
            ' This is the lowest torque factor here, -3.2, at 335.5 degrees; unlike the head
            ' curve, both index 82 (-3.17) and index 84 (-3.16) lie above it.
            .FB(83) = -3.2
            .FB(84) = -3.16
            .FB(85) = -3.09
            .FB(86) = -2.99
            .FB(87) = -2.86
            .FB(88) = -2.66
            ' Repeats index 1, closing the torque curve at 360 degrees.
            .FB(89) = -2.26
        End With

    End Sub

End Module

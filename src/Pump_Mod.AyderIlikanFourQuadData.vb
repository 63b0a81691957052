' Fills five consecutive entries, 22 through 26, of the shared FourQuadDataStd table with fixed
' four-quadrant characteristic curves, one per specific speed, in ascending order from 0.38 to
' 4.95. Every entry is built the same way: the scalar settings come first, then two arrays sized
' from NumAngleIncr, then 73 FH values and 73 FB values written one at a time. The sub reads no
' input and computes nothing. Its only effect is the state it leaves in the shared table for any
' later code that reads FourQuadDataStd. The table must already be allocated up to at least index
' 26 before the call, and calling the sub again rewrites the same five entries with identical
' numbers.
Option Compare Binary
Imports Microsoft.VisualBasic
Imports System.Math
Imports System
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.SystemColors
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Drawing2D
Imports System.Runtime.Remoting.Messaging
Imports System.Data.OleDb
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports System.Collections.Concurrent
Imports VB = Microsoft.VisualBasic

Partial Module Pump_Mod

#Region "Module Globals"

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Each With block assigns into one array element in place, so the five blocks could run in any
    ''' order, but within a block NumAngleIncr must be set before the ReDim lines that read it. An
    ''' index beyond the table's upper bound raises IndexOutOfRangeException at that block's first
    ''' assignment, and the entries before it stay filled; if the element type is a class, a Nothing
    ''' element raises NullReferenceException instead.
    ''' </summary>
    Friend Sub LoadStandardFourQuadDataIntoArraysAyderIlikan()
        '*************************************************************************************************************
        'Calibration Data SOURCE: "Four-quadrant Characteristics of Centrifugal Pumps", A. C. ALNAK,  IDIL, I. H. ILKAN,
        '   and E. AYDER , Univer-sity of Istanbul, Turkey, Machine Elements and Power Transmission Engineering,
        '   Fourth international 6-8 July 2011 Bled, Slovenia.
        'Sheet Number: 1-15
        'Imported directly into .NET app on 10/15/13
        '*************************************************************************************************************

        With FourQuadDataStd(22) 'Ns=0.38, Ayder, Ilikan et al
            ' SpecificSpeed holds the number and Description repeats it as text; nothing here
            ' derives one from the other, so an edit to one must be copied to the other by hand.
            .SpecificSpeed = 0.38
            .Description = "Ns = 0.38, Ayder, Ilikan et al"
            ' 72 increments of 5 degrees cover exactly 360 degrees, which matches the span from
            ' ValidDataMinAngle 0 to ValidDataMaxAngle 360; changing either number without the
            ' other would stop the grid from ending at 360.
            .NumAngleIncr = 72
            .AngleDelta = 5
            ' AngleType and the other grid settings hold the same values in all five sets; only
            ' SpecificSpeed, Description, Category and the curve values differ between entries.
            .AngleType = 1
            .ValidDataMinAngle = 0
            .ValidDataMaxAngle = 360
            ' Sets 22, 23 and 26 are marked Preferred and sets 24 and 25 are marked Average; the
            ' curves are stored the same way whatever the category.
            .Category = FourQuadQualityCategory.Preferred
            ' ReDim without Preserve discards any earlier array and creates a new one with upper
            ' bound NumAngleIncr + 1 = 73, giving indices 0 to 73; index 0 is never assigned below
            ' and keeps the element type's default, so the samples sit at indices 1 through 73.
            ReDim .FH(.NumAngleIncr + 1)
            ' FB gets the same bounds as FH, so any index k from 1 to 73 that is valid for one
            ' curve is valid for the other.
            ReDim .FB(.NumAngleIncr + 1)
            ' Seventy-two 5-degree steps need 73 points to include both the 0 and the 360 end,
            ' which is why the assignments run from 1 to 73 and not 1 to 72.
            .FH(1) = -0.357
            .FH(2) = -0.288
            .FH(3) = -0.177
            .FH(4) = -0.091
            ' FH changes sign between index 5 (-0.008) and index 6 (0.085) in this set; set 23
            ' crosses at the same step, set 24 crosses between 7 and 8, and sets 25 and 26 cross
            ' between 8 and 9.
            .FH(5) = -0.008
            .FH(6) = 0.085
            .FH(7) = 0.174
            .FH(8) = 0.263
            .FH(9) = 0.41
            ' FH(10) is 0.5 in all five sets, and FB(10) is 0.5 in every set except Ns 0.62, where
            ' it is 0.499.
            .FH(10) = 0.5
            .FH(11) = 0.621
            .FH(12) = 0.722
            .FH(13) = 0.828
            .FH(14) = 0.912
            .FH(15) = 0.955
            .FH(16) = 0.935
            .FH(17) = 0.924
            .FH(18) = 0.964
            ' FH peaks at 1.085 at index 19 in this set; in the later sets the peaks rise to
            ' 1.154, 2.136, 4.0772424 and 4.8143353, growing with specific speed.
            .FH(19) = 1.085
            .FH(20) = 1.078
            .FH(21) = 1.047
            .FH(22) = 1.019
            .FH(23) = 0.976
            .FH(24) = 0.89
            .FH(25) = 0.817
            .FH(26) = 0.763
            .FH(27) = 0.711
            .FH(28) = 0.663
            .FH(29) = 0.619
            .FH(30) = 0.578
            .FH(31) = 0.533
            .FH(32) = 0.516
            .FH(33) = 0.48
            .FH(34) = 0.465
            .FH(35) = 0.447
            .FH(36) = 0.428
            .FH(37) = 0.406
            .FH(38) = 0.341
            .FH(39) = 0.301
            .FH(40) = 0.286
            .FH(41) = 0.296
            .FH(42) = 0.325
            .FH(43) = 0.319
            .FH(44) = 0.341
            .FH(45) = 0.432
            .FH(46) = 0.485
            .FH(47) = 0.509
            .FH(48) = 0.534
            .FH(49) = 0.573
            .FH(50) = 0.614
            .FH(51) = 0.645
            .FH(52) = 0.66
            .FH(53) = 0.68
            .FH(54) = 0.69
            ' Both curves change sharply between indices 54 and 55 (FH from 0.69 to 0.567, FB from
            ' -0.395 to -0.612); the values are stored as listed, with no smoothing applied
            ' anywhere in this sub.
            .FH(55) = 0.567
            .FH(56) = 0.588
            .FH(57) = 0.531
            .FH(58) = 0.45
            .FH(59) = 0.36
            .FH(60) = 0.253
            .FH(61) = 0.185
            .FH(62) = 0.058
            .FH(63) = -0.061
            .FH(64) = -0.14
            .FH(65) = -0.22
            .FH(66) = -0.292
            .FH(67) = -0.353
            .FH(68) = -0.397
            .FH(69) = -0.416
            .FH(70) = -0.379
            .FH(71) = -0.358
            .FH(72) = -0.351
            ' FH(73) repeats FH(1), -0.357, because the 360-degree end point coincides with the
            ' 0-degree start; every set here keeps its last FH and FB value equal to its first, so
            ' an edit at one end has to be mirrored at the other.
            .FH(73) = -0.357
            ' FB fills indices 1 to 73 on the same grid as FH, so FB(k) and FH(k) belong to the
            ' same angle point; here FB starts at -0.174, about half of FH(1).
            .FB(1) = -0.174
            .FB(2) = -0.063
            ' FB turns positive between index 2 (-0.063) and index 3 (0.013), three steps earlier
            ' than FH does in this set.
            .FB(3) = 0.013
            .FB(4) = 0.106
            .FB(5) = 0.208
            .FB(6) = 0.306
            .FB(7) = 0.386
            .FB(8) = 0.423
            .FB(9) = 0.472
            .FB(10) = 0.5
            .FB(11) = 0.568
            .FB(12) = 0.551
            .FB(13) = 0.571
            .FB(14) = 0.591
            .FB(15) = 0.559
            .FB(16) = 0.544
            .FB(17) = 0.507
            .FB(18) = 0.477
            .FB(19) = 0.461
            .FB(20) = 0.431
            .FB(21) = 0.406
            .FB(22) = 0.387
            .FB(23) = 0.372
            .FB(24) = 0.452
            .FB(25) = 0.498
            .FB(26) = 0.49
            .FB(27) = 0.488
            .FB(28) = 0.491
            .FB(29) = 0.502
            .FB(30) = 0.518
            .FB(31) = 0.537
            .FB(32) = 0.55
            .FB(33) = 0.58
            .FB(34) = 0.592
            .FB(35) = 0.593
            .FB(36) = 0.584
            .FB(37) = 0.563
            .FB(38) = 0.503
            .FB(39) = 0.451
            .FB(40) = 0.407
            .FB(41) = 0.37
            .FB(42) = 0.337
            .FB(43) = 0.271
            .FB(44) = 0.198
            .FB(45) = 0.113
            .FB(46) = 0.065
            .FB(47) = 0.056
            .FB(48) = 0.036
            .FB(49) = -0.028
            .FB(50) = -0.097
            .FB(51) = -0.168
            .FB(52) = -0.242
            .FB(53) = -0.324
            .FB(54) = -0.395
            .FB(55) = -0.612
            .FB(56) = -0.59
            .FB(57) = -0.665
            .FB(58) = -0.743
            .FB(59) = -0.819
            .FB(60) = -0.89
            .FB(61) = -0.941
            .FB(62) = -1.012
            .FB(63) = -1.069
            .FB(64) = -1.046
            .FB(65) = -1.02
            .FB(66) = -0.979
            .FB(67) = -0.912
            .FB(68) = -0.813
            .FB(69) = -0.707
            .FB(70) = -0.546
            .FB(71) = -0.405
            .FB(72) = -0.281
            ' As with FH, FB(73) equals FB(1), -0.174, which closes the curve at 360 degrees.
            .FB(73) = -0.174
        End With


        ' Set 23 uses the same layout as set 22 and differs only in SpecificSpeed, Description and
        ' the curve values; Category stays Preferred.
        With FourQuadDataStd(23) 'Ns=0.62, Ayder, Ilikan et al
            .SpecificSpeed = 0.62
            .Description = "Ns = 0.62, Ayder, Ilikan et al"
            .NumAngleIncr = 72
            .AngleDelta = 5
            .AngleType = 1
            .ValidDataMinAngle = 0
            .ValidDataMaxAngle = 360
            .Category = FourQuadQualityCategory.Preferred
            ' The ReDim runs again for each entry, so every set gets its own pair of arrays and
            ' does not share one with the previous block.
            ReDim .FH(.NumAngleIncr + 1)
            ReDim .FB(.NumAngleIncr + 1)
            .FH(1) = -0.528
            .FH(2) = -0.438
            .FH(3) = -0.338
            .FH(4) = -0.23
            .FH(5) = -0.071
            .FH(6) = 0.071
            .FH(7) = 0.184
            .FH(8) = 0.267
            .FH(9) = 0.373
            .FH(10) = 0.5
            .FH(11) = 0.639
            .FH(12) = 0.758
            .FH(13) = 0.891
            .FH(14) = 0.975
            ' FH passes 1.0 at index 15 (1.074) and climbs to 1.154 at index 19 before it
            ' declines.
            .FH(15) = 1.074
            .FH(16) = 1.093
            .FH(17) = 1.12
            .FH(18) = 1.144
            .FH(19) = 1.154
            .FH(20) = 1.146
            .FH(21) = 1.123
            .FH(22) = 1.086
            .FH(23) = 1.049
            .FH(24) = 1.011
            .FH(25) = 0.939
            .FH(26) = 0.865
            .FH(27) = 0.792
            .FH(28) = 0.724
            .FH(29) = 0.661
            .FH(30) = 0.616
            .FH(31) = 0.595
            .FH(32) = 0.615
            .FH(33) = 0.597
            .FH(34) = 0.569
            .FH(35) = 0.572
            .FH(36) = 0.559
            .FH(37) = 0.541
            .FH(38) = 0.547
            .FH(39) = 0.564
            .FH(40) = 0.633
            .FH(41) = 0.641
            .FH(42) = 0.51
            .FH(43) = 0.546
            .FH(44) = 0.559
            .FH(45) = 0.586
            .FH(46) = 0.572
            .FH(47) = 0.502
            .FH(48) = 0.501
            .FH(49) = 0.509
            .FH(50) = 0.532
            .FH(51) = 0.534
            .FH(52) = 0.536
            .FH(53) = 0.537
            .FH(54) = 0.507
            .FH(55) = 0.436
            .FH(56) = 0.368
            .FH(57) = 0.283
            ' FH falls from 0.283 at index 57 to 0.073 at index 58 and turns negative at index 59
            ' (-0.054).
            .FH(58) = 0.073
            .FH(59) = -0.054
            .FH(60) = -0.153
            .FH(61) = -0.346
            .FH(62) = -0.542
            .FH(63) = -0.601
            .FH(64) = -0.588
            .FH(65) = -0.65
            .FH(66) = -0.701
            .FH(67) = -0.704
            .FH(68) = -0.687
            .FH(69) = -0.696
            .FH(70) = -0.702
            .FH(71) = -0.686
            .FH(72) = -0.642
            .FH(73) = -0.528
            .FB(1) = -0.209
            .FB(2) = -0.101
            .FB(3) = -0.004
            .FB(4) = 0.096
            .FB(5) = 0.215
            .FB(6) = 0.313
            .FB(7) = 0.362
            .FB(8) = 0.362
            .FB(9) = 0.447
            ' FB(10) is 0.499 in this set; it is the only set in the sub whose FB value at index
            ' 10 is not exactly 0.5.
            .FB(10) = 0.499
            .FB(11) = 0.531
            .FB(12) = 0.583
            .FB(13) = 0.589
            .FB(14) = 0.604
            .FB(15) = 0.591
            .FB(16) = 0.595
            .FB(17) = 0.574
            .FB(18) = 0.576
            .FB(19) = 0.617
            .FB(20) = 0.613
            .FB(21) = 0.604
            .FB(22) = 0.588
            .FB(23) = 0.575
            .FB(24) = 0.567
            .FB(25) = 0.55
            .FB(26) = 0.541
            .FB(27) = 0.558
            .FB(28) = 0.641
            ' FB jumps from 0.641 at index 28 to 0.802 at index 29 and peaks at 0.891 at index 30.
            .FB(29) = 0.802
            .FB(30) = 0.891
            .FB(31) = 0.856
            .FB(32) = 0.832
            .FB(33) = 0.818
            .FB(34) = 0.799
            .FB(35) = 0.781
            .FB(36) = 0.728
            .FB(37) = 0.649
            .FB(38) = 0.616
            .FB(39) = 0.598
            .FB(40) = 0.622
            .FB(41) = 0.586
            .FB(42) = 0.437
            .FB(43) = 0.36
            .FB(44) = 0.267
            .FB(45) = 0.189
            .FB(46) = 0.123
            .FB(47) = 0.076
            .FB(48) = -0.018
            .FB(49) = -0.113
            .FB(50) = -0.201
            .FB(51) = -0.299
            .FB(52) = -0.381
            .FB(53) = -0.461
            .FB(54) = -0.54
            .FB(55) = -0.614
            .FB(56) = -0.723
            .FB(57) = -0.828
            .FB(58) = -0.956
            .FB(59) = -1.046
            .FB(60) = -1.105
            .FB(61) = -1.195
            .FB(62) = -1.268
            .FB(63) = -1.252
            .FB(64) = -1.181
            .FB(65) = -1.123
            .FB(66) = -1.053
            .FB(67) = -0.98
            .FB(68) = -0.898
            .FB(69) = -0.808
            .FB(70) = -0.701
            .FB(71) = -0.514
            .FB(72) = -0.343
            .FB(73) = -0.209
        End With

        ' Set 24, Ns 1.99, is the first of the two Average entries; like sets 22 and 23, its
        ' values are given to three decimals.
        With FourQuadDataStd(24) 'Ns=1.99, Ayder, Ilikan et al
            .SpecificSpeed = 1.99
            .Description = "Ns = 1.99, Ayder, Ilikan et al"
            .NumAngleIncr = 72
            .AngleDelta = 5
            .AngleType = 1
            .ValidDataMinAngle = 0
            .ValidDataMaxAngle = 360
            .Category = FourQuadQualityCategory.Average
            ReDim .FH(.NumAngleIncr + 1)
            ReDim .FB(.NumAngleIncr + 1)
            ' FH starts at -1.717, about 3.25 times the magnitude of set 23's -0.528, so curve
            ' amplitudes grow markedly with specific speed from entry to entry.
            .FH(1) = -1.717
            .FH(2) = -1.443
            .FH(3) = -1.166
            .FH(4) = -0.767
            .FH(5) = -0.501
            .FH(6) = -0.255
            ' FH turns positive between index 7 (-0.028) and index 8 (0.189), two steps later than
            ' in sets 22 and 23.
            .FH(7) = -0.028
            .FH(8) = 0.189
            .FH(9) = 0.366
            .FH(10) = 0.5
            .FH(11) = 0.661
            .FH(12) = 0.813
            .FH(13) = 0.983
            .FH(14) = 1.16
            .FH(15) = 1.296
            .FH(16) = 1.455
            .FH(17) = 1.639
            .FH(18) = 1.808
            .FH(19) = 1.871
            .FH(20) = 1.813
            .FH(21) = 1.76
            .FH(22) = 1.9
            .FH(23) = 2.133
            .FH(24) = 2.136
            .FH(25) = 2.017
            .FH(26) = 1.959
            .FH(27) = 1.901
            .FH(28) = 1.86
            .FH(29) = 1.88
            .FH(30) = 1.826
            .FH(31) = 1.775
            .FH(32) = 1.753
            .FH(33) = 1.707
            .FH(34) = 1.654
            .FH(35) = 1.602
            .FH(36) = 1.508
            .FH(37) = 1.406
            .FH(38) = 1.298
            .FH(39) = 1.185
            .FH(40) = 1.056
            .FH(41) = 0.941
            .FH(42) = 0.827
            .FH(43) = 0.72
            .FH(44) = 0.622
            .FH(45) = 0.532
            .FH(46) = 0.434
            .FH(47) = 0.368
            .FH(48) = 0.323
            .FH(49) = 0.297
            .FH(50) = 0.286
            .FH(51) = 0.25
            .FH(52) = 0.199
            .FH(53) = 0.131
            .FH(54) = -0.004
            ' FH steps from -0.004 at index 54 to -0.372 at index 55, and FB steps from -0.877 to
            ' -1.302 at the same index, the same place where set 22 shows its sharp change.
            .FH(55) = -0.372
            .FH(56) = -0.427
            .FH(57) = -0.459
            .FH(58) = -0.495
            .FH(59) = -0.597
            .FH(60) = -0.75
            .FH(61) = -1.022
            .FH(62) = -1.228
            .FH(63) = -1.39
            .FH(64) = -1.602
            .FH(65) = -2.078
            .FH(66) = -2.346
            .FH(67) = -2.518
            ' FH reaches its minimum, -2.607, at index 68 and then rises back toward -1.717 at
            ' index 73.
            .FH(68) = -2.607
            .FH(69) = -2.546
            .FH(70) = -2.441
            .FH(71) = -2.299
            .FH(72) = -1.985
            .FH(73) = -1.717
            .FB(1) = -1.365
            .FB(2) = -1.063
            .FB(3) = -0.777
            .FB(4) = -0.352
            ' FB turns positive between index 5 (-0.117) and index 6 (0.073).
            .FB(5) = -0.117
            .FB(6) = 0.073
            .FB(7) = 0.219
            .FB(8) = 0.349
            .FB(9) = 0.445
            .FB(10) = 0.5
            .FB(11) = 0.576
            .FB(12) = 0.632
            .FB(13) = 0.677
            .FB(14) = 0.735
            .FB(15) = 0.801
            .FB(16) = 0.852
            .FB(17) = 0.916
            .FB(18) = 0.986
            .FB(19) = 1.015
            .FB(20) = 0.994
            .FB(21) = 0.991
            .FB(22) = 1.067
            .FB(23) = 1.168
            .FB(24) = 1.158
            .FB(25) = 1.141
            .FB(26) = 1.142
            .FB(27) = 1.162
            .FB(28) = 1.227
            .FB(29) = 1.351
            .FB(30) = 1.372
            .FB(31) = 1.392
            .FB(32) = 1.422
            .FB(33) = 1.435
            .FB(34) = 1.44
            .FB(35) = 1.443
            .FB(36) = 1.41
            .FB(37) = 1.315
            .FB(38) = 1.159
            .FB(39) = 1.023
            .FB(40) = 0.911
            .FB(41) = 0.789
            .FB(42) = 0.663
            .FB(43) = 0.53
            .FB(44) = 0.396
            .FB(45) = 0.261
            .FB(46) = 0.135
            .FB(47) = -0.025
            .FB(48) = -0.163
            .FB(49) = -0.282
            .FB(50) = -0.374
            .FB(51) = -0.48
            .FB(52) = -0.588
            .FB(53) = -0.701
            .FB(54) = -0.877
            .FB(55) = -1.302
            .FB(56) = -1.3
            .FB(57) = -1.318
            .FB(58) = -1.336
            .FB(59) = -1.359
            .FB(60) = -1.425
            .FB(61) = -1.597
            .FB(62) = -1.727
            .FB(63) = -1.788
            .FB(64) = -1.887
            ' FB falls from -1.887 at index 64 to -2.473 at index 65 and reaches its low point of
            ' -2.541 at index 66.
            .FB(65) = -2.473
            .FB(66) = -2.541
            .FB(67) = -2.478
            .FB(68) = -2.442
            .FB(69) = -2.282
            .FB(70) = -2.177
            .FB(71) = -2.032
            .FB(72) = -1.684
            .FB(73) = -1.365
        End With

        ' Set 25, Ns 3.96, stores its curves with up to eight significant digits rather than three
        ' decimals; the precision does not change how the arrays are sized or filled.
        With FourQuadDataStd(25) 'Ns=3.96, Ayder, Ilikan et al
            .SpecificSpeed = 3.96
            .Description = "Ns = 3.96, Ayder, Ilikan et al"
            .NumAngleIncr = 72
            .AngleDelta = 5
            .AngleType = 1
            .ValidDataMinAngle = 0
            .ValidDataMaxAngle = 360
            .Category = FourQuadQualityCategory.Average
            ReDim .FH(.NumAngleIncr + 1)
            ReDim .FB(.NumAngleIncr + 1)
            .FH(1) = -1.7388358
            .FH(2) = -1.5420763
            .FH(3) = -1.3448453
            .FH(4) = -1.1370131
            .FH(5) = -0.9192885
            .FH(6) = -0.6714443
            .FH(7) = -0.4141003
            .FH(8) = -0.1378619
            ' FH turns positive between index 8 (-0.1378619) and index 9 (0.16777888), one step
            ' later than set 24.
            .FH(9) = 0.16777888
            .FH(10) = 0.5
            .FH(11) = 0.67685455
            .FH(12) = 1.0011623
            .FH(13) = 1.2119244
            .FH(14) = 1.3914392
            .FH(15) = 1.6908773
            .FH(16) = 2.081065
            .FH(17) = 2.4132552
            .FH(18) = 2.7384257
            .FH(19) = 3.0085394
            .FH(20) = 2.9778123
            .FH(21) = 2.7066844
            .FH(22) = 2.7547922
            .FH(23) = 3.451627
            .FH(24) = 3.8913126
            ' FH peaks at 4.0772424 at index 25, the highest FH value in this set.
            .FH(25) = 4.0772424
            .FH(26) = 3.9140978
            .FH(27) = 3.7276533
            .FH(28) = 3.6093643
            .FH(29) = 3.5609818
            .FH(30) = 3.509313
            .FH(31) = 3.295702
            .FH(32) = 3.0379326
            .FH(33) = 2.787512
            .FH(34) = 2.5569236
            .FH(35) = 2.3992622
            .FH(36) = 2.1661901
            .FH(37) = 1.8917806
            .FH(38) = 1.5837767
            .FH(39) = 1.3387138
            .FH(40) = 1.1040672
            .FH(41) = 1.0567554
            .FH(42) = 0.96050155
            .FH(43) = 0.73986536
            .FH(44) = 0.54666907
            .FH(45) = 0.3812922
            .FH(46) = 0.17671092
            ' FH is almost zero at index 47 (0.003461693) and turns negative at index 48
            ' (-0.18183488).
            .FH(47) = 0.003461693
            .FH(48) = -0.18183488
            .FH(49) = -0.3958374
            .FH(50) = -0.61072856
            .FH(51) = -0.8276989
            .FH(52) = -1.0821041
            .FH(53) = -1.3720738
            .FH(54) = -1.6976076
            ' FH(55), -1.912, and FB(55), -1.868, are written to three decimals, unlike their
            ' neighbours; set 26 follows the same pattern at index 55.
            .FH(55) = -1.912
            .FH(56) = -1.8856207
            .FH(57) = -1.9000889
            .FH(58) = -1.9597995
            .FH(59) = -2.0605752
            .FH(60) = -2.3639562
            .FH(61) = -2.5079618
            .FH(62) = -2.647962
            .FH(63) = -2.727182
            .FH(64) = -2.740938
            .FH(65) = -2.7147515
            .FH(66) = -2.6688159
            .FH(67) = -2.5958123
            .FH(68) = -2.637238
            .FH(69) = -2.340051
            .FH(70) = -2.280198
            .FH(71) = -2.2115874
            .FH(72) = -2.0409417
            .FH(73) = -1.7388358
            .FB(1) = -0.75901973
            .FB(2) = -0.5274015
            .FB(3) = -0.4816718
            .FB(4) = -0.4392536
            .FB(5) = -0.38442707
            .FB(6) = -0.20589375
            .FB(7) = -0.00834623
            .FB(8) = 0.17687699
            .FB(9) = 0.34641334
            .FB(10) = 0.5
            .FB(11) = 0.5797117
            .FB(12) = 0.67732245
            .FB(13) = 0.7928322
            .FB(14) = 0.92624104
            .FB(15) = 1.0773946
            .FB(16) = 1.24701
            .FB(17) = 1.4313543
            .FB(18) = 1.6057444
            .FB(19) = 1.7368819
            ' FB jumps from 1.7368819 at index 19 to 2.2095518 at index 20 and then drops back to
            ' 2.0546563 at index 21.
            .FB(20) = 2.2095518
            .FB(21) = 2.0546563
            .FB(22) = 2.1071792
            .FB(23) = 2.512381
            .FB(24) = 2.921707
            .FB(25) = 3.150453
            .FB(26) = 3.112433
            .FB(27) = 3.0605123
            .FB(28) = 3.0016615
            .FB(29) = 2.975279
            .FB(30) = 2.9341311
            .FB(31) = 2.8111448
            .FB(32) = 2.6688755
            .FB(33) = 2.4777539
            .FB(34) = 2.3710968
            .FB(35) = 2.3150358
            .FB(36) = 2.116803
            .FB(37) = 1.5652133
            ' FB falls from 1.5652133 at index 37 to 0.84883606 at index 38, nearly halving in one
            ' 5-degree step.
            .FB(38) = 0.84883606
            .FB(39) = 0.7890087
            .FB(40) = 0.7967674
            .FB(41) = 0.81698346
            .FB(42) = 0.7832724
            .FB(43) = 0.6078236
            .FB(44) = 0.38962606
            .FB(45) = 0.18206188
            .FB(46) = -0.014868954
            .FB(47) = -0.20116642
            .FB(48) = -0.37683055
            .FB(49) = -0.5418613
            .FB(50) = -0.6962587
            .FB(51) = -0.8496605
            .FB(52) = -1.0593086
            .FB(53) = -1.3160976
            .FB(54) = -1.5850216
            .FB(55) = -1.868
            .FB(56) = -1.8991419
            .FB(57) = -1.939809
            .FB(58) = -1.9873883
            .FB(59) = -2.040912
            .FB(60) = -2.127386
            .FB(61) = -2.2243338
            .FB(62) = -2.3315973
            .FB(63) = -2.3710628
            .FB(64) = -2.3045127
            .FB(65) = -2.2047136
            .FB(66) = -2.0905414
            .FB(67) = -1.9805769
            .FB(68) = -1.9239907
            .FB(69) = -1.669831
            .FB(70) = -1.4641738
            .FB(71) = -1.2989534
            .FB(72) = -1.2829995
            ' FB(73) repeats FB(1), -0.75901973, although FB(72) is -1.2829995, so the final step
            ' in this curve is large.
            .FB(73) = -0.75901973
        End With

        ' Set 26, Ns 4.95, is the last entry filled and has the highest specific speed in the sub;
        ' it is marked Preferred again.
        With FourQuadDataStd(26) 'Ns=4.95, Ayder, Ilikan et al
            .SpecificSpeed = 4.95
            .Description = "Ns = 4.95, Ayder, Ilikan et al"
            .NumAngleIncr = 72
            .AngleDelta = 5
            .AngleType = 1
            .ValidDataMinAngle = 0
            .ValidDataMaxAngle = 360
            .Category = FourQuadQualityCategory.Preferred
            ReDim .FH(.NumAngleIncr + 1)
            ReDim .FB(.NumAngleIncr + 1)
            .FH(1) = -3.2684808
            .FH(2) = -2.6733177
            .FH(3) = -2.3784208
            .FH(4) = -1.8884642
            .FH(5) = -1.4492458
            .FH(6) = -0.98249435
            .FH(7) = -0.62908584
            .FH(8) = -0.2893797
            .FH(9) = 0.12133138
            .FH(10) = 0.5
            .FH(11) = 0.8206655
            .FH(12) = 1.037603
            .FH(13) = 1.3152406
            .FH(14) = 1.5987164
            .FH(15) = 1.8803357
            .FH(16) = 2.1397
            .FH(17) = 2.5185242
            .FH(18) = 3.131363
            .FH(19) = 3.400233
            .FH(20) = 3.319127
            .FH(21) = 2.9719024
            .FH(22) = 3.0796819
            .FH(23) = 3.2497315
            .FH(24) = 3.879877
            .FH(25) = 4.2792606
            .FH(26) = 4.480873
            .FH(27) = 4.6683006
            .FH(28) = 4.777979
            ' FH reaches 4.8143353 at index 29, the largest value written anywhere in this sub.
            .FH(29) = 4.8143353
            .FH(30) = 4.778265
            .FH(31) = 4.737614
            .FH(32) = 4.655774
            .FH(33) = 4.503858
            .FH(34) = 4.22407
            .FH(35) = 3.913887
            .FH(36) = 3.6276193
            .FH(37) = 3.2667542
            .FH(38) = 2.8456426
            .FH(39) = 2.48922
            .FH(40) = 2.1170115
            .FH(41) = 1.7529404
            .FH(42) = 1.407239
            .FH(43) = 1.0767745
            .FH(44) = 0.81062996
            .FH(45) = 0.5716837
            .FH(46) = 0.2598013
            .FH(47) = -0.049133062
            .FH(48) = -0.26254466
            .FH(49) = -0.51592326
            .FH(50) = -0.77783805
            .FH(51) = -1.0482891
            .FH(52) = -1.3272761
            .FH(53) = -1.6147993
            .FH(54) = -1.9111731
            .FH(55) = -2.12
            .FH(56) = -2.110688
            .FH(57) = -2.138165
            .FH(58) = -2.1877847
            .FH(59) = -2.4015386
            .FH(60) = -2.7486844
            .FH(61) = -2.9678154
            .FH(62) = -3.283245
            .FH(63) = -3.8095589
            .FH(64) = -4.69644
            ' FH reaches its minimum, -4.749578, at index 65, after a sharp fall from -3.8095589
            ' at index 63 to -4.69644 at index 64.
            .FH(65) = -4.749578
            .FH(66) = -4.5814204
            .FH(67) = -4.4065194
            .FH(68) = -4.316029
            .FH(69) = -4.2728596
            .FH(70) = -4.1355557
            .FH(71) = -3.9036899
            .FH(72) = -3.6137435
            .FH(73) = -3.2684808
            .FB(1) = -1.751277
            .FB(2) = -1.2854007
            .FB(3) = -1.1720933
            .FB(4) = -0.94308144
            .FB(5) = -0.6336948
            .FB(6) = -0.35026923
            .FB(7) = -0.0928047
            .FB(8) = 0.13699539
            .FB(9) = 0.33321938
            .FB(10) = 0.5
            .FB(11) = 0.6640658
            .FB(12) = 0.8151984
            .FB(13) = 0.953398
            .FB(14) = 1.0801032
            .FB(15) = 1.3168877
            .FB(16) = 1.5185837
            .FB(17) = 1.7907922
            .FB(18) = 2.0567138
            .FB(19) = 2.5920064
            .FB(20) = 2.921344
            .FB(21) = 2.5327713
            .FB(22) = 2.72313
            .FB(23) = 2.8025699
            .FB(24) = 3.127408
            .FB(25) = 3.4626098
            .FB(26) = 3.6002
            .FB(27) = 3.827276
            .FB(28) = 3.9257066
            .FB(29) = 3.945754
            .FB(30) = 3.9635305
            .FB(31) = 3.9221828
            .FB(32) = 3.8583653
            .FB(33) = 3.6967878
            .FB(34) = 3.4771461
            .FB(35) = 3.2507277
            .FB(36) = 3.0094402
            .FB(37) = 2.4539626
            .FB(38) = 2.096167
            .FB(39) = 1.8700484
            .FB(40) = 1.6811227
            .FB(41) = 1.4785234
            .FB(42) = 1.1936593
            .FB(43) = 0.8846156
            .FB(44) = 0.62089324
            .FB(45) = 0.36830077
            .FB(46) = 0.15591672
            .FB(47) = -0.10214857
            .FB(48) = -0.29785097
            .FB(49) = -0.50834644
            .FB(50) = -0.7235984
            .FB(51) = -0.94360685
            .FB(52) = -1.1683718
            .FB(53) = -1.3978932
            .FB(54) = -1.6331539
            .FB(55) = -1.853
            .FB(56) = -1.9021717
            .FB(57) = -1.9048196
            .FB(58) = -1.9777689
            .FB(59) = -2.084817
            .FB(60) = -2.169294
            .FB(61) = -2.260438
            .FB(62) = -2.4008617
            .FB(63) = -2.607041
            ' FB drops from -2.607041 at index 63 to -3.0470836 at index 64 and bottoms out at
            ' -3.1345222 at index 65, the same index as the FH minimum.
            .FB(64) = -3.0470836
            .FB(65) = -3.1345222
            .FB(66) = -3.02429
            .FB(67) = -2.8681192
            .FB(68) = -2.7302635
            .FB(69) = -2.596086
            .FB(70) = -2.4318545
            .FB(71) = -2.2672772
            .FB(72) = -2.0673614
            ' This final assignment closes set 26's FB curve at -1.751277, equal to FB(1); the sub
            ' then returns with entries 22 through 26 fully populated, and it writes no other
            ' entry of FourQuadDataStd.
            .FB(73) = -1.751277
        End With


    End Sub

#End Region

End Module

' Loads the shared correlation constants and precomputed property tables, and supplies the cubic
' interpolation weights used to read values off a uniform temperature grid. SETUP fills module
' fields in a fixed order. It sets numeric settings first, then reads CPUC.DTR field by field,
' then derives coefficients from what was read. Last, it loads 24 binary tables of 50 by 35 values
' from separate random-access files. SETUP must run before any code that reads these fields.
' TLiqGrid reads the shared T, TLO and DTREF and leaves four neighbouring grid indices and their
' weights in shared fields for the calling code to combine.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.IO
Partial Module Chempak
    ''' <summary>
    ''' Runs once to populate every shared constant and table. All files are opened through the
    ''' single handle p, so each FileClose must come before the next FileOpen that reuses it.
    ''' </summary>
    Public Sub SETUP()
        Dim i As Short
        Dim j As Short
        'OPEN INPUT FILE
        Dim p As Integer = FreeFile()
        ' Fixed settings assigned before any file is read, so they hold even if a later read fails
        ' partway.
        PI = 3.1415927
        G = 9.80665
        Num = 800
        JNUM = 665
        IC16 = 1000
        ' IC161 and IC162 are offsets from IC16, giving 1001 and 1500; changing IC16 moves both.
        IC161 = IC16 + 1
        IC162 = IC16 + 500
        JSAT2 = 1
        JSAT = 1
        JPH = 1
        MaxMixComponents = 100                      'MAXIMUM NUMBER OF MIXTURE COMPONENTS.
        ' JNP and JNT match the 35 PTAB and 50 TTAB entries read below. They also fix the record
        ' layout of every binary table loaded after CPUC.DTR.
        JNP = 35
        JNT = 50
        'LV VISCOSITY CORRELATION
        OMR = 0.3978
        OMW = 0.344
        'BETA AND GAMMA CORRELATIONS
        '    LINE FITS F(OMEGAD) OMEGAD IS REDUCED ACENTRIC FACTOR
        '     BETA = B1+B2*OMEGAD
        '     GAMMA = C1S+C2S*OMEGAD+C3S*OMEGAD**2+C4S*OMEGAD*3
        '     BETA STAR = D1S+D2S*OMEGAD
        FileOpen(p, "CPUC.DTR", OpenMode.Input, OpenAccess.Default, OpenShare.Shared, -1)
        ' XZ receives each section header and is simply overwritten by the next one.
        Input(p, XZ)
        Input(p, B1(1))
        Input(p, B1(2))
        Input(p, B2(1))
        Input(p, B2(2))
        Input(p, B3(1))
        Input(p, B3(2))
        Input(p, B4(1))
        Input(p, B4(2))
        Input(p, C1S(1))
        Input(p, C1S(2))
        Input(p, C2S(1))
        Input(p, C2S(2))
        Input(p, C3S(1))
        Input(p, C3S(2))
        Input(p, C4S(1))
        Input(p, C4S(2))
        Input(p, D1S(1))
        Input(p, D1S(2))
        Input(p, D2S(1))
        Input(p, D2S(2))
        Input(p, BETA(1))
        Input(p, BETA(2))
        Input(p, GAMMA(1))
        Input(p, GAMMA(2))
        'READ IN CONSTANTS FOR SATURATION LIQUID DENSITY EQUATION.
        Input(p, XZ)
        Input(p, RRW)
        Input(p, EW)
        Input(p, PCW)
        Input(p, RCW)
        Input(p, TDW)
        Input(p, RDW)
        Input(p, TQW)
        'READ IN CONSTANTS FOR VAPOR PRESSURE EQUATION.
        Input(p, XZ)
        For j = 1 To 8
            Input(p, CW(j))
        Next
        'READ IN CONSTANTS FOR EQUATION OF STATE.
        Input(p, XZ)
        For j = 1 To 10
            For i = 1 To 7
                ' Inner loop over i, so the file holds the 7 values of row j=1 first, then the 7
                ' of row j=2, and so on for 10 rows.
                Input(p, AW(j, i))
            Next
        Next
        'CONSTANTS FOR CP V2
        Input(p, XZ)          'HEADER WHICH IS IGNORED
        For j = 1 To 8
            Input(p, FFW(j))
        Next
        'TEMPERATURE TABLE
        Input(p, XZ)
        For j = 1 To 50
            Input(p, TTAB(j))
        Next
        'PRESSURE TABLE
        Input(p, XZ)
        For j = 1 To 35
            Input(p, PTAB(j))
        Next
        'TEMPERATURE ARRAY FOR SATURATION PROPERTY TABLES
        Input(p, XZ)
        For j = 1 To 22
            Input(p, TRSAT(j))
        Next
        'VAPOR LIQUID SPECIFIC VOLUMES FOR SATURATION PROPERTY TABLES
        For i = 1 To 3
            Input(p, XZ)
            For j = 1 To 22
                ' The two arrays are interleaved in the file. Each of the 22 temperatures gives a
                ' VLSATS value followed by a ZVSATS value, repeated for three header-led blocks.
                Input(p, VLSATS(i, j))
                Input(p, ZVSATS(i, j))
            Next
        Next
        'LIQUID TRANSPORT PROPERTY CONSTANTS IF VISCOSITY AND THERMAL CONDUCTIVITY
        Input(p, XZ)
        Input(p, LKA0)
        Input(p, LKA1)
        Input(p, LKA2)
        Input(p, LKA3)
        Input(p, LKB0)
        Input(p, LKB1)
        Input(p, LKB2)
        Input(p, LKB3)
        'DILUTE GAS VISCOSITY CONSTANTS.
        Input(p, XZ)
        For j = 1 To 5
            Input(p, LMAS(j))
        Next
        For j = 1 To 5
            Input(p, LMBS(j))
        Next
        For j = 1 To 8
            Input(p, LMCS(j))
        Next
        'RESIDUAL VISCOSITY CONSTANTS.
        Input(p, XZ)
        For j = 1 To 4
            Input(p, LRBS(j))
        Next
        For j = 1 To 3
            Input(p, LRB5S(j))
        Next
        For j = 1 To 2
            Input(p, LRCS(j))
        Next
        'VACUUM VISCOSITY CONSTANTS.
        Input(p, XZ)
        For j = 1 To 4
            Input(p, EHTHS(j))
        Next
        For j = 1 To 4
            Input(p, EHPHS(j))
        Next
        For j = 1 To 9
            Input(p, EHC(j))
        Next
        For j = 1 To 7
            Input(p, EHA(j))
        Next
        For j = 1 To 4
            Input(p, EHB(j))
        Next
        'CONSTANTS FOR THE LIQUID PHASE IF VISCOSITY AND THERMAL CONDUCTIVITY.
        Input(p, XZ)
        For j = 1 To 7
            Input(p, ALP(j))
        Next
        ' Scalar counts such as NLP, NHP, MHP, PHP and QHP sit between the two-element arrays in
        ' the file and must be read in exactly this position.
        Input(p, NLP)
        For j = 1 To 2
            Input(p, AHPS(j))
        Next
        Input(p, NHP)
        For j = 1 To 2
            Input(p, BHPS(j))
        Next
        For j = 1 To 2
            Input(p, CHPS(j))
        Next
        Input(p, MHP)
        For j = 1 To 2
            Input(p, DHPS(j))
        Next
        Input(p, PHP)
        For j = 1 To 2
            Input(p, FHPS(j))
        Next
        Input(p, QHP)
        ' Leading entries set in code rather than read from CPUC.DTR.
        RQW(1) = 1
        RPW(1, 1) = 1
        RPW(1, 2) = 1
        TPW(1) = 1
        YW(1) = 1
        YW1(1) = 0
        YW1(2) = 1
        YW2(1) = 0
        YW2(2) = 0
        YW2(3) = 2
        For j = 3 To 8
            For i = 1 To 7
                ' Only rows 3 to 8 get these products; rows 1, 2, 9 and 10 are left as they were.
                ' For j=5, D7W = 4·AW(5,i) and D8W = 3·D7W = 12·AW(5,i).
                D7W(j, i) = (j - 1) * AW(j, i)
                D8W(j, i) = (j - 2) * D7W(j, i)
            Next
        Next
        ' Depends on TQW already being read. For example, TQW = 2.5 gives TCW = 400.
        TCW = 1000 / TQW
        ' Each LKC term blends an LKA constant with its LKB partner using the fixed OMR weight set
        ' above. With LKA0 = 1 and LKB0 = 2, LKC0 = 1 + 0.3978·2 = 1.7956.
        LKC0 = LKA0 + OMR * LKB0
        LKC1 = LKA1 + OMR * LKB1
        LKC2 = LKA2 + OMR * LKB2
        LKC3 = LKA3 + OMR * LKB3
        ' Closed here so handle p is free for the random-access files below.
        FileClose(p)
        'READ IN EXCESS VOLUME TABLES
        JNP = 35
        JNT = 50
        ' Random mode with 4-byte records. Each FileGet reads one record number into A, which is
        ' then copied into the table cell.
        FileOpen(p, "VZ1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ' Records are 1-based and stored row by row over temperature index j, with 35
                ' pressure entries per row. For j=2, i=1, ILC = 35·1 + 1 = 36; the last cell
                ' (50,35) is record 1750.
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VZ1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VZ2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VZ2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VZ3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VZ3(j, i) = A
            Next
        Next
        FileClose(p)
        'READ IN STATE TABLES
        FileOpen(p, "LV1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LV1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LV2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LV2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LV3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LV3(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDH1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDH1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDH2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDH2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDH3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDH3(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDS1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDS1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDS2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDS2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "LDS3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                LDS3(j, i) = A
            Next
        Next
        FileClose(p)
        ''READ IN STATE TABLES
        FileOpen(p, "VDH1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDH1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDH2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDH2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDH3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDH3(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDS1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDS1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDS2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDS2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDS3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDS3(j, i) = A
            Next
        Next
        FileClose(p)
        ' VDCP and VDCV follow the same pattern. Each file is opened, fully read into its 50 by 35
        ' array, and closed before the next.
        FileOpen(p, "VDCP1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCP1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDCP2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCP2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDCP3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCP3(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDCV1.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCV1(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDCV2.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCV2(j, i) = A
            Next
        Next
        FileClose(p)
        FileOpen(p, "VDCV3.DTR", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 4)
        For j = 1 To JNT
            For i = 1 To JNP
                ILC = JNP * (j - 1) + i
                FileGet(p, A, ILC)
                VDCV3(j, i) = A
            Next
        Next
        ' After this close, p is no longer open.
        FileClose(p)
    End Sub
    ''' <summary>
    ''' Finds the four grid points around T on a grid starting at TLO with spacing DTREF, and sets
    ''' cubic Lagrange weights G1 to G4 for points IG1 to IG4. The weights sum to 1, so a value is
    ''' interpolated as G1·f(IG1)+G2·f(IG2)+G3·f(IG3)+G4·f(IG4).
    ''' </summary>
    Private Sub TLiqGrid()
        ' Dum is T's 1-based grid position. T = TLO + 3.4·DTREF gives Dum = 4.4, IG2 = 4, Del =
        ' 0.4 and points 3 to 6.
        Dum = 1 + (T - TLO) / DTREF
        IG2 = Int(Dum)
        Del = Dum - IG2
        ' Clamping keeps IG1 within 1 to 8 and IG4 within 4 to 11, so the grid must have at least
        ' 11 points. Outside that range the same end stencil is used.
        If IG2 > 9 Then IG2 = 9
        If IG2 < 2 Then IG2 = 2
        ' Del is taken again after clamping, so it can fall outside 0 to 1 near the ends. At T =
        ' TLO, Dum = 1 and IG2 becomes 2, giving Del = -1, G1 = 1 and G2 = G3 = G4 = 0, which
        ' returns the first grid value exactly.
        Del = Dum - IG2
        IG1 = IG2 - 1
        IG3 = IG2 + 1
        IG4 = IG3 + 1
        Del2 = Del * Del
        Del3 = Del2 * Del
        ' Weights for the nodes at offsets -1, 0, 1 and 2 from IG2, evaluated at Del. At Del = 0.5
        ' they are -0.0625, 0.5625, 0.5625 and -0.0625.
        G1 = (-2 * Del + 3 * Del2 - Del3) / 6
        G2 = (6 - 3 * Del - 6 * Del2 + 3 * Del3) / 6
        G3 = (6 * Del + 3 * Del2 - 3 * Del3) / 6
        G4 = (Del3 - Del) / 6
        Exit Sub
    End Sub
End Module

' Moves one user-defined mixture's property set between the module-level working variables, the
' in-memory FMX slot arrays indexed by IRFMX, and the random-access CP*.DTR files indexed by
' IRMIX. FmxPropRead loads slot IRFMX into the working variables and then derives R, the acentric
' factor, Yfact, the ES weights and the operating limits. FmxPropSave copies the working scalars
' and MX*F coefficient arrays back into the slot, and FmxPropFileSave writes them to disk. CP0Calc
' interpolates the ideal-gas tables at the shared temperature t, and CritCheck flags states near
' the critical point. EosInterpSetUp must run for the current TR, PR and JINT before EosInterp,
' because it sets the IZERO, JZERO, FTS and FPS values that EosInterp reads.
Imports System.Math
Partial Module Chempak
    ''' <summary>
    ''' Each file holds fixed-size blocks, one per mixture, so a mixture's records start at block
    ''' size times (IRMIX - 1). For example, IRMIX = 3 writes CP0 records 13 to 17 and CP1 records
    ''' 27 to 36 and 38. IRMIX must be 1 or more, or the record numbers fall below 1.
    ''' </summary>
    Private Sub FmxPropFileSave()
        'transfer contents of FMX data to *.DTR
        Dim IRFMX As Short
        Dim IFP As Integer = FreeFile()
        Dim IRECL, IFMX, IFPTR As Short
        '************CP0.DTR***************
        TF = 999
        DPM = 999
        JST = 1
        DelH = 999
        DelG = 999
        JCT = 16
        FileOpen(IFP, "CP0.DTR", OpenMode.Random, , , 2)
        ' CP0 uses 2-byte records in blocks of 6, and only slots 1 to 5 are written.
        IFMX = (6 * (IRMIX - 1))
        FilePut(IFP, JCT, IFMX + 1)
        FilePut(IFP, JPL, IFMX + 2)
        FilePut(IFP, JPL2, IFMX + 3)
        FilePut(IFP, JLST, IFMX + 4)
        FilePut(IFP, JST, IFMX + 5)
        FileClose(IFP)
        '************CP1.DTR***************
        FileOpen(IFP, "CP1.DTR", OpenMode.Random, , , 4)
        ' CP1 blocks are 13 records long. Slots 11 and 13 are not written here, so they keep
        ' whatever the file already had.
        IFMX = (13 * (IRMIX - 1))
        FilePut(IFP, MW, IFMX + 1)
        FilePut(IFP, TLO, IFMX + 2)
        FilePut(IFP, THI, IFMX + 3)
        FilePut(IFP, TF, IFMX + 4)
        FilePut(IFP, TB, IFMX + 5)
        FilePut(IFP, TC, IFMX + 6)
        FilePut(IFP, PC, IFMX + 7)
        FilePut(IFP, VC, IFMX + 8)
        FilePut(IFP, OM, IFMX + 9)
        FilePut(IFP, DPM, IFMX + 10)
        FilePut(IFP, Yfact, IFMX + 12)
        FileClose(IFP)
        '*************CP2.DTR**************
        FileOpen(IFP, "CP2.DTR", OpenMode.Random, , , 4)
        ' Each coefficient file from here through CP8C stores 11 values per mixture, one per
        ' temperature grid point.
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXLRHF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP3.DTR**************
        FileOpen(IFP, "CP3.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXLCPF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP4.DTR**************
        FileOpen(IFP, "CP4.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXLKF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP5.DTR**************
        FileOpen(IFP, "CP5.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXLMUF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP6.DTR**************
        FileOpen(IFP, "CP6.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXSGF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP7.DTR**************
        FileOpen(IFP, "CP7.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXPVPF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP30.DTR**************
        FileOpen(IFP, "CP30.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXVMUF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP31.DTR**************
        FileOpen(IFP, "CP31.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXVKF(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP8a.DTR**************
        FileOpen(IFP, "CP8A.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXCP0F(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP8b.DTR**************
        FileOpen(IFP, "CP8B.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXH0F(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP8c.DTR**************
        FileOpen(IFP, "CP8C.DTR", OpenMode.Random, , , 4)
        IFMX = (11 * (IRMIX - 1))
        For IRFMX = 1 To 11
            A = MXS0F(IRFMX)
            FilePut(IFP, A, IFMX + IRFMX)
        Next IRFMX
        FileClose(IFP)
        '*************CP18.DTR**************
        FileOpen(IFP, "CP18.DTR", OpenMode.Random, , , 40)
        IRECL = (5 * (IRMIX - 1))
        ' "".PadLeft(n) yields n spaces, so A40 is MXNAME right-filled to exactly 40 characters. A
        ' name longer than 40 makes the count negative, and PadLeft then throws.
        A40 = MXNAME + "".PadLeft(40 - MXNAME.Length)
        FilePut(IFP, A40, IRECL + 2)
        FileClose(IFP)
        '*************CP21.DTR**************
        FileOpen(IFP, "CP21.DTR", OpenMode.Random, , , 4)
        ' CP21 and CP23 blocks are numbered from IC161 rather than from 1. IRMIX = IC161 maps to
        ' the first block.
        IFMX = (20 * (IRMIX - IC161))
        FilePut(IFP, TC, IFMX + 1)
        FilePut(IFP, PC, IFMX + 2)
        FilePut(IFP, VC, IFMX + 3)
        FilePut(IFP, ZC, IFMX + 4)
        FilePut(IFP, TCVMU, IFMX + 5)
        FilePut(IFP, PCVMU, IFMX + 6)
        FilePut(IFP, VCVMU, IFMX + 7)
        FilePut(IFP, ZCVMU, IFMX + 8)
        FilePut(IFP, TCVK, IFMX + 9)
        FilePut(IFP, PCVK, IFMX + 10)
        FilePut(IFP, VCVK, IFMX + 11)
        FilePut(IFP, ZCVK, IFMX + 12)
        FileClose(IFP)
        '***************CP23.DTR*******
        FileOpen(IFP, "CP23.DTR", OpenMode.Random, , , 4)
        ' Each of the JMIXMAX components takes 3 records in a block of JMIXDSKMAX records: the
        ' component number stored as a Single plus 0.01, then the two PER values.
        IFMX = (IRMIX - IC161) * JMIXDSKMAX
        For IRFMX = 1 To JMIXMAX
            IFPTR = 3 * (IRFMX - 1)
            Dum = IRS(IRFMX) + 0.01
            FilePut(IFP, Dum, IFMX + IFPTR + 1)
            FilePutObject(IFP, PER(1, IRFMX), IFMX + IFPTR + 2)
            FilePutObject(IFP, PER(2, IRFMX), IFMX + IFPTR + 3)
        Next IRFMX
        FileClose(IFP)
    End Sub
    ''' <summary>
    ''' Loads slot IRFMX into the working variables and derives the values that depend on them. The
    ''' order matters: PSatCalc, TLiqGrid and LRHCalc read the shared t, so t is set before each
    ''' call. OM must exist before Yfact and the ES weights, and ZeroPoint runs last, once every
    ''' limit is in place.
    ''' </summary>
    Private Sub FmxPropRead()
        'copy polynomial fmx properties into primary storage arrays
        Dim I As Short
        MXNAME = FMXNAME(IRFMX)
        ICAT = JFMXIND(IRFMX, 1)
        JPL = JFMXIND(IRFMX, 2)
        JPL2 = JFMXIND(IRFMX, 3)
        JLST = JFMXIND(IRFMX, 4)
        JST = JFMXIND(IRFMX, 5)
        ' When the slot is not flagged JST = 1, only the name and index flags are loaded, and
        ' every property stays as it was.
        If JST <> 1 Then Exit Sub
        MW = FMXCON(IRFMX, 1)
        TLO = FMXCON(IRFMX, 2)
        THI = FMXCON(IRFMX, 3)
        TF = FMXCON(IRFMX, 4)
        TB = FMXCON(IRFMX, 5)
        TC = FMXCON(IRFMX, 6)
        PC = FMXCON(IRFMX, 7)
        VC = FMXCON(IRFMX, 8)
        DPM = fmxcon(irfmx,10)
        ' A stored dipole value below 0.01 is treated as exactly zero.
        if DPM<.01 then DPM=0
        For I = 1 To 11
            LRHS(I) = FMXLRH(IRFMX, I)
        Next I
        For I = 1 To 11
            LCPS(I) = FMXLCP(IRFMX, I)
        Next I
        For I = 1 To 11
            LMUS(I) = FMXLMU(IRFMX, I)
        Next I
        For I = 1 To 11
            LKS(I) = FMXLK(IRFMX, I)
        Next I
        For I = 1 To 11
            VMUS(I) = FMXVMU(IRFMX, I)
        Next I
        For I = 1 To 11
            VKS(I) = FMXVK(IRFMX, I)
        Next I
        For I = 1 To 11
            PVPS(I) = FMXPVP(IRFMX, I)
        Next I
        For I = 1 To 11
            CP0S(I) = FMXCP0(IRFMX, I)
        Next I
        For I = 1 To 11
            H0S(I) = FMXH0(IRFMX, I)
        Next I
        For I = 1 To 11
            S0S(I) = FMXS0(IRFMX, I)
        Next I
        ' R0 is the universal gas constant per kmol, so R is the specific constant. For example,
        ' MW = 28 gives R ≈ 296.9. MW must not be zero.
        r0 = 8314.39
        R = R0 / MW
        ' DTREF is one tenth of the valid range, which matches the spacing of an 11-point grid
        ' from TLO to THI.
        DTREF = (THI - TLO) / 10
        t = 0.7 * TC
        PSatCalc()
        ' The acentric factor is recomputed from vapour pressure at Tr = 0.7, and the stored
        ' FMXCON(9) is never read back. 0.434294 converts the natural log to log10. For example,
        ' PSat/PC = 0.05 gives OM ≈ 1.301 - 1 = 0.301.
        OM = -0.434294 * Log(PSat / PC) - 1.0
        t = 0.8 * TC   'use side of equilibrium curve to set normal liquid volume
        TLiqGrid()
        LRHCalc()
        LV = 1 / LRH
        ' VR is the reduced liquid volume at Tr = 0.8. It feeds the Yfact correlation, whose
        ' branch depends on whether |OM| exceeds 0.344.
        VR = PC * LV * MW / (R0 * TC)
        If Abs(OM) > 0.344 Then Yfact = 6.68 - 4.15 * OM + 2.8 * OM * OM - 50 * VR Else Yfact = 5.9730 - 2.464 * OM - 45.05 * VR
        ' JPL2 = 0 uses a two-term weighting with ES3 = 0. Any other value adds a Yfact term and
        ' reduces ES2 by the same amount through OMW. In both cases ES1 makes the three weights
        ' sum to 1.
        Select Case JPL2
            Case Is = 0
                ES2 = OM / OMR
                ES3 = 0
            Case Else
                ES3 = Yfact
                ES2 = OM / OMR - Yfact * OMW / OMR
        End Select
        ES1 = 1 - ES2 - ES3
        ZC = PC * VC * MW / (R0 * TC)    'note ZC=PC*VC/(R0*TC) also worked well!
        TCVMU = FMXCRIT(IRFMX, 5)
        PCVMU = FMXCRIT(IRFMX, 6)
        VCVMU = FMXCRIT(IRFMX, 7)
        ZCVMU = FMXCRIT(IRFMX, 8)
        TCVK = FMXCRIT(IRFMX, 9)
        PCVK = FMXCRIT(IRFMX, 10)
        VCVK = FMXCRIT(IRFMX, 11)
        ZCVK = FMXCRIT(IRFMX, 12)
        ' The vapour limit is at least 1300 and is raised to THI when THI is higher. PMAX is
        ' twenty times the critical pressure.
        TVMAX = 1300
        TLMAX = THI
        If TVMAX < TLMAX Then TVMAX = TLMAX
        PMAX = 20 * PC
        TMIN = TLO
        t = TLO
        PMIN = 100
        ' PMIN is the vapour pressure at TLO when TLO is subcritical, capped at 100. Otherwise it
        ' stays 100.
        If t < TC Then PSatCalc() : PMIN = PSat
        If PMIN > 100 Then PMIN = 100
        ZeroPoint()
    End Sub
    ''' <summary>
    ''' Copies the working scalars and MX*F coefficient arrays into slot IRFMX. Several mixtures can
    ''' then be held in memory and later read back by FmxPropRead with the same index.
    ''' </summary>
    Private Sub FmxPropSave()
        'transfer primary storage array to secondary storage arrays
        'ALLOWS MULTI-USER FMX properties to be saved in a batch mode
        Dim I As Short
        A40 = MXNAME + "".PadLeft(40 - MXNAME.Length)
        FMXNAME(IRFMX) = A40
        For I = 1 To JMIXMAX
            FMXPER(IRFMX, I, 1) = IRS(I) + .01
            FMXPER(IRFMX, I, 2) = PER(1, I)
            FMXPER(IRFMX, I, 3) = PER(2, I)
        Next I
        ' The same fixed overrides as the file save are applied here, so the stored TF and DPM are
        ' always 999 and JST is always 1.
        TF = 999
        DPM = 999
        JST = 1
        DelH = 999
        DelG = 999
        JCT = 16
        JFMXIND(IRFMX, 1) = JCT
        JFMXIND(IRFMX, 2) = JPL
        JFMXIND(IRFMX, 3) = JPL2
        JFMXIND(IRFMX, 4) = JLST
        JFMXIND(IRFMX, 5) = JST
        '*************CP1.DTR**************
        FMXCON(IRFMX, 1) = MW
        FMXCON(IRFMX, 2) = TLO
        FMXCON(IRFMX, 3) = THI
        FMXCON(IRFMX, 4) = TF
        FMXCON(IRFMX, 5) = TB
        FMXCON(IRFMX, 6) = TC
        FMXCON(IRFMX, 7) = PC
        FMXCON(IRFMX, 8) = VC
        FMXCON(IRFMX, 9) = OM
        FMXCON(IRFMX, 10) = DPM
        FMXCON(IRFMX, 12) = Yfact
        FMXCRIT(IRFMX, 1) = TC
        FMXCRIT(IRFMX, 2) = PC
        FMXCRIT(IRFMX, 3) = VC
        FMXCRIT(IRFMX, 4) = ZC
        FMXCRIT(IRFMX, 5) = TCVMU
        FMXCRIT(IRFMX, 6) = PCVMU
        FMXCRIT(IRFMX, 7) = VCVMU
        FMXCRIT(IRFMX, 8) = ZCVMU
        FMXCRIT(IRFMX, 9) = TCVK
        FMXCRIT(IRFMX, 10) = PCVK
        FMXCRIT(IRFMX, 11) = VCVK
        FMXCRIT(IRFMX, 12) = ZCVK
        For I = 1 To 11
            FMXLK(IRFMX, I) = MXLKF(I)
        Next I
        For I = 1 To 11
            FMXLCP(IRFMX, I) = MXLCPF(I)
        Next I
        For I = 1 To 11
            FMXLMU(IRFMX, I) = MXLMUF(I)
        Next I
        For I = 1 To 11
            FMXPVP(IRFMX, I) = MXPVPF(I)
        Next I
        For I = 1 To 11
            FMXCP0(IRFMX, I) = MXCP0F(I)
        Next I
        For I = 1 To 11
            FMXH0(IRFMX, I) = MXH0F(I)
        Next I
        For I = 1 To 11
            FMXS0(IRFMX, I) = MXS0F(I)
        Next I
        For I = 1 To 11
            FMXLRH(IRFMX, I) = MXLRHF(I)
        Next I
        For I = 1 To 11
            FMXSG(IRFMX, I) = MXSGF(I)
        Next I
        For I = 1 To 11
            FMXVMU(IRFMX, I) = MXVMUF(I)
        Next I
        For I = 1 To 11
            FMXVK(IRFMX, I) = MXVKF(I)
        Next I
    End Sub
    ''' <summary>
    ''' Only runs when JCP0 = 1. Otherwise CP0, H0 and S0 keep their previous values. The tables
    ''' hold 11 points from 50 to 1300 at 125 spacing, and Dum is the fractional 1-based index. For
    ''' example, t = 300 gives Dum = 3, so CP0 = CP0S(3).
    ''' </summary>
    Private Sub CP0Calc()
        'use splines to find Ideal Gass Cp0, H0 and S0
        If JCP0 <> 1 Then Exit Sub
        Ta = 50
        DTab = (1300 - Ta) / 10
        Dum = 1 + (t - Ta) / DTab
        IGG2 = Int(Dum)
        del = Dum - IGG2
        ' Clamping IGG2 to 2..9 keeps the four points IGG2 - 1 to IGG2 + 2 inside 1..11.
        ' Recomputing del after the clamp makes temperatures outside the table extrapolate from
        ' the end segments.
        If IGG2 > 9 Then IGG2 = 9
        If IGG2 < 2 Then IGG2 = 2
        del = Dum - IGG2
        IGG1 = IGG2 - 1
        IGG3 = IGG2 + 1
        IGG4 = IGG3 + 1
        Del2 = del * del
        Del3 = Del2 * del
        ' These are four-point cubic Lagrange weights for nodes at -1, 0, 1 and 2, and they always
        ' sum to 1. For example, del = 0.5 gives -0.0625, 0.5625, 0.5625 and -0.0625.
        GG1 = (-2 * del + 3 * Del2 - Del3) / 6
        GG2 = (6 - 3 * del - 6 * Del2 + 3 * Del3) / 6
        GG3 = (6 * del + 3 * Del2 - 3 * Del3) / 6
        GG4 = (Del3 - del) / 6
        CP0 = CP0S(IGG1) * GG1 + CP0S(IGG2) * GG2 + CP0S(IGG3) * GG3 + CP0S(IGG4) * GG4
        H0 = H0S(IGG1) * GG1 + H0S(IGG2) * GG2 + H0S(IGG3) * GG3 + H0S(IGG4) * GG4
        S0 = S0S(IGG1) * GG1 + S0S(IGG2) * GG2 + S0S(IGG3) * GG3 + S0S(IGG4) * GG4
        CV0 = CP0 - R
        ' Enthalpy and entropy are shifted by the H0ZERO and S0ZERO reference values, and U0 is H0
        ' - R·t.
        H0 = H0 - H0ZERO
        S0 = S0 - S0ZERO
        U0 = H0 - R * t
        Ga = CP0 / CV0
        'NOTE - GA AND CV0 ARE NOT USED WITHIN CHEMPAK
    End Sub
    ''' <summary>
    ''' A state counts as critical when reduced temperature is within 1% of 1. For example, TR =
    ''' 1.005 sets ILCRIT. The vapour flag also needs JSAT = 2, or JSAT = 1 together with reduced
    ''' pressure within 1%.
    ''' </summary>
    Private Sub CritCheck()  'set calculation type variables depending on state
        IVCRIT = 0
        ILCRIT = 0
        TDel = Abs(TR - 1)
        PDel = Abs(PR - 1)
        If JSAT = 2 And TDel < .01 Then IVCRIT = 1
        If JSAT = 1 And TDel<.01 And PDel<.01 Then IVCRIT=1
        If TDel < .01 Then ILCRIT = 1
    End Sub
    ''' <summary>
    ''' Interpolates the table YY at the TR and PR prepared by the last EosInterpSetUp, and returns
    ''' the result in A. JINT = 1 combines a 4×4 block starting at (IZERO, JZERO). Any other JINT
    ''' combines a 2×2 block with the linear weights. ARR is shared scratch space.
    ''' </summary>
    Private Sub EosInterp(ByRef A As Single, ByRef YY(,) As Single)
        Dim I, J, IZ, JZ As Short
        Select Case JINT
            Case Is = 1
                For I = 0 To 3
                    For J = 0 To 3
                        IZ = IZERO + I
                        JZ = JZERO + J
                        ARR(I, J) = YY(IZ, JZ)
                    Next J
                Next I
                A = 0
                For I = 0 To 3
                    For J = 0 To 3
                        A = A + FTS(I) * FPS(J) * ARR(I, J)
                    Next J
                Next I
                Exit Sub
        End Select
        For I = 0 To 1
            For J = 0 To 1
                IZ = IZERO + I
                JZ = JZERO + J
                ARR(I, J) = YY(IZ, JZ)
            Next J
        Next I
        A = 0
        For I = 0 To 1
            For J = 0 To 1
                A = A + FTS(I) * FPS(J) * ARR(I, J)
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Finds where TR and PR fall in TTAB and PTAB, then builds separable weights for EosInterp. If
    ''' the search stops at K = 1, the index becomes 0.
    ''' </summary>
    Private Sub EosInterpSetUp()
        Dim ILL, IU, JU, JLL, K, I1, J1, K1, L1 As Short
        'FIND LOWER LEFT COORDINATE FOR TR AND PR; IZERO & JZERO FOR INTERP
        ITab = JNT - 1
        For K = 1 To JNT
            ' TTAB must be ascending. If TR is not below any entry, ITab stays on the last interval,
            ' and JTab behaves the same way for PR.
            If TR < TTAB(K) Then ITab = K - 1 : Exit For
        Next K
        JTab = JNP - 1
        For K = 1 To JNP
            If PR < PTAB(K) Then JTab = K - 1 : Exit For
        Next K
        Select Case JINT
            Case Is = 1
                ' The cubic window starts one interval below the one holding TR, clamped to 1..JNT
                ' - 3 so all four nodes exist. The tables therefore need at least 4 entries.
                IZERO = ITab - 1
                If IZERO < 1 Then IZERO = 1
                If IZERO > JNT - 3 Then IZERO = JNT - 3
                JZERO = JTab - 1
                If JZERO < 1 Then JZERO = 1
                If JZERO > JNP - 3 Then JZERO = JNP - 3
                ILL = IZERO
                IU = ILL + 1
                I1 = IU + 1
                k1 = i1 + 1
                D12 = TTAB(ILL) - TTAB(IU)
                D13 = TTAB(ILL) - TTAB(I1)
                D14 = TTAB(ILL) - TTAB(k1)
                D23 = TTAB(IU) - TTAB(I1)
                D24 = TTAB(IU) - TTAB(k1)
                D34 = TTAB(I1) - TTAB(k1)
                ' D1 to D4 are the Lagrange denominators, the product of (node - other node). The
                ' sign flips give, for example, D2 = (T2 - T1)(T2 - T3)(T2 - T4).
                D1 = D12 * D13 * D14
                D2 = -D12 * D23 * D24
                D3 = D13 * D23 * D34
                D4 = -D14 * D24 * D34
                N01 = TR - TTAB(ILL)
                N02 = TR - TTAB(IU)
                N03 = TR - TTAB(I1)
                N04 = TR - TTAB(k1)
                N1 = N02 * N03 * N04
                N2 = N01 * N03 * N04
                N3 = N01 * N02 * N04
                N4 = N01 * N02 * N03
                ' With nodes 1, 2, 3, 4 and TR = 2.5, these weights come to -1/16, 9/16, 9/16 and
                ' -1/16. Repeated table values would divide by zero.
                FTS(0) = N1 / D1
                FTS(1) = N2 / D2
                FTS(2) = N3 / D3
                FTS(3) = N4 / D4
                JLL = JZERO
                JU = JLL + 1
                J1 = JU + 1
                l1 = j1 + 1
                D12 = PTAB(JLL) - PTAB(JU)
                D13 = PTAB(JLL) - PTAB(J1)
                D14 = PTAB(JLL) - PTAB(l1)
                D23 = PTAB(JU) - PTAB(J1)
                D24 = PTAB(JU) - PTAB(l1)
                D34 = PTAB(J1) - PTAB(l1)
                D1 = D12 * D13 * D14
                D2 = -D12 * D23 * D24
                D3 = D13 * D23 * D34
                D4 = -D14 * D24 * D34
                N01 = PR - PTAB(JLL)
                N02 = PR - PTAB(JU)
                N03 = PR - PTAB(J1)
                N04 = PR - PTAB(l1)
                N1 = N02 * N03 * N04
                N2 = N01 * N03 * N04
                N3 = N01 * N02 * N04
                N4 = N01 * N02 * N03
                FPS(0) = N1 / D1
                FPS(1) = N2 / D2
                FPS(2) = N3 / D3
                FPS(3) = N4 / D4
                Exit Sub
        End Select
        'linear interp formulation
        IZERO = ITab
        JZERO = JTab
        ILL = IZERO
        IU = ILL + 1
        JLL = JZERO
        JU = JLL + 1
        ' This is the fractional position inside the bracketing interval. For example, TTAB 0.9 to
        ' 1.0 with TR = 0.925 gives FTS(1) = 0.25 and FTS(0) = 0.75. Values past the last entry
        ' give a weight above 1 and extrapolate.
        FTS(1) = (TR - TTAB(ILL)) / (TTAB(IU) - TTAB(ILL))
        FTS(0) = 1 - FTS(1)
        FPS(1) = (PR - PTAB(JLL)) / (PTAB(JU) - PTAB(JLL))
        FPS(0) = 1 - FPS(1)
    End Sub
End Module

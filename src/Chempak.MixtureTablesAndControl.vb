Partial Module Chempak

    Private Sub FmxCalcTabSetup()
        Dim K1, KHI, I, K2 As Short
        For I = 1 To 11    ' initialize any "single component" variables 
            MXLCPF(I) = 0 ' so that a dum mixture can't have any old data
            MXLKF(I) = 0
            MXLRHF(I) = 0
            MXLMUF(I) = 0
        Next I
        For K2 = 1 To JMIXMAX  ' do reduced hot gas curves for each component
            ' Skipped components keep whatever their RED and ACT rows held before.
            If PER(2, K2) <= 0 Then GoTo 9045 ' skip components w/ zero content
            ' Component tables are indexed as if spaced (TCMIX - TLOMIX)/10 from TLOMIX(K2). This
            ' overwrites DTREF, which FmxCalcTbCalc later reads.
            DTREF = (TCMIX(K2) - TLOMIX(K2)) / 10
            ' The reduced grid runs from TLOR*TC up to TC of this component.
            TLRED = TLOR * TCMIX(K2)
            DTRED = (TCMIX(K2) - TLRED) / 10
            For I = 1 To 11
                T = DTRED * (I - 1) + TLRED
                FmxCalcTProps(TLOMIX(K2))
                LK = MLK(K2, IG1) * G1 + MLK(K2, IG2) * G2
                LK = LK + MLK(K2, IG3) * G3 + MLK(K2, IG4) * G4
                MXLKRED(K2, I) = LK
                LRH = MLRH(K2, IG1) * G1 + MLRH(K2, IG2) * G2
                LRH = LRH + MLRH(K2, IG3) * G3 + MLRH(K2, IG4) * G4
                MXLRHRED(K2, I) = LRH
                LCP = MLCP(K2, IG1) * G1 + MLCP(K2, IG2) * G2
                LCP = LCP + MLCP(K2, IG3) * G3 + MLCP(K2, IG4) * G4
                MXLCPRED(K2, I) = LCP
                Dum = 1 + ((T - TLOMIX(K2)) / DTREF)
                K1 = CShort(Int(Dum))
                If K1 < 1 Then K1 = 1 ' prevents error messages from extrapolations
                If K1 > 10 Then K1 = 10
                KHI = (K1 + 1)
                T1 = TLOMIX(K2) + ((K1 - 1) * DTREF)
                T2 = T1 + DTREF
                ' Viscosity is interpolated as ln(mu) linear in 1/T between the two bracketing
                ' points, not with the cubic weights. K1 is clamped to 1..10 so KHI never passes
                ' 11.
                B = (Math.Log(MLMU(K2, K1) / MLMU(K2, KHI))) / ((1 / T1) - (1 / T2)) ' dLn (MLmu) / d(1/T)
                A = Math.Log(MLMU(K2, K1)) - (B / T1) ' constant of integration
                LMU = Math.Exp(A + (B / T))  ' integrated form of "B" equation
                MXLMURED(K2, I) = LMU
            Next I
9045:   Next K2
        For K2 = 1 To JMIXMAX    ' do Actual gas curves for each component
            If PER(2, K2) <= 0 Then GoTo 9065 ' skip components w/ zero content
            DTREF = (TCMIX(K2) - TLOMIX(K2)) / 10
            ' The actual grid uses the mixture TLO and TC, so every component is tabulated at the
            ' same temperatures.
            TLACT = TLO
            DTACT = (TC - TLACT) / 10
            For I = 1 To 11
                T = (DTACT * (I - 1)) + TLACT
                FmxCalcTProps(TLOMIX(K2))
                LK = MLK(K2, IG1) * G1 + MLK(K2, IG2) * G2
                LK = LK + MLK(K2, IG3) * G3 + MLK(K2, IG4) * G4
                MXLKACT(K2, I) = LK
                LRH = MLRH(K2, IG1) * G1 + MLRH(K2, IG2) * G2
                LRH = LRH + MLRH(K2, IG3) * G3 + MLRH(K2, IG4) * G4
                MXLRHACT(K2, I) = LRH
                LCP = MLCP(K2, IG1) * G1 + MLCP(K2, IG2) * G2
                LCP = LCP + MLCP(K2, IG3) * G3 + MLCP(K2, IG4) * G4
                MXLCPACT(K2, I) = LCP
                Dum = 1 + ((T - TLOMIX(K2)) / DTREF)
                K1 = CShort(Int(Dum))
                If K1 < 1 Then K1 = 1 ' prevents error messages from extrapolations
                If K1 > 10 Then K1 = 10
                KHI = (K1 + 1)
                T1 = TLOMIX(K2) + ((K1 - 1) * DTREF)
                T2 = T1 + DTREF
                B = (Math.Log(MLMU(K2, K1) / MLMU(K2, KHI))) / ((1 / T1) - (1 / T2)) ' dLn (MLmu) / d(1/T)
                A = Math.Log(MLMU(K2, K1)) - (B / T1) ' constant of integration
                LMU = Math.Exp(A + (B / T))  ' integrated form of "B" equation
                MXLMUACT(K2, I) = LMU
            Next I
9065:   Next K2
    End Sub
    ''' <summary>
    ''' Finds the temperature at which the MXPVPF table equals ln(101325/PC). The table must be in
    ''' the same units and ascending for the bracket search. DTREF must equal the mixture grid
    ''' spacing at call time.
    ''' </summary>
    Private Sub FmxCalcTbCalc()
        Dim I, II As Short
        PB = 101325 ' atm (101325 Pa) pressure for Tb determination
        LP = Math.Log(PB / PC)
        ' Below the first or above the last table point no bracket exists, and TB is set to the 999 flag.
        If LP < MXPVPF(1) Then TB = 999 : Exit Sub
        If LP > MXPVPF(11) Then TB = 999 : Exit Sub
        For I = 1 To 10  ' this block locates and brackets the input data value
            If MXPVPF(I) <= LP And LP <= MXPVPF(I + 1) Then
                II = I
                Frac = (LP - MXPVPF(I)) / (MXPVPF(I + 1) - MXPVPF(I))
                Exit For
            End If
        Next I
        ' End intervals shift the four-point stencil inward so its indices stay within 1..11. Case
        ' 1 gives TB = TLO + Frac*DTREF, and case 10 gives TB = TLO + (9 + Frac)*DTREF.
        Select Case II ' test for I .NE. 1 and 10
            Case 1
                T2 = TLO + DTREF
                TB = T2 + ((Frac - 1) * DTREF)
                IG1 = 1 : IG2 = 2 : IG3 = 3 : IG4 = 4
                GoTo 9002
            Case 10
                T2 = THI - (2 * DTREF)
                TB = T2 + ((Frac + 1) * DTREF)
                IG1 = 8 : IG2 = 9 : IG3 = 10 : IG4 = 11
                GoTo 9002
            Case Else
                T2 = TLO + ((II - 1) * DTREF)
                TB = T2 + (Frac * DTREF)
                IG1 = (II - 1) : IG2 = II : IG3 = II + 1 : IG4 = II + 2  ' else
        End Select
9002:   TB2 = TLO + ((IG2 - 1) * DTREF)
        ' Newton iteration on the same cubic as FmxCalcTProps, written as a polynomial in Del
        ' about point IG2. FDX is divided by DTREF to give a slope per kelvin. It stops when a
        ' step is under 0.001 or after 20 passes.
        For I = 1 To 20 ' 20 interpolations is more than enough
            Del = (TB - TB2) / DTREF
            Del2 = Del * Del
            Del3 = Del2 * Del
            A0 = MXPVPF(IG2)
            A1 = ((-2 * MXPVPF(IG1)) - (3 * MXPVPF(IG2)) + (6 * MXPVPF(IG3)) - MXPVPF(IG4)) / 6
            A2 = ((3 * MXPVPF(IG1)) - (6 * MXPVPF(IG2)) + (3 * MXPVPF(IG3))) / 6
            A3 = ((-1 * MXPVPF(IG1)) + (3 * MXPVPF(IG2)) - (3 * MXPVPF(IG3)) + MXPVPF(IG4)) / 6
            FX = A0 + (A1 * Del) + (A2 * Del2) + (A3 * Del3) - LP
            FDX = (A1 + (2 * A2 * Del) + (3 * A3 * Del2)) / DTREF
            TB0 = TB
            TB = TB0 - (FX / FDX)
            If Math.Abs(TB - TB0) < 0.001 Then Exit For
        Next I
    End Sub
    ''' <summary>
    ''' Returns four-point cubic interpolation weights G1-G4 for grid points IG1-IG4 at temperature
    ''' T. The grid starts at LocalTLOMIX with spacing DTREF, so DTREF must already be set for that
    ''' table.
    ''' </summary>
    Private Sub FmxCalcTProps(ByVal LocalTLOMIX As Single)
        ' THE IMPORTANT OUTPUT DATA FOR OTHER SUBROUTINES IS G1-4, IG1-4
        Dum = 1 + ((T - LocalTLOMIX) / DTREF)
        IG2 = CShort(Int(Dum))
        ' IG2 is clamped to 2..9 so that IG1 >= 1 and IG4 <= 11. Outside the grid, Del leaves 0..1
        ' and the cubic extrapolates. For example, Dum = 4.4 gives IG2 = 4, Del = 0.4, and uses
        ' points 3 to 6.
        If IG2 > 9 Then IG2 = 9
        If IG2 < 2 Then IG2 = 2
        Del = Dum - IG2 ' for interpolation between grid pts
        IG1 = (IG2 - 1) : IG3 = (IG2 + 1) : IG4 = (IG3 + 1)
        Del2 = Del * Del
        Del3 = Del2 * Del
        ' At Del = 0 the weights are (0,1,0,0), and at Del = 1 they are (0,0,1,0), so grid values
        ' are reproduced exactly.
        G1 = ((-2 * Del) + (3 * Del2) - (1 * Del3)) / 6
        G2 = (6 - (3 * Del) - (6 * Del2) + (3 * Del3)) / 6
        G3 = ((6 * Del) + (3 * Del2) - (3 * Del3)) / 6
        G4 = ((1 * Del3) - (1 * Del)) / 6
    End Sub
    Private Sub FmxCalcVapPropCalc() '- careful on substition of Dim equalled variables -TCVMU etc!
        Dim K2, K1, I As Short
        Sum1 = 0 'initialize sums
        Sum2 = 0
        Sum3 = 0
        For K2 = 1 To JMIXMAX  ' Sum over all components
            Sum1 = Sum1 + (PER(2, K2) * TCMIX(K2)) ' volume*mol wt. weighted TC
            Sum2 = Sum2 + (PER(2, K2) * ZCMIX(K2)) ' volume*mol wt. weighted ZC
            Sum3 = Sum3 + (PER(2, K2) * VCMIX(K2) * MWMIX(K2)) ' vol & MW wtd VC
        Next K2  ' Note that Dim equal variables are messed up below here
        TCVMU = Sum1 ' pseudocritical temperature
        ZCVMU = Sum2 ' pseudocritical compressibility
        VCVMU = Sum3 ' pseudocritical molar vol
        ' PC must be computed while VCVMU is still a molar volume. Dividing by MW first would
        ' change PC.
        PCVMU = R0 * ZCVMU * TCVMU / VCVMU ' pseudocritical pressure
        VCVMU = VCVMU / MW ' temp fix of molar vol to spec vol
        For I = 1 To 11  ' Do the scaled viscosity temperature grid points
            For K1 = 0 To 11 ' Now we need to find Phi(K2,K1)
                For K2 = 0 To 11
                    Phi(K2, K1) = 0
                Next K2
            Next K1
            For K2 = 1 To JMIXMAX
                For K1 = 1 To JMIXMAX
                    ' Wilke-type mixing factor. On the diagonal it is (1+1)^2/sqrt(16) = 1.
                    Dum1 = 1 + (CommonNumbers.Sqrt(MVMU(K2, I) / MVMU(K1, I)) * ((MWMIX(K1) / MWMIX(K2)) ^ 0.25))
                    Dum2 = 8 * (1 + (MWMIX(K2) / MWMIX(K1)))
                    Phi(K2, K1) = (Dum1 * Dum1) / CommonNumbers.Sqrt(Dum2)
                Next K1
            Next K2
            MXVMUF(I) = 0
            For K2 = 1 To JMIXMAX
                Sum = 0
                For K1 = 1 To JMIXMAX
                    Sum = Sum + (PER(2, K1) * Phi(K2, K1))
                Next K1
                ' Mixture value is the sum of x_i*mu_i / sum_j(x_j*Phi_ij).
                MXVMUF(I) = MXVMUF(I) + (PER(2, K2) * MVMU(K2, I) / Sum)
            Next K2
        Next I
        Sum1 = 0 'initialize sums
        Sum2 = 0
        For K2 = 1 To JMIXMAX  ' Sum over all components
            For K1 = 1 To JMIXMAX
                Dum1 = (CommonNumbers.Sqrt(TCMIX(K2) * TCMIX(K1)))
                ' Dum3/8 is the cube of the mean cube-root volume. With equal VC*MW = V for all
                ' components and fractions summing to 1, VCVK = V.
                Dum2 = (((VCMIX(K2) * MWMIX(K2)) ^ 0.3333) + ((VCMIX(K1) * MWMIX(K1)) ^ 0.3333))
                Dum3 = Dum2 ^ 3
                Dum4 = PER(2, K2) * PER(2, K1)
                Sum1 = Sum1 + (Dum1 * Dum3 * Dum4)
                Sum2 = Sum2 + (Dum4 * Dum3)
            Next K1
        Next K2
        VCVK = Sum2 / 8
        TCVK = Sum1 / Sum2 ' PseudoTc
        ZCVK = 0.2905 - (0.085 * OM) ' OLD
        ' VCVK has already been divided by 8 here but not yet by MW, so this uses a molar volume.
        PCVK = R0 * ZCVK * TCVK / VCVK ' over 8 is taken care of above in these lines
        VCVK = VCVK / MW ' temp fix for merging with FMXCALC spec v
        For I = 1 To 11  ' Do the scaled viscosity temperature grid points
            For K1 = 0 To 11 ' Now we need to find Phi(K2,K1)
                For K2 = 0 To 11
                    Phi(K2, K1) = 0
                Next K2
            Next K1
            ' The conductivity blend reuses Phi built from vapour viscosities MVMU, not from MVK.
            For K2 = 1 To JMIXMAX
                For K1 = 1 To JMIXMAX
                    Dum1 = 1 + (CommonNumbers.Sqrt(MVMU(K2, I) / MVMU(K1, I)) * ((MWMIX(K1) / MWMIX(K2)) ^ 0.25))
                    Dum2 = 8 * (1 + (MWMIX(K2) / MWMIX(K1)))
                    Phi(K2, K1) = (Dum1 * Dum1) / CommonNumbers.Sqrt(Dum2)
                Next K1
            Next K2
            MXVKF(I) = 0
            For K2 = 1 To JMIXMAX
                Sum = 0
                For K1 = 1 To JMIXMAX
                    Sum = Sum + (PER(2, K1) * Phi(K2, K1))
                Next K1
                MXVKF(I) = MXVKF(I) + (PER(2, K2) * MVK(K2, I) / Sum)
            Next K2
        Next I
        For K1 = 1 To 11
            Sum = 0
            For K2 = 1 To JMIXMAX
                Sum = Sum + (PER(2, K2) * MPVP(K2, K1))
            Next K2
            MXPVPF(K1) = Sum
        Next K1
        For I = 1 To 11 ' now put the mole fraction weighted mixture values
            Sum = 0 ' back in the array to account for varying mixture comps
            For K2 = 1 To JMIXMAX
                Sum = Sum + (MCP0(K2, I) * PER(2, K2) * MWMIX(K2))
            Next K2
            ' Terms are weighted by PER(2)*MWMIX and divided by MW, so MW must be the mixture
            ' value consistent with these fractions.
            MXCP0F(I) = Sum / MW ' back on a MW spec basis
        Next I
        For I = 1 To 11 ' now put the mole fraction weighted mixture values
            Sum = 0 ' back in the array to account for varying mixture comps
            For K2 = 1 To JMIXMAX
                Sum = Sum + (MH0(K2, I) * PER(2, K2) * MWMIX(K2))
            Next K2
            MXH0F(I) = Sum / MW ' back on a MW spec basis
        Next I
        For I = 1 To 11 ' now put the mole fraction weighted mixture values
            Sum = 0 ' back in the array to account for varying mixture comps
            For K2 = 1 To JMIXMAX
                Sum = Sum + (MS0(K2, I) * PER(2, K2) * MWMIX(K2))
            Next K2
            MXS0F(I) = Sum / MW ' back on a MW spec basis
        Next I
    End Sub
    Private Sub FmxCalcYfactCalc()
        ' Liquid density is taken at 0.8*TC by cubic interpolation on the mixture grid.
        T = 0.8 * TC  ' get LRH at this temp and then get Yfact (AIChE 1981 spring meeting paper)
        DTREF = (THI - TLO) / 10
        Dum = 1 + ((T - TLO) / DTREF)
        IG2 = CShort(Int(Dum))
        If IG2 > 9 Then IG2 = 9
        If IG2 < 2 Then IG2 = 2
        Del = Dum - IG2
        IG1 = (IG2 - 1) : IG3 = (IG2 + 1) : IG4 = (IG3 + 1)
        Del2 = Del * Del
        Del3 = Del2 * Del
        G1 = ((-2 * Del) + (3 * Del2) - (1 * Del3)) / 6
        G2 = (6 - (3 * Del) - (6 * Del2) + (3 * Del3)) / 6
        G3 = ((6 * Del) + (3 * Del2) - (3 * Del3)) / 6
        G4 = ((1 * Del3) - (1 * Del)) / 6
        LRH = MXLRHF(IG1) * G1 + MXLRHF(IG2) * G2
        LRH = LRH + MXLRHF(IG3) * G3 + MXLRHF(IG4) * G4
        LV = 1 / LRH
        ' VR is dimensionless: PC*MW/(R0*TC) times the specific liquid volume.
        VR = PC * MW * LV / (R0 * TC)
        ' OM above OMW selects the alternative correlation.
        If OM > OMW Then Yfact = 6.68 - (4.15 * OM) + (2.8 * OM * OM) - (50 * VR) : Exit Sub
        Yfact = 5.973 - (2.464 * OM) - (45.05 * VR)
    End Sub
    Private Sub FmxClearData()
        Dim IR0, IR18 As Short
        Dim I As Integer = FreeFile()
        ' CP18.DTR uses 40-byte records, 5 per mixture. The name goes in the second record of the
        ' block. For IRMIX = 3 that is record 12.
        FileOpen(I, "CP18.DTR", OpenMode.Random, , , 40)
        ' Record numbers are 1-based, so IRMIX must be at least 1.
        IR18 = 5 * (IRMIX - 1)
        MXNAME = "not in use"
        A40 = MXNAME.PadRight(40)
        FilePut(I, A40, IR18 + 2)
        FileClose(I)
        ' CP0.DTR uses 2-byte records that hold one Short each, 6 per mixture. Only the first five
        ' are zeroed. For IRMIX = 3 these are records 13 to 17.
        FileOpen(I, "CP0.DTR", OpenMode.Random, , , 2) ' length changed to 2
        IR0 = 6 * (IRMIX - 1)
        JCT = 0 : JPL = 0 : JPL2 = 0 : JLST = 0 : JST = 0
        FilePut(I, JCT, IR0 + 1)
        FilePut(I, JPL, IR0 + 2)
        FilePut(I, JPL2, IR0 + 3)
        FilePut(I, JLST, IR0 + 4)
        FilePut(I, JST, IR0 + 5)
        FileClose(I)
    End Sub
    Private Sub FmxCompPropReadDisk()
        Dim K2, I As Short ' put it into the array slot
        For K2 = 1 To JMIXMAX
            ' IR must be set before PropRead, whose results are copied out of the single-component
            ' globals.
            IR = IRS(K2)
            PropRead()
            MWMIX(K2) = MW
            TLOMIX(K2) = TLO
            THIMIX(K2) = THI
            TCMIX(K2) = TC
            PCMIX(K2) = PC
            VCMIX(K2) = VC
            OMMIX(K2) = OM
            ZCMIX(K2) = ZC
            JCTMIX(K2) = JCT
            JPLMIX(K2) = JPL
            JPL2MIX(K2) = JPL2
            YFACTMIX(K2) = Yfact
            For I = 1 To 11
                MLCP(K2, I) = LCPS(I)
                MLMU(K2, I) = LMUS(I)
                MLRH(K2, I) = LRHS(I)
                MLK(K2, I) = LKS(I)
                MVK(K2, I) = VKS(I)
                MVMU(K2, I) = VMUS(I)
                MPVP(K2, I) = PVPS(I)
                MCP0(K2, I) = CP0S(I)
                MH0(K2, I) = H0S(I)
                MS0(K2, I) = S0S(I)
            Next I
        Next K2
        ' 999 marks TB and TF as not yet calculated.
        TB = 999
        TF = 999 ' lie flags for usage
    End Sub
    Private Sub FmxControl()
        Dim I As Short
        JMIXERR = 0
        ' Only the last failing check's code survives, since later checks overwrite JMIXERR.
        If JMIXMAX < 1 Then JMIXERR = 1
        For I = 1 To JMIXMAX
            If IRS(I) < 1 Or IRS(I) > 1500 Then JMIXERR = 2
            ' Record numbers 601 to 799 are rejected as well as those outside 1..1500.
            If IRS(I) > 600 And IRS(I) < 800 Then JMIXERR = 2
        Next I
        For I = 1 To JMIXMAX
            If PERMIX(I) < 0 Then JMIXERR = 4
        Next I
        If JMIXUNIT < 1 Or JMIXUNIT > 2 Then JMIXERR = 5
        If (JDBM = 1) Then
            If IRMIX < IC161 Or IRMIX > IC162 Then JMIXERR = 6
        Else
            If IRFMX < 1 Or IRFMX > IRFMXMAX Then JMIXERR = 6
        End If
        If JMIXERR > 0 Then Exit Sub
        Sum = 0
        For I = 1 To JMIXMAX
            Sum = Sum + PERMIX(I)
        Next I
        If Sum = 0 Then JMIXERR = 4 : Exit Sub
        ' Fractions are scaled to sum to 1. For example, inputs 2 and 3 become 0.4 and 0.6.
        For I = 1 To JMIXMAX
            PERMIX(I) = PERMIX(I) / Sum
        Next I
        For I = 1 To JMIXMAX
            ' Only the row chosen by JMIXUNIT is filled. FmxPerTotalize derives the other row.
            PER(JMIXUNIT, I) = PERMIX(I)
        Next I
        MXNAME = "temporary mixture"
        FmxCalc()
    End Sub
    ''' <summary>
    ''' ReDim discards earlier contents. Arrays run 0..JMIXMAX with slot 0 unused. The second bound
    ''' must be at least 11, because grids are indexed 1..11.
    ''' </summary>
    Private Sub FmxMixArrayDef()
        ReDim IRS(JMIXMAX)
        ReDim PER(2, JMIXMAX)
        ReDim PERMIX(JMIXMAX)
        ReDim MWMIX(JMIXMAX)
        ReDim TLOMIX(JMIXMAX)
        ReDim THIMIX(JMIXMAX)
        ReDim TCMIX(JMIXMAX)
        ReDim PCMIX(JMIXMAX)
        ReDim VCMIX(JMIXMAX)
        ReDim OMMIX(JMIXMAX)
        ReDim ZCMIX(JMIXMAX)
        ReDim JCTMIX(JMIXMAX)
        ReDim JPLMIX(JMIXMAX)
        ReDim JPL2MIX(JMIXMAX)
        ReDim YFACTMIX(JMIXMAX)
        ReDim MLCP(JMIXMAX, MaxMixComponents)
        ReDim MLMU(JMIXMAX, MaxMixComponents)
        ReDim MLTH(JMIXMAX, MaxMixComponents)
        ReDim MLK(JMIXMAX, MaxMixComponents)
        ReDim MPVP(JMIXMAX, MaxMixComponents)
        ReDim MCP0(JMIXMAX, MaxMixComponents)
        ReDim MH0(JMIXMAX, MaxMixComponents)
        ReDim MS0(JMIXMAX, MaxMixComponents)
        ReDim MLRH(JMIXMAX, MaxMixComponents)
        ReDim THMIX(JMIXMAX)
        ReDim MVK(JMIXMAX, MaxMixComponents)
        ReDim MVMU(JMIXMAX, MaxMixComponents)
    End Sub
    ''' <summary>
    ''' Row 2 is derived from row 1 by dividing by MWMIX, and row 1 from row 2 by multiplying. Both
    ''' rows end up summing to 1.
    ''' </summary>
    Private Sub FmxPerTotalize()
        Dim K1 As Short 'throws according to option 1=mol, 2=wgt, and adjusts to sum unity
        Select Case JMIXUNIT
            Case 1 ' sum mole moles up, calculate weight fracs, sum wgts, make sum unity
                PERTOT(1) = 0
                For K1 = 1 To JMIXMAX
                    PERTOT(1) = PERTOT(1) + PER(1, K1)
                Next K1
                ' A zero total leaves the fractions unnormalized.
                If PERTOT(1) = 0 Then Exit Sub
                For K1 = 1 To JMIXMAX
                    PER(1, K1) = PER(1, K1) / PERTOT(1)
                Next K1
                PERTOT(1) = 1 ' make sum of moles equal unity
                For K1 = 1 To JMIXMAX
                    ' Components with zero MWMIX are skipped, so their row-2 entry keeps its
                    ' earlier value.
                    If MWMIX(K1) = 0 Then Continue For
                    PER(2, K1) = PER(1, K1) / MWMIX(K1)
                Next K1
                PERTOT(2) = 0
                For K1 = 1 To JMIXMAX
                    PERTOT(2) = PERTOT(2) + PER(2, K1)
                Next K1
                For K1 = 1 To JMIXMAX
                    PER(2, K1) = PER(2, K1) / PERTOT(2)
                Next K1
                PERTOT(2) = 1
            Case 2 ' sum weight moles up, calculate weight fraction, sum mole wgts, make unity
                PERTOT(2) = 0
                For K1 = 1 To JMIXMAX
                    PERTOT(2) = PERTOT(2) + PER(2, K1)
                Next K1
                If PERTOT(2) = 0 Then Exit Sub
                For K1 = 1 To JMIXMAX
                    PER(2, K1) = PER(2, K1) / PERTOT(2)
                Next K1
                PERTOT(2) = 1 ' make sum of moles equal unity
                For K1 = 1 To JMIXMAX
                    PER(1, K1) = PER(2, K1) * MWMIX(K1)
                Next K1
                PERTOT(1) = 0 ' total moles for mixture
                For K1 = 1 To JMIXMAX
                    PERTOT(1) = PERTOT(1) + PER(1, K1)
                Next K1
                For K1 = 1 To JMIXMAX
                    PER(1, K1) = PER(1, K1) / PERTOT(1)
                Next K1 ' make sum of moles equal to unity
                PERTOT(1) = 1
        End Select
    End Sub
End Module

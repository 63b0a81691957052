' Computes pure-component physical properties and mixture interaction terms, all through
' module-level variables shared with the rest of the module. PropRead must run first: it loads the
' component's data blocks from random-access .DTR files selected by IR and derives the constants
' the other routines use (R, DTREF, OM, Yfact, ES1 to ES3, ZC and validity limits). PropCalc picks
' a phase branch from JSAT and JPH, runs Eos and copies its V, Cp, Cv, H and S into estimator
' variables. It then calls the liquid or vapour property routines that their J flags enable. The
' liquid routines interpolate 11-point tables with the IG1..IG4 indices and G1..G4 weights that
' TLiqGrid sets, so TLiqGrid must run before them. GrunbergNissan fills the pairwise parameter VG
' from VPAR and sums it into GnCorr using PER(2, ·) as weights.
Option Explicit On
Partial Module Chempak

#Region "Calculation"

    Public Sub GrunbergNissan()

        Dim nmin1, i, j, Jend, dum, idb, jdb As Short

        ' Only unordered pairs with IGN < JGN are visited, so only the upper triangle of VG is
        ' written; with JMIXMAX = 3 the pairs are (1,2), (1,3) and (2,3).
        nmin1 = JMIXMAX - 1
        For IGN = 1 To nmin1
            i = IGN + 1
            Jend = JMIXMAX
            For JGN = i To Jend

                ' VG is reset first so that a pair skipped by any Continue For stays zero and adds
                ' nothing to GnCorr.
                VG(IGN, JGN) = 0.0!
                If VPAR(IGN, 19) = 1.0! Or VPAR(JGN, 19) = 1.0! Then Continue For 'Skip non-condensables
                ' A pair is also skipped when either component's column 1 value is below 1.
                If VPAR(IGN, 1) < 1.0! Or VPAR(JGN, 1) < 1.0! Then Continue For

                ' Identify least polar component
                idb = 0
                jdb = 0
                ' idb takes the component with column 17 equal to 2, or else the one equal to 3;
                ' if neither rule decides, the larger of column 1, then column 2, then column 3
                ' wins. For example, classes 1 and 3 give idb = the class-3 component, while two
                ' class-2 components fall through to the column comparisons.
                X = VPAR(IGN, 17) : Y = VPAR(JGN, 17)

                If X = 2.0! And Y <> 2.0! Then idb = IGN : jdb = JGN : GoTo NXTST1
                If X <> 2.0! And Y = 2.0! Then jdb = IGN : idb = JGN : GoTo NXTST1
                If X = 3.0! And Y <> 3.0! Then idb = IGN : jdb = JGN : GoTo NXTST1
                If X <> 3.0! And Y = 3.0! Then idb = JGN : jdb = IGN : GoTo NXTST1
                X = VPAR(IGN, 1) : Y = VPAR(JGN, 1) : If X > Y Then idb = IGN : jdb = JGN : GoTo NXTST1
                If X < Y Then idb = JGN : jdb = IGN : GoTo NXTST1
                X = VPAR(IGN, 2) : Y = VPAR(JGN, 2) : If X > Y Then idb = IGN : jdb = JGN : GoTo NXTST1
                If X < Y Then idb = JGN : jdb = IGN : GoTo NXTST1
                X = VPAR(IGN, 3) : Y = VPAR(JGN, 3) : If X > Y Then idb = IGN : jdb = JGN : GoTo NXTST1
                If X < Y Then idb = JGN : jdb = IGN : GoTo NXTST1
                ' If every comparison ties, both indices stay zero and the pair is skipped just
                ' below.
                idb = 0 : jdb = 0
NXTST1:
                If idb = 0 And jdb = 0 Then Continue For '  Skip interactions with unknown polarity

                ' Calculate interaction parameters and iteractions
                dum = idb
                ' The flags are reset for each component: IRS code 78 or 134 selects the methanol
                ' or ethanol term, and otherwise a column 17 value of 2 sets the alcohol flag.
                IfMethanol = 0 : IfEthanol = 0 : IfAlcohol = 0
                Select Case True
                    Case IRS(dum) = 78
                        IfMethanol = 1
                    Case IRS(dum) = 134
                        IfEthanol = 1
                    Case Else
                        If VPAR(dum, 17) = 2.0! Then IfAlcohol = 1
                End Select
                IfChlorine = 0 : If VPAR(dum, 14) > 0.0! Then IfChlorine = 1
                ' Delta is a fixed linear combination of VPAR columns 3 to 15. The chlorine term
                ' applies only when column 14 is positive and adds 0.653 - 0.161 * column 14; for
                ' example, a value of 2 adds 0.331.
                Delta = -0.1 * VPAR(dum, 3) + 0.096 * VPAR(dum, 4) + 0.204 * VPAR(dum, 5)
                Delta = Delta + 0.433 * VPAR(dum, 6) + 0.766 * VPAR(dum, 7)
                Delta = Delta + 0.174 * VPAR(dum, 8) + 0.154 * VPAR(dum, 10)
                Delta = Delta + 0.416 * VPAR(dum, 11) + 0.887 * IfMethanol
                Delta = Delta - 0.023 * IfEthanol - 0.443 * IfAlcohol * VPAR(dum, 12)
                Delta = Delta + 1.046 * VPAR(dum, 13) + IfChlorine * (0.653 - 0.161 * VPAR(dum, 14))
                Delta = Delta - 0.116 * VPAR(dum, 15)
                DeltaII = Delta

                ' This block repeats the idb calculation for jdb, so any coefficient change must
                ' be made in both blocks.
                dum = jdb
                IfMethanol = 0 : IfEthanol = 0 : IfAlcohol = 0
                Select Case True
                    Case IRS(dum) = 78
                        IfMethanol = 1
                    Case IRS(dum) = 134
                        IfEthanol = 1
                    Case Else
                        If VPAR(dum, 17) = 2.0! Then IfAlcohol = 1
                End Select
                IfChlorine = 0 : If VPAR(dum, 14) > 0.0! Then IfChlorine = 1
                Delta = -0.1 * VPAR(dum, 3) + 0.096 * VPAR(dum, 4) + 0.204 * VPAR(dum, 5)
                Delta = Delta + 0.433 * VPAR(dum, 6) + 0.766 * VPAR(dum, 7)
                Delta = Delta + 0.174 * VPAR(dum, 8) + 0.154 * VPAR(dum, 10)
                Delta = Delta + 0.416 * VPAR(dum, 11) + 0.887 * IfMethanol
                Delta = Delta - 0.023 * IfEthanol - 0.443 * IfAlcohol * VPAR(dum, 12)
                Delta = Delta + 1.046 * VPAR(dum, 13) + IfChlorine * (0.653 - 0.161 * VPAR(dum, 14))
                Delta = Delta - 0.116 * VPAR(dum, 15)
                DeltaJJ = Delta

                ' Compute acid association
                DeltaAcid = 0.0!

                ' The acid term depends on which component is idb. For example, a class-3 idb and
                ' a class-0 or class-1 jdb whose column 1 values are 2 and 3 give -0.411 + 0.06074
                ' * 5 = -0.1073.
                If IRS(idb) = 70 And VPAR(jdb, 17) = 4.0! Then
                    DeltaAcid = 0.167
                ElseIf VPAR(idb, 17) = 3.0! And VPAR(jdb, 17) < 2.0! Then
                    DeltaAcid = -0.411 + 0.06074 * (VPAR(idb, 1) + VPAR(jdb, 1))
                ElseIf VPAR(idb, 17) = 3.0! And VPAR(jdb, 17) = 4.0! Then
                    DeltaAcid = 1.13
                End If
                'Compute halogen-cyanide complexing
                DeltaHC = 0.0!
                ' Applies only when both components have column 18 equal to 1; NP = 4 and NQ = 2
                ' give 0.3161 * 4 / 6 - 0.1188 * 2 ≈ -0.0269.
                If VPAR(idb, 18) = 1.0! And VPAR(jdb, 18) = 1.0! Then
                    NP = VPAR(idb, 1) : NQ = VPAR(jdb, 1)
                    DeltaHC = 0.3161 * (NP - NQ) * (NP - NQ) / (NP + NQ) : DeltaHC = DeltaHC - 0.1188 * (NP - NQ)
                End If
                ' Compute Grunberg - Nissan parameter
                VG(IGN, JGN) = DeltaII + DeltaAcid - DeltaJJ + DeltaHC

                ' Correct interaction parameter for case of both components
                ' either being polar or both nonpolar
                If VPAR(idb, 17) = 1.0! And VPAR(jdb, 17) = 1.0! Then GoTo NXTST3
                ' Pairs that are both below class 2 (but not both class 1) or both above class 1
                ' are rescaled to 1 - (1 - VG)(573 - T)/275. At T = 298 the factor is 1 and VG is
                ' unchanged; at T = 573 VG becomes 1. Mixed pairs are left as they are.
                If VPAR(idb, 17) < 2.0! And VPAR(jdb, 17) < 2.0! Then
                    VG(IGN, JGN) = 1.0! - (1.0! - VG(IGN, JGN)) * (573.0! - T) / 275.0!
                ElseIf VPAR(idb, 17) > 1.0! And VPAR(jdb, 17) > 1.0! Then
                    VG(IGN, JGN) = 1.0! - (1.0! - VG(IGN, JGN)) * (573.0! - T) / 275.0!
                Else
                End If
                'Correct a third time for both components nonpolar
NXTST3:
                ' Pairs that are both class 1 are scaled by 1.343 - 0.685 * PER(2, idb); for
                ' example, PER = 0.5 gives a factor of 1.0005.
                If VPAR(idb, 17) = 1.0! And VPAR(jdb, 17) = 1.0! Then
                    VG(IGN, JGN) = VG(IGN, JGN) * (1.343 - 0.685 * PER(2, idb))
                End If
            Next
        Next

        ' The sum runs as a second pass, after every VG entry is final; two components with PER
        ' 0.4 and 0.6 and VG 0.5 give GnCorr = 0.12.
        GnCorr = 0
        Dim nmin1cc, jend2 As Short
        nmin1cc = JMIXMAX - 1
        For IGN = 1 To nmin1cc
            i = IGN + 1
            jend2 = JMIXMAX
            For JGN = i To jend2
                GnCorr = GnCorr + PER(2, IGN) * PER(2, JGN) * VG(IGN, JGN)
            Next
        Next
    End Sub


    Private Sub LCPCalc()
        ' When ILCRIT = 1 the routine returns and LCP keeps whatever value it had before.
        If ILCRIT = 1 Then Exit Sub
        ' Four-point weighted sum over the grid entries that TLiqGrid selected, then divided by (1
        ' - T/TC); at T = 0.5 TC this doubles the interpolated value.
        LCP = LCPS(IG1) * G1 + LCPS(IG2) * G2 + LCPS(IG3) * G3 + LCPS(IG4) * G4
        LCP = LCP / (1 - T / TC)
    End Sub
    Private Sub LKCalc()
        LK = LKS(IG1) * G1 + LKS(IG2) * G2 + LKS(IG3) * G3 + LKS(IG4) * G4
        ' The pressure factor applies only when JLPC = 1 and reduced P differs from reduced PSat
        ' by at least 0.1. For example, TR = 0.8 and PR = 2 give Dum1 ≈ 0.9916 and Dum2 ≈ 0.0301,
        ' so LK rises by about 2.2%.
        If JLPC <> 1 Then Exit Sub

        PRSAT = PSat / PC : TR = T / TC : PR = P / PC
        If Math.Abs(PR - PRSAT) < 0.1 Then Exit Sub

        Dum1 = 0.98 + 0.0079 * PR * TR ^ 1.4
        Dum2 = 0.63 * TR ^ 1.2 * (PR / (30.0! + PR))
        LK = LK * (Dum1 + Dum2)
    End Sub
    Private Sub LMUCalc()
        Dim b1, b2, n As Short

        ' The grid has 11 points spaced DTREF apart starting at TLO. b1 is clamped to 1..10 so b2
        ' never passes 11, and temperatures outside the grid extrapolate from the end interval.
        ' For example, TLO = 200 and DTREF = 20 put T = 250 in bin 3, between 240 and 260.
        Dum = 1.0! + (T - TLO) / DTREF
        b1 = Int(Dum)
        If b1 < 1 Then b1 = 1
        If b1 > 10 Then b1 = 10
        b2 = b1 + 1
        T1 = TLO + (b1 - 1) * DTREF
        T2 = T1 + DTREF
        ' ln(LMU) = A + B/T is fitted through the two bracketing grid points, so the result
        ' matches LMUS exactly at grid temperatures.
        B = Math.Log(LMUS(b1) / LMUS(b2)) / (1 / T1 - 1 / T2)
        A = Math.Log(LMUS(b1)) - B / T1
        LMU = Math.Exp(A + B / T)
        If JLPC <> 1 Then Exit Sub

        If ILCRIT = 1 Then Exit Sub
        ' The high-pressure correction runs only when JLPC = 1, ILCRIT is not 1, and |P - PSat| is
        ' at least 0.1 PC.
        If Math.Abs(P - PSat) < 0.1 * PC Then Exit Sub
        ' Pure component high pressure liquid methodology
        TR = T / TC
        ' A reduced temperature of exactly 1 is moved to 0.99 for the liquid phase or 1.01 for the
        ' vapour phase before the correlation is evaluated.
        If TR = 1.0! And JPH = 1 Then TR = 0.99!
        If TR = 1.0! And JPH = 2 Then TR = 1.01!
        LMA = LMAS(1) + LMAS(2) / (LMAS(3) * (TR ^ LMAS(4)) + LMAS(5))
        LMB = LMBS(1) / ((LMBS(2) - (TR ^ LMBS(3))) ^ LMBS(4) + LMBS(5))
        LMC = 0.0!
        For n = 1 To 8
            ' LMC is a seventh-degree polynomial in TR built from eight coefficients, starting
            ' with the TR^0 term.
            LMC = LMC + LMCS(n) * TR ^ (n - 1)
        Next
        ' F is the pressure above saturation in units of PC; LMU is multiplied by (1 + LMB
        ' (F/2.118)^LMA) / (1 + OM LMC F).
        F = (P - PSat) / PC
        Dum1 = 1.0! + LMB * (F / 2.118) ^ LMA
        Dum2 = 1.0! + OM * LMC * F
        LMU = LMU * Dum1 / Dum2
    End Sub
    Private Sub LRHCalc()
        LRH = LRHS(IG1) * G1 + LRHS(IG2) * G2 + LRHS(IG3) * G3 + LRHS(IG4) * G4
    End Sub
    Private Sub P1SATCALC(ByRef P1SAT As Single)
        ' TR must already be set by the caller; LPR is left behind in module state and P1SAT is
        ' returned through the ByRef argument.
        LPR = LKA0 + LKA1 / TR + LKA2 * Math.Log(TR) + LKA3 * TR ^ 6
        P1SAT = PC * Math.Exp(LPR)
    End Sub
    Private Sub P2SATCALC(ByRef P2SAT As Single)
        ' Same reduced form as P1SATCALC, but with the LKC coefficient set.
        LPR = LKC0 + LKC1 / TR + LKC2 * Math.Log(TR) + LKC3 * TR ^ 6
        P2SAT = PC * Math.Exp(LPR)
    End Sub
    Private Sub P3SATCALC(ByRef P3SAT As Single)
        Dim n As Short
        ' TW converts TR back to an absolute temperature through TQW. The exponent is an
        ' eight-term power series in D1 scaled by (TQW - TW)/(100 TW), so at TW = TQW it is zero
        ' and P3SAT equals PCW.
        TW = TR * TQW
        D1 = 0.65 - 0.01 * (TW - 273.15)
        DD = 1
        SS = 0.0!
        For n = 1 To 8
            SS = SS + DD * FFW(n)
            DD = DD * D1
        Next
        SS = SS * (TQW - TW) / (100.0 * TW)
        P3SAT = PCW * Math.Exp(SS)
    End Sub
    Private Sub PropCalc()
        ' CALCULATE SATURATED ESTIMATOR VARIABLES AS FUNCTION OF T AND P
        If JCP0 = 1 Then CP0Calc()
        ' Each JSAT/JPH combination jumps to one branch; a JPH other than 1 or 2 exits without
        ' computing anything.
        If JSAT = 1 And JPH = 2 Then GoTo SatV
        If JSAT = 1 And JPH = 1 Then GoTo SatL
        If JSAT <> 1 And JPH = 1 Then GoTo L0
        If JSAT <> 1 And JPH = 2 Then GoTo L5
        Exit Sub
L5: ' Calculate superheated vapor properties
        TR = T / TC : PR = P / PC
        ' SET PHASE INDICATORS SO THAT ESTIMATOR VARIABLES ARE CALCULATED
        JSAT = 2 : JPH = 2
        ' The phase flags set above replace the caller's values, so after this branch JSAT reads 2
        ' even if it was something else before the call.
        Eos()

        ' The V, Cp, Cv, H and S values present after Eos are stored twice: as vapour estimators
        ' and as the reported vapour properties.
        EsVv = V : EsVcp = Cp : ESVCv = Cv : EsVh = H : EsVs = S
        VV = EsVv : VCP = EsVcp : VCV = ESVCv : VH = EsVh : VS = EsVs
        ' Viscosity and conductivity run only after VV through VS have been set.
        If JVMU = 1 Then VMUCalc()
        If JVK = 1 Then VKCalc()

        Exit Sub

SatV: 'Calculate saturated vapor properties
        TR = T / TC : PR = P / PC
        ' SET PHASE INDICATORS SO THAT ESTIMATOR VARIABLES ARE CALCULATED
        JSAT = 1 : JPH = 2
        ' CritCheck runs before Eos in both saturated-vapour and L0 branches, but not in the
        ' superheated-vapour branch.
        CritCheck()
        Eos()

        EsVv = V : EsVcp = Cp : ESVCv = Cv : EsVh = H : EsVs = S
        VV = EsVv : VCP = EsVcp : VCV = ESVCv : VH = EsVh : VS = EsVs
        If JVMU = 1 Then VMUCalc()
        If JVK = 1 Then VKCalc()
        Exit Sub

L0: 'Calculate saturated liquid higher order properties so as to do
        ' Velocity calculations

        TR = T / TC : PR = P / PC
        ' SET PHASE INDICATORS SO THAT ESTIMATOR VARIABLES ARE CALCULATED
        JSAT = 2 : JPH = 1
        CritCheck()
        Eos()
        EsLv = V : EsLcp = Cp : EsLcv = Cv : EsLh = H : EsLs = S
        ' TLiqGrid sets the grid indices and weights that the liquid routines below read. LH and
        ' LS come from Eos, not from the grid.
        TLiqGrid()
        ' The colon keeps LV = 1/LRH inside the single-line If, so LV is updated only when JLV =
        ' 1.
        If JLV = 1 Then LRHCalc() : LV = 1.0! / LRH
        If JLMU = 1 Then LMUCalc()
        If JLK = 1 Then LKCalc()
        If JLCP = 1 Then LCPCalc()
        LH = EsLh : LS = EsLs
        Exit Sub
SatL: 'Calculate saturated liquid properties as function of T and P
        ' With JLPC = 1, Eos runs once at saturation pressure to store the EsL*Sat values, and
        ' again below at the actual P.
        If JLPC = 1 Then
            TR = T / TC : PR = PSat / PC
            ' SET PHASE INDICATORS SO THAT ESTIMATOR VARIABLES ARE CALCULATED
            JSAT = 2 : JPH = 1
            PRSAT = PR
            Eos()
            EsLvSat = V : EsLcpSat = Cp : EsLcvSat = Cv : EsLhSat = H : EsLsSat = S
        End If

        ' If neither JLPC nor JLTHRM is 1, Eos does not run in this branch, and EsLh and EsLs keep
        ' their earlier values, which LH and LS then copy.
        If JLPC = 1 Or JLTHRM = 1 Then
            TR = T / TC : PR = P / PC
            ' SET PHASE INDICATORS SO THAT ESTIMATOR VARIABLES ARE CALCULATED
            JSAT = 1 : JPH = 1
            Eos()
            EsLv = V : EsLcp = Cp : EsLcv = Cv : EsLh = H : EsLs = S

        End If
        TLiqGrid()
        If JLV = 1 Then LRHCalc() : LV = 1.0! / LRH
        If JLPC = 1 Then
            ' The grid volume is shifted by the Eos volume change from PSat to P. For example, LV
            ' 1.00e-3, EsLvSat 1.05e-3 and EsLv 1.03e-3 give LV = 0.98e-3, and LRH is recomputed
            ' from it.
            Dum = EsLvSat - EsLv : LV = LV - Dum : LRH = 1.0! / LV
        End If
        If JLMU = 1 Then LMUCalc()
        If JLCP = 1 Then LCPCalc()
        If JLK = 1 Then LKCalc()
        LH = EsLh : LS = EsLs

    End Sub
    Private Sub PropCalc2()
        ' CALCULATE SATURATED ESTIMATOR VARIABLES AS FUNCTION OF T AND P

        TLiqGrid()
        If JLV = 1 Then
            LRH = LRHS(IG1) * G1 + LRHS(IG2) * G2 + LRHS(IG3) * G3 + LRHS(IG4) * G4
            LV = 1.0! / LRH
        End If
        If JLCP = 1 Then
            LCP = LCPS(IG1) * G1 + LCPS(IG2) * G2 + LCPS(IG3) * G3 + LCPS(IG4) * G4
            LCP = LCP / (1.0! - T / TC)
        End If
        If JLH = 1 Then LH = LHS(IG1) * G1 + LHS(IG2) * G2 + LHS(IG3) * G3 + LHS(IG4) * G4
        If JLS = 1 Then LS = LSS(IG1) * G1 + LSS(IG2) * G2 + LSS(IG3) * G3 + LSS(IG4) * G4
        If JLMU = 1 Then
            ' Repeats LMUCalc's bin selection and log-reciprocal fit without its high-pressure
            ' step.
            Dum = 1.0! + (T - TLO) / DTREF
            Dim b1, b2 As Short
            b1 = Int(Dum)
            If b1 < 1 Then b1 = 1
            If b1 > 10 Then b1 = 10
            b2 = b1 + 1
            T1 = TLO + (b1 - 1) * DTREF : T2 = T1 + DTREF
            B = Math.Log(LMUS(b1) / LMUS(b2)) / (1 / T1 - 1 / T2)
            A = Math.Log(LMUS(b1)) - B / T1
            LMU = Math.Exp(A + B / T)
        End If
        If JLK = 1 Then LK = LKS(IG1) * G1 + LKS(IG2) * G2 + LKS(IG3) * G3 + LKS(IG4) * G4
    End Sub


    Private Sub PropRead()
        Dim I, J, K As Short
        Dim IFile As Integer
        ' Open prop reading file.
        IFile = FreeFile()
        ' Record length 2 is used for this header file and 4 for the others. Each component owns a
        ' fixed block of 1-based records, for example records 13 to 17 here for IR = 3.
        FileOpen(IFile, "CP0.DTR", OpenMode.Random, , , 2)
        ' Find proper data block
        K = 6 * (IR - 1)
        FileGet(IFile, ICAT, K + 1)

        JCT = ICAT
        FileGet(IFile, JPL, K + 2)
        FileGet(IFile, JPL2, K + 3)
        FileGet(IFile, JLST, K + 4)
        FileGet(IFile, JST, K + 5)
        FileClose(IFile)
        ' Additional data if component requires estimation
        If JST <> 1 Then Exit Sub

        ' Estimation data is read only when JST = 1. Within CP1.DTR's 13-record block, offsets 1
        ' to 8 and 10 are read.
        FileOpen(IFile, "CP1.DTR", OpenMode.Random, , , 4)
        K = 13 * (IR - 1)
        FileGet(IFile, A, K + 1)
        MW = A

        FileGet(IFile, A, K + 2)
        TLO = A
        FileGet(IFile, A, K + 3)
        THI = A
        FileGet(IFile, A, K + 4)
        TF = A
        FileGet(IFile, A, K + 5)
        TB = A
        FileGet(IFile, A, K + 6)
        TC = A
        FileGet(IFile, A, K + 7)
        PC = A
        FileGet(IFile, A, K + 8)
        VC = A
        FileGet(IFile, A, K + 10)
        DPM = A
        ' Dipole values below 0.01 are treated as zero.
        If DPM < 0.01 Then DPM = 0
        FileClose(IFile)

        FileOpen(IFile, "CP2.DTR", OpenMode.Random, , , 4)

        K = 11 * (IR - 1)
        ' Each table holds 11 values, one per temperature grid point, matching LMUCalc's highest
        ' index b2 = 11.
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            LRHS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP3.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            LCPS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP5.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            LMUS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP4.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            LKS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP7.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            PVPS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP30.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            VMUS(I) = A
        Next I
        FileClose(IFile)

        FileOpen(IFile, "CP31.DTR", OpenMode.Random, , , 4)
        K = 11 * (IR - 1)
        For I = 1 To 11
            FileGet(IFile, A, K + I)
            VKS(I) = A
        Next I
        FileClose(IFile)
        ' Open and read CP8A.DTR data file for estimation data
        FileOpen(IFile, "CP8A.DTR", OpenMode.Random, , , 4) : K = 11 * (IR - 1)
        For I = 1 To 11 : FileGet(IFile, A, K + I) : CP0S(I) = A : Next I : FileClose(IFile)
        ' Open and read CP8B.DTR data file for estimation data
        FileOpen(IFile, "CP8B.DTR", OpenMode.Random, , , 4) : K = 11 * (IR - 1)
        For I = 1 To 11 : FileGet(IFile, A, K + I) : H0S(I) = A : Next I : FileClose(IFile)
        ' Open and read CP8C.DTR data file for estimation data
        FileOpen(IFile, "CP8C.DTR", OpenMode.Random, , , 4) : K = 11 * (IR - 1)
        For I = 1 To 11 : FileGet(IFile, A, K + I) : S0S(I) = A : Next I : FileClose(IFile)

        ' ZERO.DTR that contains the reference points for
        ' inorganic, formula and mixture entries that have
        ' a CAT flag < 14 only
        If ICAT > 13 Then GoTo jump10
        ' Only ICAT of 13 or below reads reference points; otherwise TZERO through DSZERO keep
        ' their prior values.
        FileOpen(IFile, "ZERO.DTR", OpenMode.Random, , , 4)
        K = 6 * (IR - 1)
        FileGet(IFile, TZERO, K + 1)
        FileGet(IFile, PZERO, K + 2)
        FileGet(IFile, H0ZERO, K + 3)
        FileGet(IFile, S0ZERO, K + 4)
        FileGet(IFile, DHZERO, K + 5)
        FileGet(IFile, DSZERO, K + 6)
        FileClose(IFile)
jump10:
        ' 8314.39 is the universal gas constant in J/(kmol K), so R is per unit mass.
        R0 = 8314.39!
        '     GENERAL PROPERTY CALCULATION
        R = R0 / MW
        '     DETERMINE TEMPERATURE GRID INCREMENT FOR LIQUID MU
        DTREF = (THI - TLO) / 10.0!
        '     DETERMINE ACENTRIC FACTOR FROM PSAT AND PC
        T = 0.7 * TC : PSatCalc() : OM = -0.434294 * Math.Log(PSat / PC) - 1.0!
        '     DETERMINE YFACT
        T = 0.8 * TC : TLiqGrid()

        ' OM comes from PSat at 0.7 TC as -log10(Psat/PC) - 1, so Psat/PC = 0.1 gives OM = 0. VR
        ' is the reduced liquid volume at 0.8 TC. These steps change T and PSat as a side effect.
        LRHCalc() : LV = 1.0! / LRH : VR = PC * LV * MW / (R0 * TC)
        If Math.Abs(OM) > 0.344 Then
            Yfact = 6.68 - 4.15 * OM + 2.8 * OM * OM - 50.0! * VR
        Else
            Yfact = 5.973 - 2.464 * OM - 45.05 * VR
        End If
        '     DETERMINE ES1, ES2, ES3
        Select Case JPL2
            ' JPL2 = 0 uses a two-term split with ES3 = 0; any other value adds Yfact as ES3. In
            ' both cases ES1 + ES2 + ES3 = 1.
            Case 0
                ES2 = OM / OMR
                ES1 = 1.0! - ES2 : ES3 = 0
                GoTo jump30
        End Select
        ES3 = Yfact
        ES2 = OM / OMR - Yfact * OMW / OMR
        ES1 = 1.0! - ES2 - ES3

jump30:
        ' DETERMINE ZC
        ZC = PC * VC * MW / (R0 * TC)
        ' SET CRITICAL POINT VALUES FOR VISCOSITY AND CONDUCTIVITY EQNS.


        TCVMU = TC : PCVMU = PC : VCVMU = VC : ZCVMU = ZC
        TCVK = TC : PCVK = PC : VCVK = VC : ZCVK = ZC

        ' ZEROPOINT runs only after the critical constants and the viscosity and conductivity
        ' copies are set.
        If ICAT >= 16 Then ZEROPOINT()
        '  Following are the temperature and pressure limits of
        '     Validity of the methods:
        If ICAT < 14 Or ICAT = 17 Then
            ' Calculates property estimated values
            TVMAX = 1300
            ' TVMAX is 1300 or TC, whichever is larger. PMIN is PSat at TLO capped at 100, or 100
            ' when TLO is not below TC; for example, a PSat of 50 gives 50 and one of 5000 gives
            ' 100. T is left at TLO.
            TLMAX = TC
            If TLMAX > TVMAX Then TVMAX = TLMAX
            PMAX = 20 * PC
            TMIN = TLO
            T = TLO : PMIN = 100
            If T < TC Then PSatCalc() : PMIN = PSat
            If PMIN > 100 Then PMIN = 100
        End If

        ' This category sets only TMAX and TMIN; TVMAX, TLMAX, PMAX and PMIN are not updated here.
        If ICAT = 14 Or ICAT = 15 Then
            ' Calculate other values
            TMAX = THI : TMIN = TLO
        End If
        '     Revised temperature and pressure limits due to Correlations in
        '     the vapor phase which are calibrated for the marginal
        '     condensation in nitrogen and methane systems at low T.

        If ICAT = 16 Then
            'Determine TVMAX, TLMAX and PMAX
            TVMAX = 1300 'K
            ' Same limits as the lower categories, except that the liquid limit is THI rather than
            ' TC.
            TLMAX = THI ' K
            If TVMAX < TLMAX Then TVMAX = TLMAX
            PMAX = 20.0! * PC
            TMIN = TLO
            T = TLO : PMIN = 100
            If T < TC Then PSatCalc() : PMIN = PSat
            If PMIN > 100 Then PMIN = 100
        End If

        If ICAT <> 16 Then GoTo jump60
        ' Open and read CP21.DTR data file for estimation data
        FileOpen(IFile, "CP21.DTR", OpenMode.Random, , , 4)
        ' CP21.DTR holds 20-record blocks numbered from the component after IC16, so IR = IC16 + 1
        ' reads records 5 to 12. These records override the critical values copied above.
        K = 20 * (IR - IC16 - 1)

        FileGet(IFile, TCVMU, K + 5)
        FileGet(IFile, PCVMU, K + 6)
        FileGet(IFile, VCVMU, K + 7)
        FileGet(IFile, ZCVMU, K + 8)
        FileGet(IFile, TCVK, K + 9)
        FileGet(IFile, PCVK, K + 10)
        FileGet(IFile, VCVK, K + 11)
        FileGet(IFile, ZCVK, K + 12)
        FileClose(IFile)
jump60:
    End Sub
#End Region

End Module

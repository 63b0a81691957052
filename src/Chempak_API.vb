Option Explicit On

Imports ImpulseMath
Imports System.Math

Partial Friend Module Chempak

#Region ".:: Global Variables (Chempak8) ::."

#Region "As Chempak366"

    '------Common/ALL/ , Main program (MChempak) and all subroutines
    '     Common/NONALL/
    '     Common/NONMAIN/ , all subroutines other than Main
    '     Common/NONSUB/ , Main and all subroutines, no functions
    '     Common/NONREAL/
    Dim RENVEVIA_PS_CORRECTION_TABLE(,) As Single
#End Region

#End Region

#Region "Chempak366 Subroutines"

    Private Sub TSatCalc()

        '&&&&  TSatCalc (4)
        '             4 TSatCalc

        '   This subroutine computes the saturation temperature, TSat, at a given PR.

        '   Pseudocode for Subroutine TSatCalc With Independent Variables PR:

        '      1. Solve For TSat as a Function of PR

        '   Input Variables of this Subroutine:

        '   JSatOpt    = 1 Impulse Default Saturation Pressure Basic Correlations
        '   PR         = Reduced Pressure (P/PC)
        '   LPVR       = Impulse PVPS Table Saturation Line (Log(PR))

        '   Output Variables of this Subroutine for Next Subroutine Call:

        '   TSat     = Saturation Temperature
        '   TR       = Reduced Temperature (T/TC) 

        Dim Ix As Short, IxSeg As Short

        '-------Compute Saturation Temperature, TSat, For Given PR

        LPVR = CSng(Log(PR))

        '------Quick Escape from Critical Point Curve

        If LPVR <= PVPS(1) Then TSat = TLO : GoTo 10
        ' PR must be positive for Log. Outside PVPS(1)..PVPS(11), TSat is pinned to TLO or TC and
        ' the jump to 10 leaves TR unchanged.
        If LPVR >= PVPS(11) Then TSat = TC : GoTo 10

        '------Find the Table Segment Containing LPVR

        For IxSeg = 1 To 10 'Interpolation Segment with PVPS Table: Input Variables
            If LPVR >= PVPS(IxSeg) And LPVR < (PVPS(IxSeg + 1)) Then Exit For
        Next IxSeg

        ' IG2 is module-level and is also written by VLSatCalc and ZvSatCalc, so it does not
        ' survive a call to them.
        IG2 = IxSeg

        ' Clamping to 2..9 keeps the four points IG2-1..IG2+2 inside PVPS(1..11), so the end
        ' segments are fitted off-centre. If no segment matched, the loop leaves IxSeg = 11, which
        ' clamps to 9.
        If IG2 > 9 Then IG2 = 9
        If IG2 < 2 Then IG2 = 2

        '-----Fit LPVR in the Table Segment [IG2-1, IG2, IG2+1, IG2+2]

        L2 = PVPS(IG2)
        L1 = PVPS(IG2 - 1)
        L3 = PVPS(IG2 + 1)
        L4 = PVPS(IG2 + 2)
        L = LPVR

        '------ Solve AA + BB*X + CC*X*X + DD*X*X*X = 0 (Cubic Polynomial)
        '                 by Newtons Method

        AA = L2 - L
        ' These are the coefficients of the cubic through (-1,L1), (0,L2), (1,L3) and (2,L4), with
        ' X = 0 at node IG2. AA already has L subtracted, so the root X is where the curve equals
        ' LPVR.
        BB = ((-L1 / 3) - (L2 / 2) + L3 - (L4 / 6))
        CC = ((L1 / 2) - L2 + (L3 / 2))
        DD = ((-L1 / 6) + (L2 / 2) - (L3 / 2) + (L4 / 6))

        ' The start guess is the straight-line position between L2 and L3. It lies in 0..1 when
        ' LPVR falls inside segment IG2.
        X = (L - L2) / (L3 - L2)

        ' Exactly ten Newton steps are taken with no convergence test. A zero slope FD turns X
        ' into infinity or NaN.
        For Ix = 1 To 10
            F = AA + BB * X + CC * X * X + DD * X * X * X
            FD = (BB) + (2 * CC * X) + (3 * DD * X * X)
            X = X - F / FD  'Corrected from Original Chempak366
        Next Ix

        ' Table node k sits at TLO + (k-1)*DTREF, and X is measured from node IG2. For example,
        ' IG2 = 3, X = 0.25, TLO = 100 and DTREF = 20 give TSat = 100 + 20*2.25 = 145.
        TSat = TLO + DTREF * (X + IG2 - 1)
        TR = TSat / TC

10:

        '&&&&  TSatCalc Subroutine (End)

    End Sub

    Private Sub VKCalc()

        '&&&&  VKCalc (Function)(21)
        '             7 VKCalc

        '   15 December 1998 Version

        '   This subroutine computes the Thermal Conductivity (W/m-K) as a function
        '   of either (T) or (TR or TR, P or PR).

        '   Note for Argon at 2000 K, JVV = -1, VK = 72.214 mW/m-K.

        Dim mm As Short

        '-------Compute VK as a Function of Temperature

        Ta = 50.0! : DTab = (1300.0! - Ta) / 10.0!
        ' The temperature table has 11 nodes from 50 to 1300 at spacing 125, and Dum is the
        ' 1-based node position. T = 300 gives Dum = 3.0, which is node 3 exactly.
        Dum = 1.0! + (T - Ta) / DTab

        IGG2 = CShort(Int(Dum))
        Del = Dum - IGG2

        '------SET INITIAL LAGRANGE INTERPOLATION CONSTANTS HERE


        If IGG2 > 9 Then IGG2 = 9
        ' Clamping to 2..9 keeps IGG1..IGG4 inside 1..11. Beyond the table ends, the end cubic is
        ' extrapolated.
        If IGG2 < 2 Then IGG2 = 2

        '------NORMALLY VALUES OF IGG1-IGG4 CAN COME FROM VISCOSITY AND
        '------THERMAL CONDUCTIVITY WHICH HAVE THE SAME TABULAR VALUES OF TEMPERATU

        Del = Dum - IGG2
        ' Del was just recomputed from the clamped node, so it can be below 0 or above 1 when T is
        ' off the table.
        IGG1 = CShort(IGG2 - 1)
        IGG3 = CShort(IGG2 + 1)
        IGG4 = CShort(IGG3 + 1)
        Del2 = Del * Del
        Del3 = Del2 * Del

        ' These are the cubic Lagrange weights for nodes at -1, 0, 1 and 2 around IGG2. They sum
        ' to 1, with GG2 = 1 at Del = 0 and GG3 = 1 at Del = 1.
        GG1 = (-2.0! * Del + 3.0! * Del2 - Del3) / 6.0!
        GG2 = (6.0! - 3.0! * Del - 6.0! * Del2 + 3.0! * Del3) / 6.0!
        GG3 = (6.0! * Del + 3.0! * Del2 - 3.0! * Del3) / 6.0!
        GG4 = (Del3 - Del) / 6.0!

        VK = GG1 * VKS(IGG1) + GG2 * VKS(IGG2) + GG3 * VKS(IGG3) + GG4 * VKS(IGG4)

        '------ADD THE CRITICAL ENHANCEMENT VK* TO VK HERE

        TrK = T / TCVK
        PrK = P / PCVK

        ' V, MW, VCVK, OM and ZC must already hold values for the current fluid and state.
        ' CpExIndicators turns on JVV whenever JVK is set for this reason.
        EhV = 1000.0! * MW * V      'Reduced Specific Volume (m**3/Kg-Mol)
        EhVc = 1000.0! * MW * VCVK  'Reduced Critical Specific Volume (m**3/Kg-Mol)
        EhCv0 = MW / 1000.0! * Cv0   'Reduced Zero Pressure Heat Capacity cvo(kJ/Kmol-K)

        '-----------Compute Critical Enhancement Terms, VK*

        '-----------Get Temperature and Volume Enhancement Functions


        Vred = EhV / EhVc

        ' Tplus is capped at 2 and Vplus is held in 0.5..2, so the enhancement functions only ever
        ' see that reduced range. Log(Tplus) still needs T > 0.
        If (TrK > 2.0!) Then
            Tplus = 2.0!
        Else
            Tplus = TrK
        End If

        Vplus = Vred

        If (Vred < 0.5) Then Vplus = 0.5!

        If (Vred > 2.0!) Then Vplus = 2.0!

        Dum1 = CSng((EHTHS(3) + (EHTHS(4) / Tplus)) * (Vplus - 0.5))
        Dum2 = CSng(EHTHS(1) + (EHTHS(2) * Log(Tplus)))
        EhTh = CSng(1 + (OM - 0.011) * (Dum1 + Dum2))

        '------Compute PHI Enhancement Function

        Dum1 = CSng(0.288 / ZC)
        Dum2 = CSng(EHPHS(3) * (Vplus + EHPHS(4)) * Log(Tplus))
        Dum3 = EHPHS(1) * (Vplus + EHPHS(2))
        Dum4 = CSng(OM - 0.011)
        EhPh = ((1.0! + Dum4 * (Dum2 + Dum3)) * Dum1)

        '------Compute Enhancements F(z,m*), H(z)

        EhF = CSng(TCVK * EhTh / 190.4)
        EhH = CSng(EhVc * EhPh / 99.2)

        '------Compute ETA0*, tauB2, tauB3, VK0 Divide overall by F to properly
        '------connect to EQ(1)

        T0 = T / EhF
        Rh0 = CSng(16.04 * EhH / EhV)
        Eta0 = 0.0!

        For mm = 1 To 9
            ' (mm - 4) / 3 is floating division, so the exponents run -1, -2/3, ..., 5/3 rather
            ' than integer steps.
            Eta0 = CSng(Eta0 + EHC(mm) * T0 ^ ((mm - 4) / 3))
        Next mm

        Dum1 = CSng(EHB(3) - Log(T0 / EHB(4)))
        VK2 = (EHB(1) + EHB(2) * Dum1 * Dum1) * Rh0

        L1 = EHA(1) + EHA(2) / T0
        L2 = CSng(EHA(3) + EHA(4) / (T0 ^ 1.5))
        L3 = CSng(6.1843 * Rh0 - 1)
        L4 = EHA(5) + EHA(6) / T0 + EHA(7) / (T0 * T0)
        ' Rh0 ^ 0.1 and the square root need Rh0 >= 0.
        Dum1 = CSng(L2 * (Rh0 ^ 0.1) + L3 * L4 * CommonNumbers.Sqrt(Rh0))

        ' VK3 is zero whenever Dum1 is zero, because of the Exp(Dum1) - 1 factor.
        VK3 = CSng(Exp(L1) * (Exp(Dum1) - 1.0#) / 1000.0#)

        EhHh = CSng(EhH ^ (-0.66667) * CommonNumbers.Sqrt(16.04 * EhF / MW))

        EtaStar = CSng(Eta0 * EhHh * MW / 16.04)
        VkStar = CSng((VK2 + VK3) * EhHh)

        ' Only the VkStar term is added to the tabulated conductivity.
        VK = VK + VkStar

        '&&&&  VKCALC API Subroutine (End)

    End Sub

    Private Sub VLSatCalc(ByRef ILIQ As Short, ByRef VLSAT As Single)

        '------------------------------------------------------
        '             4 VLSatCalc

        '   2008 August 27 Version

        '   This module computes the Saturated Liquid Specific Volume, VLSat, as a
        '   function of the Reduced Temperature, TR (T/TC).

        '   Parameters:

        '   ITR     = Temperature Grid Index
        '   VLSATS  = Saturated Liquid Specific Volume Table, m**3/Kg-Mol
        '   TR1,TR2,TR3,TR4 = Reduced Temperature Grid Values
        '   N01,N02,N03,N04 = T - TRi Values
        '   N1,N2,N3,N4 = Longhand Numerator Values
        '   D1,D2,D3,D4 = Longhand Denominator Values
        '   P1,P2,P3,P4 = Longhand Interpolation Coefficients
        '   VL1,VL2,VL3,VL4 = Saturated Liquid Grid Values

        '   Note:  This module has been converted to Microsoft Quick Basic-4.

        Dim Ix As Short

        For Ix = 1 To 22 'Liquid Saturated Volume [Given TR]
            ' ITR is one below the first TRSAT at or above TR, so TR lies in
            ' TRSAT(ITR)..TRSAT(ITR+1).
            If TR <= TRSAT(Ix) Then ITR = CShort(Ix - 1) : Exit For
        Next Ix

        ' Clamping to 2..20 keeps IG1..IG4 = ITR-1..ITR+2 inside TRSAT(1..22).
        If ITR < 2 Then ITR = 2
        If ITR > 20 Then ITR = 20

        '------Set Longev Interpolating Variables

        IG2 = ITR

        IG1 = CShort(IG2 - 1)
        IG3 = CShort(IG2 + 1)
        IG4 = CShort(IG3 + 1)

        TR1 = TRSAT(IG1)
        TR2 = TRSAT(IG2)
        TR3 = TRSAT(IG3)
        TR4 = TRSAT(IG4)

        ' ILIQ selects the row of VLSATS, and the grid index selects the column.
        VL1 = VLSATS(ILIQ, IG1)
        VL2 = VLSATS(ILIQ, IG2)
        VL3 = VLSATS(ILIQ, IG3)
        VL4 = VLSATS(ILIQ, IG4)

        N01 = TR - TR1
        N02 = TR - TR2
        N03 = TR - TR3
        N04 = TR - TR4
        N1 = N02 * N03 * N04
        N2 = N01 * N03 * N04
        N3 = N01 * N02 * N04
        N4 = N01 * N02 * N03
        D12 = TR1 - TR2
        D13 = TR1 - TR3
        D14 = TR1 - TR4
        D23 = TR2 - TR3
        D24 = TR2 - TR4
        D34 = TR3 - TR4
        ' These are full Lagrange denominators for an unevenly spaced grid, each the product of
        ' (TRi - TRj) over j <> i. For example, D4 = (TR4-TR1)(TR4-TR2)(TR4-TR3) = -D14*D24*D34.
        ' TRSAT values must be distinct or these divide by zero.
        D1 = D12 * D13 * D14
        D2 = -D12 * D23 * D24
        D3 = D13 * D23 * D34
        D4 = -D14 * D24 * D34

        P1 = N1 / D1
        P2 = N2 / D2
        P3 = N3 / D3
        P4 = N4 / D4

        VLSAT = P1 * VL1 + P2 * VL2 + P3 * VL3 + P4 * VL4

        '&&&& VLSatCalc API Subroutine (End)

    End Sub

    Private Sub VMUCalc()

        '&&&&  VMUCalc (Function)(21)
        '             7 VMUCalc

        '   2008 October 22 Version

        '   8 October 1998 Version

        '   This function computes the Dynamic Viscosity (Kg-Mol/m-s) for pure fluids
        '   as a function of either (T) or (TR or TR, P or PR).

        '   Argon IR=18 VMU Greater than Saturated Vapor Line
        '   In both Vapor and Liquid Phase Near the Triple Point
        '   Slightly Larger at All Other Points, Maybe Underfoundation Near TR=0.5

        '   RefProp VMU for >=244K and >=70PSIA

        '-------Compute VMU as a Function of Temperature: Compute VMU

        Ta = 50.0! : DTab = (1300.0! - Ta) / 10.0!
        ' This is the same grid as VKCalc: 11 nodes from 50 to 1300 at spacing 125, clamped to
        ' 2..9, with identical weights.
        Dum = 1.0! + (T - Ta) / DTab

        IGG2 = CShort(Int(Dum))
        Del = Dum - IGG2

        '------SET INITIAL LAGRANGE INTERPOLATION CONSTANTS HERE


        If IGG2 > 9 Then IGG2 = 9
        If IGG2 < 2 Then IGG2 = 2

        '------KCOUNT MUST HAVE KTABLE VALUES FOR PVPS TEMPERATURE INTERPOLATION.
        '------NORMALLY VALUES OF IGG1-IGG4 CAN COME FROM VISCOSITY AND
        '------THERMAL CONDUCTIVITY WHICH HAVE THE SAME TABULAR VALUES OF TEMPERATU

        Del = Dum - IGG2
        IGG1 = CShort(IGG2 - 1)
        IGG3 = CShort(IGG2 + 1)
        IGG4 = CShort(IGG3 + 1)
        Del2 = Del * Del
        Del3 = Del2 * Del

        GG1 = (-2.0! * Del + 3.0! * Del2 - Del3) / 6.0!
        GG2 = (6.0! - 3.0! * Del - 6.0! * Del2 + 3.0! * Del3) / 6.0!
        GG3 = (6.0! * Del + 3.0! * Del2 - 3.0! * Del3) / 6.0!
        GG4 = (Del3 - Del) / 6.0!

        VMU = GG1 * VMUS(IGG1) + GG2 * VMUS(IGG2) + GG3 * VMUS(IGG3) + GG4 * VMUS(IGG4)

        '-----Escape from the High Pressure Calculations if P < 200000:

        If P < 200000 Then Exit Sub

        ' Below P = 200000 the routine has already returned the table value alone. The corrections
        ' below apply only at or above that pressure.
        TRMU = T / TCVMU : PRMU = P / PCVMU

        'REFERENCE: Reich, R. (1993) The Properties of Gases and Liquids,
        'Fourth Edition., McGraw-Hill, Inc., New York, NY.  (Modified for
        'ChemPak 2000.)

        K0 = CSng(CommonNumbers.Sqrt(MW) * PCVMU ^ 0.6667 / TCVMU ^ 0.166667)

        Dum = CSng(ALP(2) + ALP(3) * (TRMU ^ NLP) + ALP(4) * Exp(ALP(5) * TRMU))
        Dum = CSng(Dum + ALP(6) * Exp(ALP(7) * TRMU))

        FP0 = 1.0!
        Dum1 = CSng(Abs(0.292 - ZCVMU))
        ' FP0 stays 1 unless JPL is 1 or 2, and FP0 = 1 makes FP = 1.
        If JPL = 1 Then FP0 = CSng(1 + 30.55 * Dum1 ^ 1.72)
        If JPL = 2 Then FP0 = CSng(1 + 30.55 * Dum1 ^ 1.72 * (0.96 + 0.1 * (TRMU - 0.7)))

        FQ0 = 1.0!
        ' FQ0 differs from 1 only for IR 17 and 37 with TRMU < 12. For every other fluid FQ works
        ' out to 1.
        If IR = 17 And TRMU < 12.0! Then FQ0 = CSng(1.28 * (1 - 0.00385 * (12.0! - TRMU) ^ (2.0! / MW)))
        If IR = 37 And TRMU < 12.0! Then FQ0 = CSng(1.17 * (1 - 0.00385 * (12.0! - TRMU) ^ (2.0! / MW)))

        ' Z1 carries FP0 and FQ0, so YHP = Z2 / Z1 below is taken against the corrected
        ' low-pressure value.
        Z1 = Dum * FP0 * FQ0

        ' TRMU exactly 1 takes the low-temperature branch.
        If TRMU > 1.0! Then
            AHP = CSng(AHPS(1) / TRMU * Exp(AHPS(2) * (TRMU ^ NHP)))
            BHP = AHP * (BHPS(1) * TRMU - BHPS(2))
            CHP = CSng(CHPS(1) / TRMU * Exp(CHPS(2) * (TRMU ^ MHP)))
            DHP = CSng(DHPS(1) / TRMU * Exp(DHPS(2) * (TRMU ^ PHP)))
            EHP = 1.3088!
            FHP = CSng(FHPS(1) * Exp(FHPS(2) * (TRMU ^ QHP)))

            Dum1 = CSng(AHP * (PRMU ^ EHP))
            Dum2 = CSng(BHP * (PRMU ^ FHP))
            Dum3 = CSng(CHP * (PRMU ^ DHP))

            Z2 = Z1 * (1.0! + Dum1 / (Dum2 + 1.0! / (1.0! + Dum3)))
            ' YHP must be positive for Log(YHP). The result is the table value times YHP, FP and
            ' FQ.
            YHP = Z2 / Z1

            FP = (1.0! + (FP0 - 1.0!) / (YHP * YHP * YHP)) / FP0
            FQ = CSng((1 + (FQ0 - 1.0!) * (1.0! / YHP - 0.007 * Log(YHP) ^ 4)) / FQ0)

            VMU = VMU * YHP * FP * FQ
        Else

            '------Compute FHP, YHP Function at Very Low Temperatures, TRMU<1.0

            M = CSng(3.262 + 14.98 * PRMU ^ 5.508)
            N = CSng(1.39 + 5.746 * PRMU)
            Z2 = CSng(0.6 + 0.76 * PRMU ^ M + (1.0! - TRMU) * (6.99 * PRMU ^ N - 0.6))
            YHP = Z2 / Z1

            FP = (1.0! + (FP0 - 1.0!) / (YHP * YHP * YHP)) / FP0
            FQ = CSng((1 + (FQ0 - 1.0!) * (1.0! / YHP - 0.007 * Log(YHP) ^ 4)) / FQ0)

            VMU = VMU * YHP * FP * FQ

        End If

        '&&&& VMUCalc API Subroutine (End)

    End Sub

    Private Sub ZEROPOINT()

        '&&&&  ZEROPOINT (MChempak Main Subroutine)

        '   2010 September 16 Version

        '   Subroutine to compute thermodynamic properties at the zero point state.

        '   Versions:

        '   1.  Modification: 16 September 2010

        '   Input Variables of this Part of the Main Program:

        '   Code Variables:

        '   IR        = Component Name Code Number
        '   IRMIX     = Assigned Component Code Number of Mixture
        '   JFMXA, JFMXB, JFMXP     = Fluid Model Type X = A (Constants), B (Functions)
        '                             P(1,2,3 = Data Order)
        '   JFMXB5                  = Fluid Model Basic Data Number

        '          Status Variables:

        '   JMIXERR   = No Error in the Subroutine PROPCALC or PR Library

        '---------Compute Zero Point State (PMIN or PVP and Gas at (Tmin or Tc))

        JINT = 1            'Show Line on Plot
        ' These switches remain set to 1 after ZEROPOINT returns.
        JLPC = 1
        JLV = 1
        JLH = 1
        JLS = 1
        JLMU = 1
        JLK = 1
        JVV = 1
        JVH = 1
        JVS = 1
        JVCP = 1
        JVMU = 1
        JVK = 1
        JLTHRM = 1
        JCP0 = 1

        ' TZERO is the larger of TLO and 273.15.
        If TLO > 273.15 Then TZERO = TLO Else TZERO = 273.15
        T = TZERO

        If T < TC Then

            TLiqGrid()      'T<TC

        End If

        '------SET ZERO ENTHALPY AND ENTROPY POINTS AT TZERO: ZR INPUT ROUTINE

        H0ZERO = 0.0!
        ' Both references are cleared before CP0Calc runs. The H0 and S0 it then returns at TZERO
        ' are stored as the new references.
        S0ZERO = 0.0!
        CP0Calc()       'Compute H0, S0 

        H0ZERO = H0
        S0ZERO = S0

        '------START PROPERTY CALCULATION AT ZERO POINT STATE

        H0 = 0.0!
        S0 = 0.0!
        U0 = 0.0!

        ' When TC is below 273.15, TZERO is above TC. The start state is then gas at 101325.
        If TC < 273.15 Then

            '-----Start with Gas Phase at TMIN

            T = TZERO
            P = 101325.0!
            PZERO = P
            TR = TZERO / TC
            PR = PZERO / PC

            JSAT = 1
            JPH = 2

            Eos()

            DHZERO = CSng(-R * TC * DH)
            DSZERO = -R * DS

        Else

            '-----Start with Liquid Phase at TZERO

            T = TZERO
            PZERO = 100.0!
            ' PZERO stays 100 only when TZERO is at or above TC. Below TC it becomes the
            ' saturation pressure, and P is set only in that case.
            If T < TC Then TR = TZERO / TC : PSatCalc() : P = PSat : PZERO = PSat

            TR = TZERO / TC
            PR = PZERO / PC

            JSAT = 2
            JPH = 1

            Eos()

            DHZERO = CSng(-R * TC * DH)
            DSZERO = -R * DS
            ' This entropy offset applies only to IR = 38.
            If IR = 38 Then DSZERO = DSZERO + 1644 'R-12

        End If

        'Start the RENVEVIA_PS_CORRECTION_TABLE Initialization from here
        Dim xt As Single
        Dim xp As Single

        ' The table is filled after PZERO is fixed, because each entry is R * Log(PC * xp /
        ' PZERO). PZERO and each PTAB value used must be positive, and TTAB and PTAB need JNT and
        ' JNP entries from index 0.
        For IT = 0 To JNT - 1
            xt = TTAB(IT)                                   'RENVEVIA_PS_CORRECTION_TABLE temperature values come from TTAB
            For i = 0 To JNP - 1
                xp = PTAB(i)
                If (i = 1) Then
                    xp = PTAB(i)
                End If
                RENVEVIA_PS_CORRECTION_TABLE(IT, i) = CSng(R * Log(PC * xp / PZERO))         '<--Correction addition step to add correction to tab
            Next i
        Next IT

        '&&&& ZEROPOINT API Subroutine (End)

    End Sub

    Private Sub ZvSatCalc(ByRef ILIQ As Short, ByRef ZVSAT As Single)

        '------------------------------------------------------
        '             4 ZVSatCalc

        '   This module computes the Saturated Liquid Compressibility, ZVSat, as a
        '   function of the Reduced Temperature, TR (T/TC).

        '   Parameters:

        '   ITR     = Temperature Grid Index
        '   ZVSATS  = Saturated Liquid Compressibility Table
        '   TR1,TR2,TR3,TR4 = Reduced Temperature Grid Values
        '   N01,N02,N03,N04 = T - TRi Values
        '   N1,N2,N3,N4 = Longhand Numerator Values
        '   D1,D2,D3,D4 = Longhand Denominator Values
        '   P1,P2,P3,P4 = Longhand Interpolation Coefficients
        '   ZV1,ZV2,ZV3,ZV4 = Saturated Liquid Grid Values

        '   Note:  This module has been converted to Microsoft Quick Basic-4.

        Dim Ix As Short

        For Ix = 1 To 22
            ' This uses the same bracket search, clamping and four-point Lagrange form as
            ' VLSatCalc, over the same TRSAT grid.
            If TR <= TRSAT(Ix) Then ITR = CShort(Ix - 1) : Exit For
        Next Ix

        If ITR < 2 Then ITR = 2
        If ITR > 20 Then ITR = 20

        '------Set Longev Interpolating Variables

        IG2 = ITR

        IG1 = CShort(IG2 - 1)
        IG3 = CShort(IG2 + 1)
        IG4 = CShort(IG3 + 1)

        TR1 = TRSAT(IG1)
        TR2 = TRSAT(IG2)
        TR3 = TRSAT(IG3)
        TR4 = TRSAT(IG4)

        ' ILIQ selects the row of ZVSATS.
        ZV1 = ZVSATS(ILIQ, IG1)
        ZV2 = ZVSATS(ILIQ, IG2)
        ZV3 = ZVSATS(ILIQ, IG3)
        ZV4 = ZVSATS(ILIQ, IG4)

        N01 = TR - TR1
        N02 = TR - TR2
        N03 = TR - TR3
        N04 = TR - TR4
        N1 = N02 * N03 * N04
        N2 = N01 * N03 * N04
        N3 = N01 * N02 * N04
        N4 = N01 * N02 * N03
        D12 = TR1 - TR2
        D13 = TR1 - TR3
        D14 = TR1 - TR4
        D23 = TR2 - TR3
        D24 = TR2 - TR4
        D34 = TR3 - TR4
        D1 = D12 * D13 * D14
        D2 = -D12 * D23 * D24
        D3 = D13 * D23 * D34
        D4 = -D14 * D24 * D34

        P1 = N1 / D1
        P2 = N2 / D2
        P3 = N3 / D3
        P4 = N4 / D4

        ZVSAT = P1 * ZV1 + P2 * ZV2 + P3 * ZV3 + P4 * ZV4

        '&&&& ZvSatCalc API Subroutine (End)

    End Sub

    Private Sub CpExControl()

        Dim mJPROPERR As Short
        Dim AllowMixWithinTol As Boolean, mMixChecked As Boolean, mPropsChecked As Boolean, mUnitsChecked As Boolean

    End Sub


    ''' <summary>
    ''' ReDim without Preserve discards any data already loaded, so this must run before the arrays
    ''' are filled. Each bound is an upper index, giving bound+1 entries from 0. MaxMixComponents is
    ''' Single and is rounded to an integer bound.
    ''' </summary>
    Private Sub CpExFmxDefine()

        '   This subroutine allocates memory for the Chempak fluid model data.

        '&&&& Define Fluid Model Data Arrays

        '&&&& Fluid Model Name Common/CPFMXNAME/

        ReDim FMXNAME(IRFMXMAX)

        '&&&& Fluid Model Property Data Common/CPFMXPROP/

        ReDim FMXPER(IRFMXMAX, JMIXMAX, 3)
        ReDim JFMXIND(IRFMXMAX, 5)
        ReDim FMXCON(IRFMXMAX, 12)
        ReDim FMXCRIT(IRFMXMAX, 12)

        '&&&& Fluid Model Supplemental Data Arrays Common/CPFMXSUP/

        ReDim FMXLK(IRFMXMAX, MaxMixComponents)
        ReDim FMXLCP(IRFMXMAX, MaxMixComponents)
        ReDim FMXLMU(IRFMXMAX, MaxMixComponents)
        ReDim FMXPVP(IRFMXMAX, MaxMixComponents)
        ReDim FMXCP0(IRFMXMAX, MaxMixComponents)
        ReDim FMXH0(IRFMXMAX, MaxMixComponents)
        ReDim FMXS0(IRFMXMAX, MaxMixComponents)
        ReDim FMXLRH(IRFMXMAX, MaxMixComponents)
        ReDim FMXSG(IRFMXMAX, MaxMixComponents)
        ReDim FMXVMU(IRFMXMAX, MaxMixComponents)
        ReDim FMXVK(IRFMXMAX, MaxMixComponents)

        '&&&& End CpExFmxDefine Subroutine

    End Sub


    Private Sub CpExIndicators()

        '-------Logical Variables

        'JLPC
        'JLV   JLH   JLS
        'JLMU
        'JLK


        'JLTHRM
        'JLV   JLH   JLS
        'JVV   JVH   JVS   JVCP
        'JVK
        'JVMU

        'JCP0


        JLPC = 1
        ' JLTHRM is recomputed on every call. JCP0 and JVV are only ever set to 1 here, so a 1
        ' left from an earlier call stays.
        JLTHRM = 0
        If JLH = 1 Or JLS = 1 Then JLTHRM = 1
        If JLH = 1 Or JLS = 1 Or JVH = 1 Or JVS = 1 Or JVCP = 1 Then JCP0 = 1
        ' VKCalc reads V, so conductivity needs the vapour volume.
        If JVK = 1 Then JVV = 1

    End Sub


    Private Sub CpExNewMixture()

        '             7 CpExNewMixture

        '   Subroutine to create a new mixture of two or more components.
        '   This subroutine must be the initial call to the MixCalc API and 
        '   all Binary Mixture Data must be initialized before calling this subroutine.

        '   Inputs to this Subroutine:

        '   JMIXMAX    - Number of Components in the Mixture
        '   IRS(JMIXMAX)   - Array of Component Code Numbers
        '   PERMIX(JMIXMAX)    - Array of Component Composition by Mass
        '   JMIXUNIT(1: Mass Fraction, 2: Mole Fraction)

        '   Outputs of this Subroutine or other ChemPak Parameters:

        '   IRMIX      - Code Number of New Mixture
        '   PER(2,JMIXMAX) - Binary Mixture Composition Grid

        Dim mJMIX As Short

        '&&&&  Check for Any Residual Mixture Components From Prior Sessions

        For mJMIX = 1 To JMIXMAX
            ' This clearing loop runs over the old JMIXMAX, before it is reset to 2 below.
            IRS(mJMIX) = 0
            PER(1, mJMIX) = 0.0!
            PER(2, mJMIX) = 0.0!
        Next mJMIX

        ' With JDBM = 1 the mixture code IRMIX becomes 1001. Otherwise only IRFMX is set and IRMIX
        ' keeps its earlier value.
        If JDBM = 1 Then IRMIX = 1001 Else IRFMX = 1
        JMIXMAX = 2
        IRS(1) = 357                   'Water
        IRS(2) = 161                   'Ethanol
        JMIXUNIT = 1
        ' The fractions sum to 1 and are by mass, because JMIXUNIT = 1.
        PERMIX(1) = 0.4!                   '40% of Water
        PERMIX(2) = 0.6!                   '60% of Ethanol

        FmxControl()

        If JMIXERR > 0 Then
        End If

        '&&&& End CpExNewMixture Subroutine

    End Sub


    Private Sub CpExPropCalc()

        '   Subroutine to control automatic property calculations for all Chempak
        '   model and Standard Reference Data Base conditions.

        '   Inputs to this Control Subroutine from Main Program or Other Subroutines:

        '              1. Code Variables:

        '   IR         = Pure Fluid Component Name Code Number
        '   IRMIX      = Binary Mixture Name Code Number (>1000)

        '              2. Command Variables: (None)

        '              3. Status Variables:

        '   JSAT       = -1 Temperature and Pressure Independent Variables
        '              = +1 Pressure and Density Independent Variables
        '              = +2 Temperature and Density Independent Variables
        '   JPH        = 1 Control to Compute Liquid Properties
        '              = 2 Control to Compute Vapor Properties
        '   JLPC       = 0 : Units: SI = 1: Units: English

        '              4. Property Variables:

        '   T          = Temperature - Kelvin or Degrees Rankine
        '   P          = Pressure - Pascals (N/m**2) or PSIA
        '   TR         = Reduced Temperature (T/TC)
        '   PR         = Reduced Pressure (P/PC)

        '   Outputs of this Control Subroutine Used by Other Subroutines of the
        '   Chempak API:

        '              1. Code Variables:

        '   IR         = Pure Fluid Component Name Code Number
        '   IRMIX      = Binary Mixture Name Code Number (>1000)

        '              2. Command Variables: (None)

        '              3. Status Variables:

        '   JSAT       = -1 Temperature and Pressure Independent Variable
        '   JPH        = 1 Control to Compute Liquid Properties
        '              = 2 Control to Compute Vapor Properties
        '   JLPC       = 0 : Units: SI = 1: Units: English

        '              4. Property Variables:

        '   T          = Temperature
        '   P          = Pressure
        '   TR         = Reduced Temperature (T/TC)
        '   PR         = Reduced Pressure (P/PC)

        '              5. Error Flag:

        '   JPROPERR   = 0 No Error
        '              = 1 TLO <= T
        '              = 2 T <= THI
        '              = 3 T < TC and PVP <= PMIN
        '              = 9 PMIN <= PSat <= PMAX

        '   Inputs or Outputs of Specific Property Calculations

        '              1. Code Variables:

        '   Algebraic Equations:

        '   JSAT       = -1 Temperature and Pressure Independent Variable

        '   PSatCalc:
        '   JPH        = 1 Control to Compute Saturated Liquid Properties
        '              = 2 Control to Compute Saturated Vapor Properties

        '   Equations of State:

        '   JPH        = 1 Control to Compute Liquid Phase PVT
        '              = 2 Control to Compute Vapor Phase PVT

        '              2. Command Variables: (None)

        '              3. Status Variables:

        '   JLPC       = 0 : Units: SI = 1: Units: English

        '              4. Property Variables:

        '   T          = Temperature
        '   P          = Pressure
        '   TR         = Reduced Temperature (T/TC)
        '   PR         = Reduced Pressure (P/PC)

        '   Outputs of Specific Property Calculations Used by Other Subroutines of
        '   the Chempak API:

        '   JPH        = 1 Control to Compute Saturated Liquid Properties for Specific
        '              = 2 Control to Compute Saturated Vapor Properties for Specific

        '   JPROPERR   = 0 No Error
        '              = 1 TLO <= T
        '              = 2 T <= THI
        '              = 3 PVP <= PMIN (T < TC) 
        '              = 4 P <= PMAX (T < TC) 
        '              = 5 PVP <= PMIN (PVRT)
        '              = 6 PVP <= P
        '              = 7 T <= TC      ------ Future Option: PVT       = 0
        '              = 8 T <= TC      ------ Future Option: PVT       = 0
        '              = 9 P <= PMIN (T < TC)
        '              = 10 P <= PMAX (T < TC) 
        '              = 11 TDEW <= Ts  ----- Future Option: Duty      = 0

        '              4. Property Variables:

        '   T          = Temperature
        '   P          = Pressure
        '   TR         = Reduced Temperature (T/TC)
        '   PR         = Reduced Pressure (P/PC)
        '   TSat       = Saturation Temperature at PR
        '   PSat       = Saturation Pressure at TR
        '   V          = Specific Volume
        '   DS         = Differential Entropy from Reference Point to (T,P)
        '   DH         = Differential Enthalpy from Reference Point to (T,P)

        '              5. Error Flags:

        '   JPROPERR   = 0 No Error
        '              = 1 TLO <= T
        '              = 2 T <= THI

        '---------------------------------------------------------------------------

        '   Note: These subroutines are added to compute the thermodynamic properties
        '         of the Air-Water Mixture using the Psychometric Equations.

        If IR > 600 And IR < 751 Then

            ' Codes 601..750 take the psychometric path: only the T range is flagged and JSAT is
            ' not consulted.
            JPROPERR = 0

            If T < TLO Then JPROPERR = 1
            If T > THI Then JPROPERR = 2

            PropCalc2()

            Exit Sub

        End If


        '------COMPUTE THERMODYNAMIC PROPERTIES

        JPROPERR = 0

        ' JSAT values other than 1 and 2 compute nothing and return with JPROPERR = 0.
        Select Case JSAT

            '    Primary Independent Variables T and P

            Case 1

                ' Each later check overwrites JPROPERR, so with several violations the last one
                ' wins. For example, T < TLO with P > PMAX gives 4. The calculation runs
                ' regardless of the flag.
                If T < TLO Then JPROPERR = 1
                ' 1300 is also the top node of the viscosity and conductivity temperature tables.
                If T > 1300.0! Then JPROPERR = 2
                If P < PMIN Then JPROPERR = 3
                If P > PMAX Then JPROPERR = 4

                TR = T / TC
                PR = P / PC

                PropCalc()

                '    Primary Independent Variables T and Ps
                '             or Primary Independent Variables P and Ts

            Case 2

                If JSATOPT = 1 Then

                    If T < TLO Then JPROPERR = 1
                    If T > TC Then JPROPERR = 2

                    TR = T / TC

                    PSatCalc()

                    P = PSat
                    PR = P / PC

                Else

                    If P < PMIN Then JPROPERR = 3
                    ' P above PC is flagged here. TSatCalc itself returns TC for any PR at or
                    ' above the top of its table.
                    If P > PC Then JPROPERR = 4

                    PR = P / PC

                    TSatCalc()

                    T = TSat
                    ' TR is set here from TSat because the early exits in TSatCalc leave it
                    ' unchanged.
                    TR = T / TC

                End If

                PropCalc()

        End Select

        '&&&& End CpExPropCalc Subroutine

    End Sub


    Private Sub CpExRecallProps()

        ' JDBM = 1 reads stored state points, using group 2 for the psychometric codes. Otherwise
        ' the fluid-model data is read.
        If JDBM = 1 Then

            If IR > 600 And IR < 751 Then
                PropRead2()                  'Ext Proc. to Read Data from StatePoints Group 2
            Else
                PropRead()                  'Ext Proc. to Read Data from StatePoints
            End If

        Else

            '          JDBM=0

            FmxPropRead()

        End If

        '&&&& End CpExRecallProps Subroutine

    End Sub

#End Region


    Public Sub RENVEVIADebug_ChempakSweep(PropToSweep As SolveMod.ChempakConstants, MinVal As Double, MaxVal As Double, StepVal As Double, PropToFix As SolveMod.ChempakConstants, FixedVal As Double)
        Dim ichar As Integer
        Dim ienth As Integer = 0
        Dim ITYP As Short = 1
        Dim PHASECHG As Boolean = False
        Dim WriteArray As New List(Of List(Of Double))

        ' This continues only when at least one of the two arguments has enum value 0.
        If PropToSweep <> 0 And PropToFix <> 0 Then
            Exit Sub
        End If

        Dim PropToWrite As New List(Of String)
        ' The header order matches every row: fixed value, swept value, then one column per enum
        ' member in GetValues order.
        PropToWrite.Add(PropToFix.ToString)
        PropToWrite.Add(PropToSweep.ToString)
        For Each ThisProp As SolveMod.ChempakConstants In [Enum].GetValues(GetType(SolveMod.ChempakConstants))
            PropToWrite.Add(ThisProp.ToString)
        Next

        Dim SweepVal As Double
        Dim PropVal As Double
        ' For..Step on Double never ends with StepVal = 0, and needs MinVal >= MaxVal for a
        ' negative step. Accumulated rounding can drop the final MaxVal point.
        For SweepVal = MinVal To MaxVal Step StepVal
            Dim ThisLine As New List(Of Double)
            ThisLine.Add(FixedVal)
            ThisLine.Add(SweepVal)

            For Each ThisProp As SolveMod.ChempakConstants In [Enum].GetValues(GetType(SolveMod.ChempakConstants))
                ' A value is computed only when one of the pair is CP_PRESSURE. A temperature
                ' partner goes through the P-T call, and anything else goes through
                ' ChempakPropertyFromP_Any.
                If PropToFix = SolveMod.ChempakConstants.CP_PRESSURE Then
                    If PropToSweep = SolveMod.ChempakConstants.CP_TEMPERATURE Then
                        PropVal = RENVEVIAGetChempakPropertyPT(ThisProp, FixedVal, SweepVal, 0, ichar, ienth, PHASECHG, ITYP)
                    Else
                        PropVal = SolveMod.ChempakPropertyFromP_Any(ThisProp, PropToSweep, FixedVal, SweepVal)
                    End If
                ElseIf PropToSweep = SolveMod.ChempakConstants.CP_PRESSURE Then
                    If PropToFix = SolveMod.ChempakConstants.CP_TEMPERATURE Then
                        PropVal = RENVEVIAGetChempakPropertyPT(ThisProp, SweepVal, FixedVal, 0, ichar, ienth, PHASECHG, ITYP)
                    Else
                        PropVal = SolveMod.ChempakPropertyFromP_Any(ThisProp, PropToFix, SweepVal, FixedVal)
                    End If
                End If
                ThisLine.Add(PropVal)
            Next

            WriteArray.Add(ThisLine)
        Next

        ' The path is relative, so the file lands in the current working directory and is
        ' overwritten on each call.
        Using OutputFile As New System.IO.StreamWriter("Chempak_Test_Output.txt")
            OutputFile.WriteLine(String.Join(",", PropToWrite))
            For Each Row In WriteArray
                OutputFile.WriteLine(String.Join(",", Row))
            Next
        End Using
    End Sub

    Public Sub RENVEVIADebug_ChempakSweep2(TLow As Single, TStep As Single, TMax As Single)
        Dim ichar As Integer
        Dim ienth As Integer = 0
        Dim ITYP As Short = 1
        Dim PHASECHG As Boolean = False
        Dim WriteArray As New List(Of List(Of Double))

        JINT = 1
        ' Pressure is fixed for the whole sweep. The first column writes 290.0754 / 100000 /
        ' 0.0001450377, which is about 20.
        Dim Pressure As Double = 290.0754 'psia
        ' Temperatures in K are multiplied by 1.8 for the property calls and divided by 1.8 again
        ' when written.
        Dim TLowR As Double = TLow * 1.8
        Dim TMaxR As Double = TMax * 1.8
        Dim TStepR As Double = TStep * 1.8
        ' CInt rounds, and the loop below is inclusive, so there are TempArrayLength+1 rows. TLow
        ' 300, TMax 400 and TStep 10 give 11 rows from 300 to 400.
        Dim TempArrayLength As Integer = CInt((TMax - TLow) / TStep)

        Dim PropToWrite As New List(Of String)
        PropToWrite.Add("Pressure INPUT - bar")
        PropToWrite.Add("Temperature INPUT - K")
        PropToWrite.Add("Density - kg/m3")
        PropToWrite.Add("Specific Heat at Constant Pressure - kJ/kg-K")
        PropToWrite.Add("Thermal Conductivity - W/m-K")
        PropToWrite.Add("Isentropic Bulk Modulus - bar")
        PropToWrite.Add("Dynamic Viscosity - centipoise")
        PropToWrite.Add("Vapor Pressure - bar")

        For idx = 0 To TempArrayLength
            Dim CurrT As Double = TLowR + idx * TStepR
            Dim ThisLine As New List(Of Double)
            ThisLine.Add(Pressure / 100000 / 0.0001450377)
            ThisLine.Add(CurrT / 1.8)
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(SolveMod.ChempakConstants.CP_DENSITY, Pressure, CurrT, 0, ichar, ienth, PHASECHG, ITYP) / 0.06242796548856326) 'kg/m3
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(SolveMod.ChempakConstants.CP_SPECHEAT_P, Pressure, CurrT, 0, ichar, ienth, PHASECHG, ITYP) / 0.00023900575509760996 / 1000)
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(SolveMod.ChempakConstants.CP_CONDUCTIVITY, Pressure, CurrT, 0, ichar, ienth, PHASECHG, ITYP) / 0.5781761089702667)
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(SolveMod.ChempakConstants.CP_BULKMODULUS, Pressure, CurrT, 0, ichar, ienth, PHASECHG, ITYP) / 0.0001450377 / 100000)
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(SolveMod.ChempakConstants.CP_VISCOSITY, Pressure, CurrT, 0, ichar, ienth, PHASECHG, ITYP) * Units_Mod.Convert_From_lbm_p_sec_ft("centipoise"))
            ThisLine.Add(RENVEVIAGetChempakPropertyPT(0, Pressure, CurrT, -1, ichar, ienth, PHASECHG, ITYP) / 0.0001450377 / 100000)
            WriteArray.Add(ThisLine)
        Next

        ' The fluid name is used in the file name as is, so it must be valid there. The file is
        ' overwritten on each call.
        Dim Filename As String = "ChempakOutput_" & ComponentData.SystemData.ProjectFluid(1).FluidName & ".txt"
        Using OutputFile As New System.IO.StreamWriter(Filename)
            OutputFile.WriteLine(String.Join(",", PropToWrite))
            For Each Row In WriteArray
                OutputFile.WriteLine(String.Join(",", Row))
            Next
        End Using
    End Sub

End Module

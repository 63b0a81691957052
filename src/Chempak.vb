' Private module-level fields hold the currently loaded fluid's constants, the state point,
' per-property request flags, computed results and table storage, and every routine in the partial
' module Chempak reads and writes them. Routines pass data mostly through these fields rather than
' through parameters. The pressure and temperature fields and the J flags must be set before
' CpExIndicators and CpExPropCalc run, and those calls leave their results in fields such as LV
' and V. AFTDimArrays sizes the mixture arrays from JMIXDSKMAX and MaxMixComponents, so those two
' values must be set first. The two functions estimate a density-pressure derivative by evaluating
' density at pressures on either side of a requested state.
Imports DevExpress.XtraSpreadsheet.Layout
Imports System.Math

Partial Module Chempak
    Private A40 As String
    Private IR As Short
    Private TLO As Single
    Private THI As Single
    Private TF As Single
    Private TB As Single
    Private MW As Single
    Private Z As Single
    Private TC As Single
    Private PC As Single
    Private VC As Single
    Private OM As Single
    Private DPM As Single
    Private ZC As Single
    Private DTREF As Single
    Private R As Single
    Private R0 As Single
    Private G As Single
    Private PI As Single
    Private Num As Single
    Private TMIN As Single
    Private TMAX As Single
    Private TLMAX As Single
    Private TVMAX As Single
    Private PMIN As Single
    ''' <summary>
    ''' Upper pressure bound. AFTCalcIsentropicBulkModulus multiplies it by the same 0.0001450377
    ''' factor as its P argument, so it is held in the same units as that argument.
    ''' </summary>
    Private PMAX As Single
    Private TCVMU As Single
    Private PCVMU As Single
    Private VCVMU As Single
    Private ZCVMU As Single
    Private TCVK As Single
    Private PCVK As Single
    Private VCVK As Single
    Private ZCVK As Single
    Private JPL As Short
    Private JPL2 As Short
    Private IVCRIT As Short
    Private ILCRIT As Short
    Private ILIQ As Short
    Private JSAT As Short
    Private INDIC As Short
    Private JST As Short
    Private JLST As Short
    Private JINT As Short
    Private JLV As Short
    Private JLH As Short
    Private JLS As Short
    Private JVV As Short
    Private JVH As Short
    Private JVS As Short
    Private JVCP As Short
    Private JVCV As Short
    Private JLPC As Short
    Private JLMU As Short
    Private JVMU As Short
    Private JLTHRM As Short
    Private JLK As Short
    Private JVK As Short
    Private JCP0 As Short
    Private JPH As Short
    Private JLCP As Short
    Private JCOMP As Short
    Private JDBM As Short
    Private JPROPERR As Short
    Private JSATOPT As Short
    Private IC16 As Short
    Private IC161 As Short
    Private IC162 As Short
    ''' <summary>
    ''' Fraction-unit selector for mixtures, copied from ComponentData.SystemData.FractionUnitsType
    ''' before a property calculation.
    ''' </summary>
    Private JMIXUNIT As Short
    Private JMIXERR As Short
    Private JMIXMAX As Short
    ''' <summary>
    ''' Upper index of every per-mixture array that AFTDimArrays sizes, so it must hold its final
    ''' value before that routine runs.
    ''' </summary>
    Private JMIXDSKMAX As Short
    Private IRMIX As Short
    Private IRFMX As Short
    Private IRFMXMAX As Short
    Private JDB As Short
    Private TR As Single
    Private PR As Single
    Private P1SAT As Single
    Private P2SAT As Single
    Private P3SAT As Single
    Private P1SR As Single
    Private P2SR As Single
    Private P3SR As Single
    ''' <summary>
    ''' Current temperature and pressure, read by CpExPropCalc. AFTCalcSpecialProps_DEAD changes P
    ''' between calls to get properties at other pressures.
    ''' </summary>
    Private T As Single
    Private P As Single
    Private TSat As Single
    Private PSat As Single
    ''' <summary>
    ''' Specific volume result. Callers take 1/V as the density when LV is not positive.
    ''' </summary>
    Private V As Single
    Private Cp As Single
    Private Cv As Single
    Private Ga As Single
    Private H As Single
    Private S As Single
    Private Mu As Single
    Private CpCv As Single
    Private Lam As Single
    Private Sg As Single
    Private Yfact As Single
    Private Cp0 As Single
    Private Cv0 As Single
    Private H0 As Single
    Private S0 As Single
    Private H0ZERO As Single
    Private S0ZERO As Single
    Private DS As Single
    Private DH As Double
    Private DCP As Single
    Private DCV As Single
    Private DHZERO As Single
    Private DSZERO As Single
    Private TZERO As Single
    Private PZERO As Single
    Private LRH As Single
    ''' <summary>
    ''' Specific volume result, preferred over V. A positive LV is inverted to give density.
    ''' </summary>
    Private LV As Single
    Private LBE As Single
    Private LZ As Single
    Private LCP As Single
    Private LH As Single
    Private LS As Single
    Private LMU As Single
    Private LK As Single
    Private LPRL As Single
    Private VV As Single
    Private VCP As Single
    Private VCV As Single
    Private VGA As Single
    Private VH As Single
    Private VS As Single
    Private VMU As Single
    Private VK As Single
    Private GG1 As Single
    Private GG2 As Single
    Private GG3 As Single
    Private GG4 As Single
    Private G1 As Single
    Private G2 As Single
    Private G3 As Single
    Private G4 As Single
    Private DG1 As Single
    Private DG2 As Single
    Private DG3 As Single
    Private DG4 As Single
    Private PrStore As Single
    Private TrStore As Single
    Private E0 As Single
    Private OmRat As Single
    Private OmRatW As Single
    Private IG1 As Short
    Private IG2 As Short
    Private IG3 As Short
    Private IG4 As Short
    Private IGG1 As Short
    Private IGG2 As Short
    Private IGG3 As Short
    Private IGG4 As Short
    Private NLP As Single
    Private NHP As Single
    Private MHP As Single
    Private PHP As Single
    Private QHP As Single
    Private LKA0 As Single
    Private LKA1 As Single
    Private LKA2 As Single
    Private LKA3 As Single
    Private LKB0 As Single
    Private LKB1 As Single
    Private LKB2 As Single
    Private LKB3 As Single
    Private LKC0 As Single
    Private LKC1 As Single
    Private LKC2 As Single
    Private LKC3 As Single
    Private VL As Single
    Private VZ As Single
    Private ZL As Single
    Private ZV As Single
    Private IZERO As Short
    Private JZERO As Short
    Private JNP As Short
    Private JNT As Short
    Private Z1L As Single
    Private Z2L As Single
    Private Z3L As Single
    Private Z1V As Single
    Private Z2V As Single
    Private Z3V As Single
    Private Z1LSAT As Single
    Private Z2LSAT As Single
    Private Z3LSAT As Single
    Private Z1VSAT As Single
    Private Z2VSAT As Single
    Private Z3VSAT As Single
    Private V1L As Single
    Private V2L As Single
    Private V3L As Single
    Private V1V As Single
    Private V2V As Single
    Private V3V As Single
    Private ES1 As Single
    Private ES2 As Single
    Private ES3 As Single
    Private OMR As Single
    Private OMW As Single
    Private RRW As Double
    Private RW As Double
    Private TW As Double
    Private ERW As Double
    Private EW As Single
    Private PCW As Single
    Private RCW As Single
    Private TDW As Single
    Private RDW As Single
    Private SC As Single
    Private HC As Single
    Private TQW As Single
    Private PW As Single
    Private TCW As Single
    Private Ta As Single
    Private DTab As Single
    Private Dum As Single
    Private Dum1 As Single
    Private Dum2 As Single
    Private Dum3 As Single
    Private Dum4 As Single
    Private Dum5 As Single
    Private Del As Single
    Private Del1 As Single
    Private Del2 As Single
    Private Del3 As Single
    Private U0 As Single
    Private TDel As Single
    Private PDel As Single
    Private D12 As Single
    Private D13 As Single
    Private D14 As Single
    Private D23 As Single
    Private D24 As Single
    Private D34 As Single
    Private D1 As Single
    Private D2 As Single
    Private D3 As Single
    Private D4 As Single
    Private N01 As Single
    Private N02 As Single
    Private N03 As Single
    Private N04 As Single
    Private N1 As Single
    Private N2 As Single
    Private N3 As Single
    Private N4 As Single
    Private TLOR As Single
    Private TMXMIN As Single
    Private TMXMAX As Single
    Private Sum As Single
    Private Sum1 As Single
    Private Sum2 As Single
    Private Sum3 As Single
    Private T1 As Single
    Private T2 As Single
    Private A As Single
    Private B As Single
    Private VR As Single
    Private PB As Single
    Private LP As Single
    Private Frac As Single
    Private TB0 As Single
    Private TB2 As Single
    Private FX As Single
    Private FDX As Single
    Private A0 As Single
    Private A1 As Single
    Private A2 As Single
    Private A3 As Single
    Private GnCorr As Single
    Private Delta As Single
    Private DeltaII As Single
    Private DeltaJJ As Single
    Private DeltaAcid As Single
    Private DeltaHC As Single
    Private NP As Single
    Private NQ As Single
    Private DT As Single
    Private X As Single
    Private XF As Single
    Private Y As Single
    Private QP As Single
    Private N As Single
    Private M As Single
    Private AC As Single
    Private DelG As Single
    Private DelH As Single
    Private PRSAT As Single
    Private LMC As Single
    Private LMB As Single
    Private LMA As Single
    Private LPR As Single
    Private LPS As Single
    Private LPVR As Single
    Private SS As Single
    Private EsLvSat As Single
    Private EsLcpSat As Single
    Private EsLcvSat As Single
    Private EsLhSat As Single
    Private EsLsSat As Single
    Private EsLv As Single
    Private EsLcp As Single
    Private EsLcv As Single
    Private EsLh As Single
    Private EsLs As Single
    Private EsVv As Single
    Private EsVcp As Single
    Private ESVCv As Single
    Private EsVh As Single
    Private EsVs As Single
    Private L As Single
    Private L1 As Single
    Private L2 As Single
    Private L3 As Single
    Private L4 As Single
    Private F As Single
    Private FD As Single
    Private AA As Single
    Private BB As Single
    Private CC As Single
    Private DD As Single
    Private TrK As Single
    Private PrK As Single
    Private EhV As Single
    Private EhVc As Single
    Private EhCv0 As Single
    Private Vred As Single
    Private Vplus As Single
    Private Tplus As Single
    Private EhTh As Single
    Private EhPh As Single
    Private EhF As Single
    Private EhH As Single
    Private EhHh As Single
    Private T0 As Single
    Private Rh0 As Single
    Private VK2 As Single
    Private VK3 As Single
    Private Eta0 As Single
    Private EtaStar As Single
    Private VkStar As Single
    Private P1 As Single
    Private P2 As Single
    Private P3 As Single
    Private P4 As Single
    Private TR1 As Single
    Private TR2 As Single
    Private TR3 As Single
    Private TR4 As Single
    Private VL1 As Single
    Private VL2 As Single
    Private VL3 As Single
    Private VL4 As Single
    Private TRMU As Single
    Private PRMU As Single
    Private K0 As Single
    Private FP0 As Single
    Private FQ0 As Single
    Private FP As Single
    Private FQ As Single
    Private AHP As Single
    Private BHP As Single
    Private CHP As Single
    Private DHP As Single
    Private EHP As Single
    Private FHP As Single
    Private YHP As Single
    Private Z1 As Single
    Private Z2 As Single
    Private ZV1 As Single
    Private ZV2 As Single
    Private ZV3 As Single
    Private ZV4 As Single
    ''' <summary>
    ''' Has the same 51 by 36 index range as the LV1 to VDCV3 tables, matching the 0 to 50 bounds of
    ''' TTAB and the 0 to 35 bounds of PTAB.
    ''' </summary>
    Private AFT_PS_CORRECTION_TABLE(50, 35) As Single
    Private MXNAME As String
    Private XZ As String
    Private ITab As Short
    Private JTab As Short
    Private IGN As Short
    Private JGN As Short
    Private IfMethanol As Short
    Private IfEthanol As Short
    Private IfAlcohol As Short
    Private IfChlorine As Short
    Private JCT As Short
    Private ICAT As Short
    Private JNUM As Short
    Private JSAT2 As Short
    Private ILC As Short
    Private ITR As Short
    ''' <summary>
    ''' The dynamic arrays from here on stay unallocated until AFTDimArrays or other code ReDims
    ''' them.
    ''' </summary>
    Private FMXPER(,,) As Single
    Private JFMXIND(,) As Single
    Private FMXCON(,) As Single
    Private FMXCRIT(,) As Single
    Private FMXLK(,) As Single
    Private FMXLCP(,) As Single
    Private FMXLMU(,) As Single
    Private FMXPVP(,) As Single
    Private FMXCP0(,) As Single
    Private FMXH0(,) As Single
    Private FMXS0(,) As Single
    Private FMXLRH(,) As Single
    Private FMXSG(,) As Single
    Private FMXVMU(,) As Single
    Private FMXVK(,) As Single
    Private FMXNAME() As String
    Private IRS() As Short
    Private PER(,) As Single
    Private PERMIX() As Single
    Private THMIX() As Single
    Private MWMIX() As Single
    Private TLOMIX() As Single
    Private THIMIX() As Single
    Private TCMIX() As Single
    Private PCMIX() As Single
    Private VCMIX() As Single
    Private OMMIX() As Single
    Private ZCMIX() As Single
    Private JCTMIX() As Short
    Private JPLMIX() As Short
    Private JPL2MIX() As Short
    Private YFACTMIX() As Single
    Private MLCP(,) As Single
    Private MLMU(,) As Single
    Private MLTH(,) As Single
    Private MLK(,) As Single
    Private MPVP(,) As Single
    Private MCP0(,) As Single
    Private MH0(,) As Single
    Private MS0(,) As Single
    Private MLRH(,) As Single
    Private MVK(,) As Single
    Private MVMU(,) As Single
    Private MXCP0F() As Single
    Private MXH0F() As Single
    Private MXS0F() As Single
    Private ZCLK() As Single
    Private VCLK() As Single
    Private MXLCPF() As Single
    Private MXLKF() As Single
    Private MXLRHF() As Single
    Private MXPVPF() As Single
    Private MXLMUF() As Single
    Private MXSGF() As Single
    Private Phi(,) As Single
    Private MXVMUF() As Single
    Private MXVKF() As Single
    Private VKS() As Single
    Private VMUS() As Single
    Private MXLMURED(,) As Single
    Private MXLKRED(,) As Single
    Private MXLRHRED(,) As Single
    Private MXLCPRED(,) As Single
    Private MXLMUACT(,) As Single
    Private MXLKACT(,) As Single
    Private MXLRHACT(,) As Single
    Private MXLCPACT(,) As Single
    Private DTACT As Single
    Private TLACT As Single
    Private DTRED As Single
    Private TLRED As Single
    Private VPAR(,) As Single
    Private VG(,) As Single
    Private FI() As Single
    ''' <summary>
    ''' Declared as Single but used as an array upper bound in AFTDimArrays, where VB converts it to
    ''' an integer bound.
    ''' </summary>
    Private MaxMixComponents As Single
    Private LV1(50, 35) As Single
    Private LV2(50, 35) As Single
    Private LV3(50, 35) As Single
    Private VZ1(50, 35) As Single
    Private VZ2(50, 35) As Single
    Private VZ3(50, 35) As Single
    Private LDH1(50, 35) As Single
    Private LDH2(50, 35) As Single
    Private LDH3(50, 35) As Single
    Private VDH1(50, 35) As Single
    Private VDH2(50, 35) As Single
    Private VDH3(50, 35) As Single
    Private LDS1(50, 35) As Single
    Private LDS2(50, 35) As Single
    Private LDS3(50, 35) As Single
    Private VDS1(50, 35) As Single
    Private VDS2(50, 35) As Single
    Private VDS3(50, 35) As Single
    Private VDCP1(50, 35) As Single
    Private VDCP2(50, 35) As Single
    Private VDCP3(50, 35) As Single
    Private VDCV1(50, 35) As Single
    Private VDCV2(50, 35) As Single
    Private VDCV3(50, 35) As Single
    Private CP0S(11) As Single
    Private H0S(11) As Single
    Private S0S(11) As Single
    Private LRHS(11) As Single
    Private LCPS(11) As Single
    Private LMUS(11) As Single
    Private LKS(11) As Single
    Private LHS(11) As Single
    Private LSS(11) As Single
    Private PVPS(11) As Single
    Private SGS(11) As Single
    Private B1(2) As Single
    Private B2(2) As Single
    Private B3(2) As Single
    Private B4(2) As Single
    Private C1S(2) As Single
    Private C2S(2) As Single
    Private C3S(2) As Single
    Private C4S(2) As Single
    Private D1S(2) As Single
    Private D2S(2) As Single
    Private BETA(2) As Single
    Private GAMMA(2) As Single
    Private TTAB(50) As Single
    Private PTAB(35) As Single
    Private LMAS(5) As Single
    Private LMBS(5) As Single
    Private LMCS(8) As Single
    Private LRBS(5) As Single
    Private LRB5S(3) As Single
    Private LRCS(2) As Single
    Private EHTHS(4) As Single
    Private EHPHS(4) As Single
    Private EHA(7) As Single
    Private EHB(4) As Single
    Private EHC(9) As Single
    Private ALP(7) As Single
    Private AHPS(2) As Single
    Private BHPS(2) As Single
    Private CHPS(2) As Single
    Private DHPS(2) As Single
    Private FHPS(2) As Single
    Private TPW(10) As Double
    Private RQW(8) As Double
    Private YW(7) As Double
    Private YW1(7) As Double
    Private YW2(7) As Double
    Private RPW(8, 2) As Double
    Private ZW(8) As Double
    Private ZW1(8) As Double
    Private ZW2(8) As Double
    Private CW(10) As Single
    Private AW(10, 7) As Single
    Private FFW(8) As Single
    Private D7W(8, 7) As Single
    Private D8W(8, 7) As Single
    Private TRSAT(22) As Single
    Private VLSATS(3, 22) As Single
    Private ZVSATS(3, 22) As Single
    Private ILOC(4) As Short
    Private FTS(4) As Single
    Private FPS(4) As Single
    Private ARR(4, 4) As Single
    Private YY(4, 4) As Single
    Private VR1(3) As Single
    Private VR2(2) As Single
    Private VR3(2) As Single
    Private VR4(2) As Single
    Private VR5(2) As Single
    Private VR6(2) As Single
    Private VR7(2) As Single
    Private BBS(2) As Single
    Private CCS(2) As Single
    Private DDS(2) As Single
    Private EES(2) As Single
    Private DBB(2) As Single
    Private DCC(2) As Single
    Private DDD(2) As Single
    Private ZZ(2) As Single
    Private GTERM(2) As Single
    Private ETERM(2) As Single
    Private DFDT(2) As Single
    Private DFDV(2) As Single
    Private DPDV(2) As Single
    Private DPDT(2) As Single
    Private DVDT(2) As Single
    Private DHS(3) As Double
    Private DSS(3) As Single
    Private DCPS(3) As Single
    Private DCVS(3) As Single
    Private PERTOT(2) As Single

    ''' <summary>
    ''' Allocates the per-mixture work arrays with upper bound JMIXDSKMAX. The second dimension is
    ''' MaxMixComponents for the reduced and actual liquid property tables and for VG, and 20 for
    ''' VPAR. ReDim without Preserve discards any earlier contents.
    ''' </summary>
    Private Sub AFTDimArrays()
        ReDim MXCP0F(JMIXDSKMAX)
        ReDim MXH0F(JMIXDSKMAX)
        ReDim MXS0F(JMIXDSKMAX)
        ReDim ZCLK(JMIXDSKMAX)
        ReDim VCLK(JMIXDSKMAX)
        ReDim MXLCPF(JMIXDSKMAX)
        ReDim MXLKF(JMIXDSKMAX)
        ReDim MXLRHF(JMIXDSKMAX)
        ReDim MXPVPF(JMIXDSKMAX)
        ReDim MXLMUF(JMIXDSKMAX)
        ReDim MXSGF(JMIXDSKMAX)
        ' Phi is square because it holds one entry for each pair of mixture indices.
        ReDim Phi(JMIXDSKMAX, JMIXDSKMAX)
        ReDim MXVMUF(JMIXDSKMAX)
        ReDim MXVKF(JMIXDSKMAX)
        ReDim VKS(JMIXDSKMAX)
        ReDim VMUS(JMIXDSKMAX)

        ' These tables pair each mixture index with a component index, so their second bound
        ' follows MaxMixComponents rather than JMIXDSKMAX.
        ReDim MXLMURED(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLKRED(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLRHRED(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLCPRED(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLMUACT(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLKACT(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLRHACT(JMIXDSKMAX, MaxMixComponents)
        ReDim MXLCPACT(JMIXDSKMAX, MaxMixComponents)
        ReDim VPAR(JMIXDSKMAX, 20)
        ReDim VG(JMIXDSKMAX, MaxMixComponents)
        ReDim FI(JMIXDSKMAX)
    End Sub

    ''' <summary>
    ''' Returns density times dP/d(density), found by central difference with the property at index
    ''' 4 held at its value for the requested state. The factor 0.0001450377 converts pascals to psi
    ''' and 1.8 converts kelvin to degrees Rankine, so all pressures inside are in psi and the
    ''' result is in psi. The Single result is returned boxed as Object.
    ''' </summary>
    Friend Function AFTCalcIsentropicBulkModulus(P As Double, T As Double, ErrorFlag As Integer) As Object
        Dim UseKelvDif As Boolean = False

        Dim DensT As Single
        Dim DensP2 As Single
        Dim DensP3 As Single
        ' The value returned for property index 0 is used below as the lowest allowed pressure in
        ' psi (PLowLim and PMinP).
        DensT = AFTGetChempakPropertyPT(0, P * 0.0001450377, T * 1.8, -1, ErrorFlag, 0, True, 1)
        ' Density at the requested state. It multiplies the final slope, so the result is density
        ' times dP/d(density).
        DensP2 = AFTGetChempakPropertyPT(2, P * 0.0001450377, T * 1.8, 0, ErrorFlag, 0, True, 1)
        ' Property 4 at the requested state. Every later density evaluation passes this value to
        ' ChempakPropertyFromP_Any, so the derivative is taken along constant property 4.
        DensP3 = AFTGetChempakPropertyPT(4, P * 0.0001450377, T * 1.8, 0, ErrorFlag, 0, True, 1)

        If UseKelvDif Then
            'Use curve fit of points around P to compute derivative
            Dim Dp As Single = 1.0#
            Dim PMinP As Single = DensT + Dp
            Dim PMaxP As Single = PMAX * 0.0001450377 - Dp
            Dim PRange As Single = 50.0#
            Dim PLow As Single
            Dim PHigh As Single

            If PMaxP - PMinP > PRange Then
                PLow = P * 0.0001450377 - PRange / 2.0F
                PHigh = P * 0.0001450377 + PRange / 2.0F
                If PLow < PMinP Then
                    PLow = PMinP
                    PHigh = PLow + PRange
                ElseIf PHigh > PMaxP Then
                    PHigh = PMaxP
                    PLow = PHigh - PRange
                End If
            Else
                PLow = PMinP
                PHigh = PMaxP
            End If

            Dim NumPts As Integer = 40
            Dim Pts As New List(Of Single)
            Dim Rho As New List(Of Single)
            Dim oldSolveError As SolverErrorEnum
            oldSolveError = SolverError
            SolverError = SolverErrorEnum.NO_ERRORS
            Dim Dlt As Single = (PHigh - PLow) / (NumPts - 1)
            For i As Integer = 0 To NumPts - 1
                Dim PV As Single = Dlt * i + PLow
                Pts.Add(PV)
                Rho.Add(ChempakPropertyFromP_Any(2, 4, PV, DensP3))
                If SolverError Then
                    'Remove last added value
                    Pts.RemoveAt(Pts.Count - 1)
                    Rho.RemoveAt(Rho.Count - 1)
                    SolverError = SolverErrorEnum.NO_ERRORS
                End If
            Next
            SolverError = oldSolveError
            Dim Coef(2) As Single
            PolyCurveFit(Rho.ToArray, Pts.ToArray, Pts.Count - 1, 2, Coef)
            Return DensP2 * (2.0F * Coef(2) * DensP2 + Coef(1))
        Else
            ' The allowed pressure window runs from the index-0 pressure up to PMAX, both in psi.
            ' The step is kept inside this window so density is never evaluated outside it.
            Dim PLowLim As Single = DensT
            Dim PHiLim As Single = PMAX * 0.0001450377
            Dim DRelTol As Single
            Dim Dp As Single = 1 'psi
            ' The loop stops once the two densities differ by at least 0.5 percent of the upper
            ' density. This keeps the difference large enough that single-precision rounding does
            ' not dominate the slope.
            DRelTol = 0.005
            Dim PUp, PDown, Dinc As Single
            Dim AtLimits As Boolean = False
            ' Probe pressures placed at the window edges are moved 1 psi inside it.
            Dinc = 1
            Dim Range As Single = PHiLim - PLowLim
            Dim DensUp, DensDown As Single
            Dim Iter As Integer = 0

            ' The half-step Dp starts at 1 psi and doubles on each pass. With at most 11 passes it
            ' can reach 1024 psi.
            Do
                PUp = P * 0.0001450377 + Dp
                PDown = P * 0.0001450377 - Dp
                ' If the half-step is wider than the whole window, both probes move to the window
                ' edges (inset by 1 psi) and AtLimits ends the loop after this pass.
                If Dp > Range Then
                    PDown = PLowLim + Dinc
                    PUp = PHiLim - Dinc
                    AtLimits = True
                End If
                ' A probe below the window shifts the pair upward while keeping its width 2*Dp.
                ' For example, with PLowLim 140, P 145.04 psi and Dp 8, PDown becomes 141 and PUp
                ' becomes 157.
                If PDown < PLowLim Then
                    PDown = PLowLim + Dinc
                    PUp = PDown + 2 * Dp
                End If
                ' A probe above PHiLim shifts the pair downward the same way, keeping the width
                ' 2*Dp.
                If PUp > PHiLim Then
                    PUp = PHiLim - Dinc
                    PDown = PUp - 2 * Dp
                End If

                ' Densities at both probe pressures are found with property 4 fixed at DensP3.
                ' They come from ChempakPropertyFromP_Any rather than from the module's state
                ' fields.
                DensUp = ChempakPropertyFromP_Any(2, 4, PUp, DensP3)
                DensDown = ChempakPropertyFromP_Any(2, 4, PDown, DensP3)

                ' this is the relative difference in density as we approach P
                If (DensUp - DensDown) / DensUp >= DRelTol Or AtLimits Then Exit Do
                ' A density change that is too small doubles the step. For example, at 1e6 Pa
                ' (145.04 psi) the probes go from 144.04/146.04 psi to 143.04/147.04 psi, and so
                ' on.
                Dp = 2 * Dp
                Iter += 1
            Loop While Iter <= 10

            ' The slope is the pressure span over the density span between the two probes, scaled
            ' by the density at the requested point. If the 11 passes run out, the last and widest
            ' pair is used.
            Return DensP2 * (PUp - PDown) / (DensUp - DensDown)
        End If
    End Function

    ''' <summary>
    ''' Evaluates density at the given pressure and at one pressure above and one below it, using
    ''' the module-level state and CpExPropCalc. P1 and T1 are used in the same units as
    ''' AFTGetChempakPropertyPT expects, with no conversion. The densities are kept in locals, and
    ''' the function returns the local Result.
    ''' </summary>
    Friend Function AFTCalcSpecialProps_DEAD(UnknownType As Integer, P1 As Double, T1 As Double, SpecialProperties As Integer, ErrorFlag As Integer, Optional FluidPhase As Integer = 0) As Double
        Dim Result As Double
        Dim PVal As Double = P1
        Dim DensBase As Double
        Dim TVal As Double = T1
        Dim DensHigh, DensLow, PHigh, PLow As Double
        Dim DpUp, DpDown As Single
        Dim PSatVal As Double

        ' The index-0 value is treated as a saturation pressure: the pressure steps below are
        ' limited so they stay near it.
        PSatVal = AFTGetChempakPropertyPT(0, PVal, TVal, -1, ErrorFlag, 0, True, 1)
        PVal = P1
        TVal = T1
        ' CpExPropCalc reads the state from the module fields P and T, so those fields must be set
        ' before the calculation.
        P = P1
        T = T1
        ' The step is 1 percent of the pressure with a floor of 25000. For example, P1 = 1e6 gives
        ' 10000, which is raised to 25000.
        DpUp = 0.01 * PVal
        If DpUp < 25000 Then DpUp = 25000
        DpDown = DpUp
        ' When the step would carry the pressure past the index-0 pressure, the downward step
        ' becomes that distance plus 500. The upward step is then limited with Minimum. For
        ' example, P1 1e6 and PSatVal 990000 give DpDown 10500.
        If DpUp > Abs(PVal - PSatVal) Then
            DpDown = Abs(PVal - PSatVal) + 500
            DpUp = CSng(Minimum(DpDown, 2 * DpUp))
        End If
        ' The high and low pressures may be unequal distances from P1, because DpDown and DpUp can
        ' differ after the limit above.
        PHigh = PVal + DpUp
        PLow = PVal - DpDown

        ' Every request flag is cleared so that CpExPropCalc computes only what is switched on
        ' below.
        JVV = 0
        JVH = 0
        JVS = 0
        JVCP = 0
        JVMU = 0
        JVK = 0
        JCP0 = 0
        JLV = 0
        JLH = 0
        JLS = 0
        JLMU = 0
        JLK = 0
        JLCP = 0
        ' Requests specific volume with saturation handling (JSAT = 1, JSATOPT = 0). JLPC is set
        ' only when FluidPhase is 0, and otherwise keeps whatever value it already held.
        JLV = 1
        JSAT = 1
        JSATOPT = 0
        If FluidPhase = 0 Then JLPC = 1
        JPH = 1
        ' The mixture fraction units come from the system settings on each call, so a change in
        ' those settings takes effect here.
        JMIXUNIT = CShort(ComponentData.SystemData.FractionUnitsType)

        ' CpExIndicators runs once, before the first CpExPropCalc. The two later calculations
        ' change only P, so they reuse the same flags.
        CpExIndicators()
        CpExPropCalc()
        ' Uses 1/LV when a positive liquid specific volume was produced, and otherwise falls back
        ' to 1/V.
        If LV > 0 Then
            DensBase = 1 / LV
        Else
            DensBase = 1 / V
        End If

        ' Only the module field P changes between the three calculations. T and the request flags
        ' stay as set above.
        P = PHigh
        CpExPropCalc()
        If LV > 0 Then
            DensHigh = 1 / LV
        Else
            DensHigh = 1 / V
        End If

        ' The low-pressure density is taken last, so on return the module field P holds PLow
        ' rather than P1.
        P = PLow
        CpExPropCalc()
        If LV > 0 Then
            DensLow = 1 / LV
        Else
            DensLow = 1 / V
        End If

        Return Result
    End Function

End Module

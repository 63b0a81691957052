' Computes fluid properties for the caller: it interpolates equation-of-state tables into
' enthalpy, entropy, heat capacities and volume (Eos), and builds mixture pseudo-critical
' constants and liquid property tables from component data (the Fmx routines). The Friend entry
' points go between the caller's units and the module's internal ones. Input pressure is divided
' by the psi-per-Pa factor and temperature by 1.8, and results are converted back on output. All
' routines share module-level state (PR, TR, TC, PC, MW, JPH, JPL2, the J* request flags and the
' Per/PERMIX fraction arrays). AFTSetupChempak must run first, AFTSetPipeConcentrations sets
' mixture fractions, and AFTGetChempakPropertyPT then sets the request flags before the property
' calculation reads them.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module Chempak

    ''' <summary>
    ''' Interpolates departure functions at reduced state (PR, TR). It blends two reference terms
    ''' with weights ES1 and ES2, or three terms with ES3 when JPL2 &gt; 0, and adds ideal-gas and
    ''' offset terms to give H, S and optionally Cv and Cp. JPH = 2 selects the vapor tables and any
    ''' other value the liquid tables.
    ''' </summary>
    Private Sub Eos()
        Dim bsave As Single
        E0 = 0.001
        OmRat = OM / OMR
        OmRatW = OM / OMW
        ' PR and TR are saved here because they are reset from these copies before every
        ' EosInterpSetUp and again on exit, so the interpolation always starts from the caller's
        ' reduced state.
        PrStore = PR
        TrStore = TR

        ' Saturation pressures exist only below the critical point. P3SR is reduced by PcW rather
        ' than PC, matching the OmRatW ratio above.
        If (TR < 1.0) Then
            ' This calls SR = Psat/PC (reduced, dimensionless)
            Call P1SATCALC(P1SAT)
            P1SR = P1SAT / PC
            Call P2SATCALC(P2SAT)
            P2SR = P2SAT / PC
            Call P3SATCALC(P3SAT)
            P3SR = P3SAT / PcW
        End If


        ' Dispatch: vapor goes to label 20 (which moves on to 21 for three-term mixtures),
        ' three-term liquid goes to label 10, and the remaining case falls through to two-term
        ' liquid.
        If (JPH = 2) Then GoTo 20
        If (JPL2 > 0) Then GoTo 10
        '     SATURATED LIQUID STATE. 

        PR = PrStore
        TR = TrStore

        ' EosInterpSetUp must precede the EosInterp calls. Each call returns through the shared A,
        ' so every result is copied out before the next call overwrites it.
        Call EosInterpSetUp()
        If (JLV = 1) Then
            Call EosInterp(A, LV1)
            VR1(1) = A
            V1L = A
            Call EosInterp(A, LV2)
            VR1(2) = A
            V2L = A
        End If

        If (JLH = 1) Then
            Call EosInterp(A, LDH1)
            DHS(1) = A
            Call EosInterp(A, LDH2)
            DHS(2) = A
        End If

        If (JLS = 1) Then
            Call EosInterp(A, LDS1)
            DSS(1) = A
            Call EosInterp(A, LDS2)
            DSS(2) = A
        End If

        ' The two-term result is blended at label 30.
        GoTo 30

        '     SATURATED LIQUID STATE. MIXTURE. 
10:

        PR = PrStore
        TR = TrStore

        Call EosInterpSetUp()
        If (JLV = 1) Then
            Call EosInterp(A, LV1)
            VR1(1) = A
            V1L = A
            Call EosInterp(A, LV2)
            VR1(2) = A
            V2L = A
            Call EosInterp(A, LV3)
            VR1(3) = A
            V3L = A
        End If

        If (JLH = 1) Then
            Call EosInterp(A, LDH1)
            DHS(1) = A
            Call EosInterp(A, LDH2)
            DHS(2) = A
            Call EosInterp(A, LDH3)
            DHS(3) = A
        End If

        If (JLS = 1) Then
            Call EosInterp(A, LDS1)
            DSS(1) = A
            Call EosInterp(A, LDS2)
            DSS(2) = A
            Call EosInterp(A, LDS3)
            DSS(3) = A
        End If

        GoTo 40

        '     SATURATED VAPOR STATE. 
20:
        If (JPL2 > 0) Then GoTo 21

        PR = PrStore
        TR = TrStore

        Call EosInterpSetUp()

        ' Vapor tables give a compressibility factor, so each Z is turned into reduced volume as
        ' Z·Tr/Pr; for example Z = 0.9, Tr = 0.8, Pr = 0.5 gives 1.44.
        If (JVV = 1) Then
            Call EosInterp(A, VZ1)
            Z1V = A
            V1V = Z1V * TrStore / PrStore
            VR1(1) = V1V
            Call EosInterp(A, VZ2)
            Z2V = A
            V2V = Z2V * TrStore / PrStore
            VR1(2) = V2V
        End If

        If (JVH = 1) Then
            Call EosInterp(A, VDH1)
            DHS(1) = A
            Call EosInterp(A, VDH2)
            DHS(2) = A
        End If

        If (JVS = 1) Then
            Call EosInterp(A, VDS1)
            DSS(1) = A
            Call EosInterp(A, VDS2)
            DSS(2) = A
        End If

        ' Heat-capacity departures are interpolated only in the vapor branches; the liquid
        ' branches leave DCPS and DCVS as they were.
        If (JVCP = 1) Then
            Call EosInterp(A, VDCP1)
            DCPS(1) = A
            Call EosInterp(A, VDCP2)
            DCPS(2) = A
            Call EosInterp(A, VDCV1)
            DCVS(1) = A
            Call EosInterp(A, VDCV2)
            DCVS(2) = A
        End If

        GoTo 30
            
        '     SATURATED VAPOR STATE. MIXTURE. 
21:
        PR = PrStore
        TR = TrStore

        Call EosInterpSetUp()

        If (JVV = 1) Then
            Call EosInterp(A, VZ1)
            Z1V = A
            V1V = Z1V * TrStore / PrStore
            VR1(1) = V1V
            Call EosInterp(A, VZ2)
            Z2V = A
            V2V = Z2V * TrStore / PrStore
            VR1(2) = V2V
            Call EosInterp(A, VZ3)
            Z3V = A
            V3V = Z3V * TrStore / PrStore
            VR1(3) = V3V
        End If

        If (JVH = 1) Then
            Call EosInterp(A, VDH1)
            DHS(1) = A
            Call EosInterp(A, VDH2)
            DHS(2) = A
            Call EosInterp(A, VDH3)
            DHS(3) = A
        End If

        If (JVS = 1) Then
            Call EosInterp(A, VDS1)
            DSS(1) = A
            Call EosInterp(A, VDS2)
            DSS(2) = A
            Call EosInterp(A, VDS3)
            DSS(3) = A
        End If

        If (JVCP = 1) Then
            Call EosInterp(A, VDCP1)
            DCPS(1) = A
            Call EosInterp(A, VDCP2)
            DCPS(2) = A
            Call EosInterp(A, VDCP3)
            DCPS(3) = A
            Call EosInterp(A, VDCV1)
            DCVS(1) = A
            Call EosInterp(A, VDCV2)
            DCVS(2) = A
            Call EosInterp(A, VDCV3)
            DCVS(3) = A
        End If

        GoTo 40

30:     Select Case JPH

            Case 1
                If (JLV = 1) Then
                    VL = ES1 * V1L + ES2 * V2L
                    ZL = VL * PR / TR
                    V = R0 * TC * VL / (MW * PC)
                    Z = ZL
                End If

            Case 2
                If (JVV = 1) Then
                    ZV = ES1 * Z1V + ES2 * Z2V
                    VV = ZV * TR / PR
                    V = R0 * TC * VV / (MW * PC)
                    Z = ZV
                End If
        End Select

        ' The departure blends are computed whether or not JLH, JLS or JVCP requested them, so
        ' they use whatever the DHS, DSS, DCVS and DCPS arrays hold.
        DH = ES1 * DHS(1) + ES2 * DHS(2)
        DS = ES1 * DSS(1) + ES2 * DSS(2)
        DCV = ES1 * DCVS(1) + ES2 * DCVS(2)
        DCP = ES1 * DCPS(1) + ES2 * DCPS(2)
        GoTo 50

40:     Select Case JPH

            Case 1
                If (JLV = 1) Then
                    VL = ES1 * V1L + ES2 * V2L + ES3 * V3L
                    ZL = VL * PrStore / TrStore
                    V = R0 * TC * VL / (MW * PC)
                    Z = ZL
                End If

            Case 2
                If (JVV = 1) Then
                    ZV = ES1 * Z1V + ES2 * Z2V + ES3 * Z3V
                    VV = ZV * TrStore / PrStore
                    V = R0 * TC * VV / (MW * PC)
                    Z = ZV
                End If
        End Select

        DH = ES1 * DHS(1) + ES2 * DHS(2) + ES3 * DHS(3)
        DS = ES1 * DSS(1) + ES2 * DSS(2) + ES3 * DSS(3)
        DCV = ES1 * DCVS(1) + ES2 * DCVS(2) + ES3 * DCVS(3)
        DCP = ES1 * DCPS(1) + ES2 * DCPS(2) + ES3 * DCPS(3)
50:     H = R * TC * DH + H0 + DHZERO
        Call EosInterp(bsave, AFT_PS_CORRECTION_TABLE)
        S = R * DS + S0 + DSZERO - bsave
        ' Heat capacities and their ratio are only formed when the vapor Cp request is active, the
        ' same flag that filled DCPS and DCVS.
        If (JVCP = 1) Then
            Cv = R * DCV + Cv0
            Cp = R * DCP + Cp0
            CpCv = Cp / Cv
        End If

        ' Restores the caller's reduced state.
        PR = PrStore
        TR = TrStore

    End Sub
    ''' <summary>
    ''' A single component (JMIXMAX = 1) just copies the pure tables. Otherwise the order matters:
    ''' pseudo-critical TC and MW feed the limits, and THI, TLO, TMXMIN and TMXMAX feed every liquid
    ''' table routine. JDBM then chooses between saving to file and saving in memory.
    ''' </summary>
    Private Sub FmxCalc()
        If (JMIXMAX = 1) Then
            Call FmxCalcSingle()
        Else
            Call FmxPerTotalize()    ' Obtain fraction values for Kay's rule
            Call FmxCalcLkCrit()    ' Calculate pseudo-critical properties
            Call FmxCalcLimits()    ' Calculate upper and lower temperature limits
            Call FmxCalcVapPropCalc()   ' Calculate vapor density
            Call FmxCalcTabSetup()  ' Change percentages to fractions
            Call FmxCalcLiqPropCalc()   ' Calculate liquid properties
        End If
        Call FmxCalcJPL()
        If (JDBM = 1) Then
            Call FmxPropFileSave()
        Else
            Call FmxPropSave()
        End If
    End Sub

    Friend Function AFTGetChempakCriticalPressure() As Single
        On Error Resume Next
        ' Scales PC by the same factor AFTGetChempakPropertyPT divides its pressure input by, so
        ' the result is in the caller's pressure units.
        Return PC * 0.0001450377
    End Function

    ''' <summary>
    ''' Returns one property selected by UnknownType (0 pressure, 1 temperature, 2 density, 3
    ''' enthalpy, 4 entropy, 5 specific heat, 6 viscosity, 7 conductivity, 12 bulk modulus), scaled
    ''' to caller units. FluidPhase 0 selects liquid handling and 1 selects vapor. ErrorFlag
    ''' receives the range error code.
    ''' </summary>
    Friend Function AFTGetChempakPropertyPT(UnknownType As Integer, P1 As Double, T1 As Double, SpecialProperties As Integer, ByRef ErrorFlag As Integer, Optional ByRef FluidPhase As Integer = 0,
                                            Optional IncludeSolids As Boolean = True, Optional FluidIndex As Short = 1) As Double
        On Error Resume Next
        If (T1 <= 0.0 Or Double.IsNaN(T1)) And SpecialProperties = 0 Then T1 = 1
        If (P1 <= 0.0 Or Double.IsNaN(P1)) And SpecialProperties = 0 Then P1 = 1
        T = T1 / 1.8

        P = P1 / 0.0001450377
        JSAT = 1
        If (FluidPhase = 0) Then
            ' For liquid requests the saturation pressure is computed before the request flags are
            ' reset.
            Call PSatCalc()
        End If
        JSATOPT = 0
        ILCRIT = 0
        IVCRIT = 0
        If (SpecialProperties = 0) Then
        Else
            JSAT = 2
            If (P1 <= 0.0) Then JSATOPT = 1
            If (T1 <= 0.0) Then JSATOPT = 2
        End If

        JPROPERR = 0
        ErrorFlag = 0

        ' All request flags are cleared so that only the property chosen below is computed by
        ' CpExPropCalc.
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

        If (FluidPhase = 0) Then
            JPH = 1
        ElseIf (FluidPhase = 1) Then
            JPH = 2
        End If
        Select Case UnknownType
            Case 2
                If (FluidPhase = 0) Then
                    JLV = 1
                ElseIf (FluidPhase = 1) Then
                    JVV = 1
                End If

            Case 3
                JLH = 1
            Case 4
                JLS = 1
            Case 5
                JLCP = 1
            Case 6
                If (FluidPhase = 0) Then
                    JLMU = 1
                ElseIf (FluidPhase = 1) Then
                    JVMU = 1
                End If

            Case 7
                JLK = 1
            Case 12
                 Call SetupTPLimits()
                ' Bulk modulus bypasses the flag-driven calculation and returns directly after the
                ' T/P limits are set up.
                Return AFTCalcIsentropicBulkModulus(P, T, ErrorFlag)
        End Select


        JINT = ComponentData.SystemData.InterpolationAccuracy
        If (FluidPhase = 0) Then JLPC = 1
        JMIXUNIT = 1
        JMIXUNIT = ComponentData.SystemData.FractionUnitsType
        ' CpExIndicators and CpExPropCalc fill LV, VV, LH, LS, LCP, LMU, VMU, LK and the limit
        ' values that the conversions below read.
        Call CpExIndicators()
        Call CpExPropCalc()

        Dim ifluid As Double
        Select Case UnknownType
            Case 0
                ' For pressure and temperature requests, SpecialProperties −1 returns the
                ' saturation value, 1 the upper limit and 2 the lower limit. Any other value
                ' leaves the result at 0.
                Select Case SpecialProperties
                    Case -1
                        ifluid = PSat * 0.0001450377
                    Case 1
                        ifluid = PMAX * 0.0001450377
                    Case 2
                        ifluid = PMIN * 0.0001450377
                End Select
            Case 1
                Select Case SpecialProperties
                    Case -1
                        ifluid = TSat * 1.8
                    Case 1
                        If (FluidPhase = 0) Then
                            ifluid = THI * 1.8
                        ElseIf (FluidPhase = 1) Then
                            ifluid = 2340.0#
                        End If

                    Case 2
                        ifluid = TLO * 1.8
                End Select
            Case 2
                If (FluidPhase = 0) Then
                    ' LV and VV are specific volumes, so their reciprocal is density;
                    ' 0.06242796548856326 converts kg/m³ to lbm/ft³.
                    ifluid = 1.0 / LV * 0.06242796548856326
                ElseIf (FluidPhase = 1) Then
                    ifluid = 1.0 / VV * 0.06242796548856326
                End If
            Case 3
                ifluid = LH * 0.00043021035917569796
            Case 4
                ifluid = LS * 0.00023900575509760996
            Case 5
                ifluid = LCP * 0.00023900575509760996
            Case 6                'FIXED DIMENSIONS OF LIQ AND VAPOR VISC. 10/26/99
                If (FluidPhase = 0) Then
                    ifluid = LMU * 0.6719690688969898            '1000 (MILLI CP) TO LB/FT/S
                ElseIf (FluidPhase = 1) Then
                    ifluid = VMU * 0.6719690688969898
                End If
            Case 7
                ifluid = LK * 0.5781761089702667
        End Select

        ' Limit queries with SpecialProperties 1–4 never report a range error.
        If (SpecialProperties >= 1) And (SpecialProperties <= 4) Then JPROPERR = 0
        ErrorFlag = JPROPERR
        ' Each error code stores the violated limit in the matching CP_ field, already in caller
        ' units, so the caller can report it.
        Select Case JPROPERR
            Case 2              'TOO HIGH TEMPERATURE
                ' Fluid numbers 601–750 use THI as the high-temperature limit. Others use a fixed
                ' value in the saturated case or the critical temperature when JSAT = 2.
                If (IR > 600) And (IR < 751) Then
                    CP_HighTemp = THI * 1.8
                Else
                    If (JSAT = 1) Then
                        CP_HighTemp = 2340.0#
                    ElseIf JSAT = 2 Then
                        CP_HighTemp = TC * 1.8
                    End If
                End If
            Case 1               'TOO LOW TEMPERATURE
                CP_LowTemp = TLO * 1.8
            Case 4              'HIGH PRESSURE
                If (JSAT = 1) Then
                    CP_HighPressure = PMAX * 0.0001450377
                ElseIf (JSAT = 2) Then
                    CP_HighPressure = PC * 0.0001450377
                End If
            Case 3              'PRESSURE BELOW SATURATION PRESSURE
                CP_LowPressure = PMIN * 0.0001450377
        End Select
        Return ifluid
    End Function
    ''' <summary>
    ''' Only UnknownType 9 sets a value: the molecular weight of component MinNum, returned only
    ''' when IR lies outside 601–755. Every other case returns 0.
    ''' </summary>
    Friend Function AFTGetPureProperty(UnknownType As Integer, MinNum As Integer, ErrorFlag As Integer) As Double
        Select Case UnknownType
            Case 8

            Case 9
                If (IR <= 600) Or (IR > 755) Then AFTGetPureProperty = MWMIX(MinNum)

            Case 11

        End Select

    End Function
    ''' <summary>
    ''' Copies row Index of C_Local into PERMIX for components 1..NPureFluids, then rebuilds the
    ''' mixture (FmxControl) and recalls properties. It returns early for fluid numbers 601–755, for
    ''' project fluids that are not Mixture or UserMix, and when CBalance is False.
    ''' </summary>
    Friend Sub AFTSetPipeConcentrations(C_Local(,) As Double, NPureFluids As Integer, Optional Index As Integer = 1, Optional CBalance As Boolean = True, Optional FluidIndex As Integer = 1)

        If (IR > 600) And (IR <= 755) Then Exit Sub

        If (ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType <> FluidType.Mixture) And (ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType <> FluidType.UserMix) Then Exit Sub


        If CBalance = False Then Exit Sub

        Dim INP As Integer

        For INP = 1 To NPureFluids
            PERMIX(INP) = C_Local(Index, INP)
        Next INP
        Call FmxControl()

        Call CpExRecallProps()

    End Sub
    ''' <summary>
    ''' The working directory is switched to CPDataPath so SETUP and the disk reads find their
    ''' files, and it is put back to OrgDir at the end. JMIXDSKMAX is at least 50.
    ''' </summary>
    Friend Sub AFTSetupChempak(CPDataPath As String, PureFluidIR() As Long, NumPureFluids As Integer)
        Dim OrgDir As String
        OrgDir = CurDir()
        Dim icount As Integer
        Dim idummy As Long

        idummy = 0

        Environment.CurrentDirectory = CPDataPath

        Call SETUP()

        IRFMXMAX = 1
        If NumPureFluids < 50 Then
            JMIXDSKMAX = 50
        Else
            JMIXDSKMAX = NumPureFluids
        End If
        JINT = ComponentData.SystemData.InterpolationAccuracy
        ' A first entry in 601–755 is handled as a stored mixture and read by PropRead2. Any other
        ' first entry starts a list of pure fluids mixed on the fly.
        If (PureFluidIR(1) <= 600) Or (PureFluidIR(1) > 755) Then 'Is the first fluid in the list a pure fluid?
            JDBM = 2
            JMIXUNIT = 1
            ' The new component count decides the units; JMIXMAX is reassigned two lines below.
            If NumPureFluids > 1 Then JMIXUNIT = ComponentData.SystemData.FractionUnitsType
            IRFMX = 1
            JMIXMAX = NumPureFluids
            ' The arrays are defined and dimensioned before IRS and PERMIX are filled from the
            ' list.
            CpExFmxDefine()
            AFTDimArrays()
            FmxMixArrayDef()
            For icount = 1 To JMIXMAX
                IRS(icount) = PureFluidIR(icount)
                ' Fractions start out equal; for example four fluids get 0.25 each until
                ' AFTSetPipeConcentrations overwrites them.
                PERMIX(icount) = 1 / JMIXMAX
            Next
            Call FmxCompPropReadDisk()
            If (JMIXERR > 0) Then
            End If
        Else  'If the first item in the list is a mixture
            JDBM = 1
            JINT = 1
            JSAT = 1
            IR = PureFluidIR(1)
            Call PropRead2()
        End If
        idummy = 0
        Environment.CurrentDirectory = OrgDir
    End Sub
    Friend Function AFTLatestDataFiles_DEAD() As Boolean

    End Function
    ''' <summary>
    ''' Fills MXSGF at 11 temperatures spaced evenly from TLO to THI; for example TLO = 200 and THI
    ''' = 500 give 200, 230, …, 500. TR is clamped to 1 so that (1 − TR) raised to a fractional
    ''' power stays real (zero) above the critical temperature.
    ''' </summary>
    Private Sub FmxCalcBrock()
        'C SPECIFIC GRAV FROM BROCK & BISHOP METHOD IF NO VAPOR PRESSURE 1-8-96
        Dim IT As Short

        DT = (THI - TLO) / 10
        For IT = 1 To 11
            T = TLO + DT * (IT - 1)
            TR = T / TC

            If (TR > 1) Then
                TR = 1
            End If

            AC = 4.83 * OM + 5.824
            Dum1 = 0.0004642    'LBMOL/FT3 AT 60 DEG R 1/27/93
            Dum2 = PC ^ 0.66667
            Dum3 = TC ^ 0.33333

            Dum4 = 0.132 * AC - 0.279
            Dum5 = (1 - TR) ^ 1.2222222222222223

            Sg = (Dum1 * Dum2 * Dum3 * Dum4 * Dum5) / 1000   'WATER @325 LBMOL/FT3 1/27/93
            MXSGF(IT) = Sg  ' LBMOL/FT3 1/27/93
        Next IT

    End Sub
    ''' <summary>
    ''' Overwrites the Brock values using a correlation whose parameter XF comes from the saturation
    ''' pressure at TR = 0.6. The loop covers only 10 points, so MXSGF(11) keeps its Brock value.
    ''' </summary>
    Private Sub FmxCalcHakim()
        'SPECIFIC GRAV FROM HAKIM METHOD IF NO VAPOR PRESSURE 12-09-99

        'NOTE: SPECIFIC GRAVITY UNITS CHANGED TO LBM/FT3  1-27-93
        Dim IT As Short

        T = 0.6 * TC  ' REDUCED TEMP = 0.6 see Hakim paper , Chem Eng Sci, 1972, Vol 27, pp.1493-1498
        TR = 0.6
        Call PSatCalc()
        XF = 0.4343 * Log(PSat / PC) + 1.7 * OM + 1.552
        DT = (THI - TLO) / 10
        For IT = 1 To 10
            T = TLO + (IT - 1) * DT
            TR = T / TC
            QP = 0.156 + 0.365 * OM - 1.754 * XF - 13.57 * XF * XF
            QP = QP - 0.506 * OM * OM + 1.287 * OM * XF
            M = 1.21 + 0.5385 * OM - 14.61 * XF - 32.07 * XF * XF
            M = M - 1.656 * OM * OM + 22.03 * OM * XF
            Dum1 = 0.0004642    'LBMOL/FT3 AT 60 DEG R 1/27/93
            Dum2 = PC ^ 0.66667
            Dum3 = TC ^ 0.33333
            Dum4 = (2.5 * (1 - TR)) ^ M
            Sg = (Dum1 * Dum2 * Dum3 * QP * Dum4) / 1000  'LBMOL/FT3 1/28/93
            ' When TR > 1 the negative base raised to a fractional M gives NaN or a non-positive
            ' result, which fails this test and leaves the Brock value in place.
            If Sg > 0 Then MXSGF(IT) = Sg
        Next IT

    End Sub

    ''' <summary>
    ''' Weights each component's JPL2MIX flag by its fraction. A weighted sum above 0.1 switches Eos
    ''' to the three-term path; for example a single flagged component at 0.15 gives JPL2 = 1.
    ''' </summary>
    Private Sub FmxCalcJPL()
        Dim IC As Short
        Sum = 0
        For IC = 1 To JMIXMAX
            Dum1 = JPL2MIX(IC)
            Dum2 = Per(2, IC)
            Sum = Sum + Dum1 * Dum2
        Next IC
        If Sum > 0.1 Then
            JPL2 = 1
            JPL = 2
        Else
            JPL2 = 0
            JPL = 1
        End If
    End Sub
    ''' <summary>
    ''' Mass-based mixture liquid heat capacity: the sum of Per·cp·MW over components, divided by
    ''' the mixture MW, at each of the 11 table temperatures. Actual data is used inside [TMXMIN,
    ''' TMXMAX] inclusive, whereas the other liquid routines use strict bounds.
    ''' </summary>
    Private Sub FmxCalcLcpCalc()
        Dim IT As Short
        Dim IC As Short
        For IT = 1 To 11
            T = DTACT * (IT - 1) + TLACT

            Sum = 0
            For IC = 1 To JMIXMAX
                If (Per(2, IC) > 0) Then
                    If ((T < TMXMIN) Or (T > TMXMAX)) Then
                        Dum = MXLCPRED(IC, IT)
                    Else
                        Dum = MXLCPACT(IC, IT)
                    End If
                    Sum = Sum + Per(2, IC) * Dum * MWMIX(IC)
                End If
            Next IC

            MXLCPF(IT) = Sum / MW
        Next IT
    End Sub
    ''' <summary>
    ''' THI is the pseudo-critical TC, and TLO is the fraction-weighted mean of the component low
    ''' limits; JLST = 0 flags an inverted range. TMXMIN and TMXMAX bound the window where every
    ''' present component has actual data; for example low limits 150 and 200 with criticals 500 and
    ''' 600 give the window 200–500.
    ''' </summary>
    Private Sub FmxCalcLimits()
        Dim IC As Short
        THI = TC
        Dum = 0
        For IC = 1 To JMIXMAX
            Dum = Dum + Per(2, IC) * TLOMIX(IC)
        Next IC
        TLO = Dum
        TLOR = TLO / TC

        JLST = 1
        If (THI < TLO) Then JLST = 0

        TMXMIN = 0
        TMXMAX = 1.0E+06

        For IC = 1 To JMIXMAX
            If (Per(2, IC) > 0) Then
                If (TLOMIX(IC) > TMXMIN) Then TMXMIN = TLOMIX(IC)
                If (TCMIX(IC) < TMXMAX) Then TMXMAX = TCMIX(IC)
            End If
        Next IC
    End Sub
    ''' <summary>
    ''' Order matters: conductivity reads MXLRHACT, and Hakim runs after Brock so it can overwrite
    ''' Brock's specific-gravity values only for three-term mixtures.
    ''' </summary>
    Private Sub FmxCalcLiqPropCalc()
        Call FmxCalcLkCalc()   ' Calculate mix liquid thermal conductivity
        Call FmxCalcLcpCalc()  ' Calculate mix liquid specific heat
        Call FmxCalcLmuCalc()  ' Calculate mix liquid viscosity
        Call FmxCalcBrock()    ' Calculate Brock liquid density at std conditions
        If (JPL2 > 0) Then Call FmxCalcHakim()   ' Calculate HAKIM liquid specific gravity
        Call FmxCalcLrhCalc()  ' Calculate mix liquid density
        Call FmxCalcYfactCalc()    ' Calculate mix Yfact
        Call FmxCalcTbCalc()
    End Sub
    ''' <summary>
    ''' Inside the data window, FI holds volume fractions (mass over density, normalised).
    ''' Conductivity is the double sum of FI·FJ times the harmonic mean of each pair's
    ''' conductivities. Outside the window it falls back to a mass-weighted average of the
    ''' reduced-model values.
    ''' </summary>
    Private Sub FmxCalcLkCalc()
        Dim IT As Short
        Dim IC As Short
        Dim JC As Short
        For it = 1 To 11
            T = DTACT * (IT - 1) + TLACT
            If ((T < TMXMAX) And (T > TMXMIN)) Then
                For IC = 1 To JMIXMAX
                    Sum = 0
                    For JC = 1 To JMIXMAX
                        If (Per(2, JC) > 0) Then
                            Sum = Sum + Per(2, JC) * MWMIX(JC) / MXLRHACT(JC, IT)
                        End If
                    Next JC
                    If (Per(2, IC) > 0) Then
                        FI(IC) = Per(2, IC) * MWMIX(IC) / (MXLRHACT(IC, IT) * Sum)
                    Else
                        FI(IC) = 0
                    End If
                Next IC
                Sum = 0
                For IC = 1 To JMIXMAX
                    For JC = 1 To JMIXMAX
                        If (Per(2, IC) > 0 And Per(2, JC) > 0) Then
                            Sum = Sum + 2 * FI(IC) * FI(JC) / (1 / MXLKACT(IC, IT) + 1 / MXLKACT(JC, IT))
                        End If
                    Next JC
                Next IC
                MXLKF(IT) = Sum
            Else
                Sum = 0
                For IC = 1 To JMIXMAX
                    If (Per(2, IC) > 0) Then
                        Sum = Sum + Per(2, IC) * MXLKRED(IC, IT) * MWMIX(IC)
                    End If
                Next IC
                MXLKF(IT) = Sum / MW
            End If
        Next it
    End Sub
    ''' <summary>
    ''' If any component has a PERMIX of exactly 1, its constants are copied and the routine exits.
    ''' Otherwise pseudo-critical constants are built from the Per(2, ·) fractions with pairwise
    ''' volume combining.
    ''' </summary>
    Private Sub FmxCalcLkCrit()
        Dim IC As Short
        Dim JC As Short
        For IC = 1 To JMIXMAX
            If (PERMIX(IC) = 1) Then

                ZC = ZCMIX(IC)
                VC = VCMIX(IC)
                PC = PCMIX(IC)
                TC = TCMIX(IC)
                OM = OMMIX(IC)
                MW = MWMIX(IC)
                JPL = JPLMIX(IC)
                JPL2 = JPL2MIX(IC)
                Yfact = YFACTMIX(IC)
                Exit Sub


            End If
        Next IC

        'MULTIPLE MIX COMPONENTS CALCULATE CRIT USING BINARY INTERACTION KLINKENBERG
        '1-8-93
        For IC = 1 To JMIXMAX
            ' Each component's critical volume is re-estimated from its acentric factor rather
            ' than taken from VCMIX.
            ZCLK(IC) = 0.2905 - 0.085 * OMMIX(IC)
            VCLK(IC) = ZCLK(IC) * R0 * TCMIX(IC) / PCMIX(IC)
        Next IC
        Sum1 = 0
        Sum2 = 0
        For IC = 1 To JMIXMAX
            For JC = 1 To JMIXMAX
                Dum = VCLK(IC) ^ 0.3333 + VCLK(JC) ^ 0.3333
                Dum1 = Dum ^ 3
                Sum1 = Sum1 + PER(2, IC) * PER(2, JC) * Dum1
                Dum2 = CommonNumbers.Sqrt(TCMIX(IC) * TCMIX(JC))
                Sum2 = Sum2 + PER(2, IC) * PER(2, JC) * Dum1 * Dum2
            Next JC
        Next IC
        ' Dividing by 8 makes the rule exact for a pure fluid, since (v^⅓ + v^⅓)³ = 8v. TC is then
        ' the volume-weighted mean of the geometric-mean pair temperatures.
        VC = Sum1 / 8     '1-4-93
        TC = Sum2 / Sum1     '1-4-93

        Sum1 = 0
        Sum2 = 0


        For IC = 1 To JMIXMAX
            Sum1 = Sum1 + PER(2, IC) * OMMIX(IC)
            Sum2 = Sum2 + PER(2, IC) * MWMIX(IC)
        Next IC
        OM = Sum1
        MW = Sum2
        ZC = 0.2905 - 0.085 * OM
        ' PC follows from ZC and the molar VC before VC is divided by MW to make it per unit mass.
        PC = R0 * ZC * TC / VC
        VC = VC / MW
    End Sub
    ''' <summary>
    ''' Log-mean mixing: viscosity is exp of the fraction-weighted sum of ln μ. For example two
    ''' components at 0.5 each with μ = 1 and 4 give 2. Non-positive component values would break
    ''' the logarithm.
    ''' </summary>
    Private Sub FmxCalcLmuCalc()
        'ADDED MIX LIQUID VISCOSITY 12-9-99
        Dim IT As Short
        Dim IC As Short
        For IT = 1 To 11
            T = DTACT * (IT - 1) + TLACT
            Sum = 0
            For IC = 1 To JMIXMAX
                If (Per(2, IC) > 0) Then
                    If ((T < TMXMAX) And (T > TMXMIN)) Then
                        Dum = MXLMUACT(IC, IT)
                    Else
                        Dum = MXLMURED(IC, IT)
                    End If
                    Sum = Sum + Per(2, IC) * Log(Dum)
                End If
            Next IC
            MXLMUF(IT) = Exp(Sum)
        Next IT
    End Sub
    ''' <summary>
    ''' Assumes additive volumes: mixture density is MW divided by the fraction-weighted sum of
    ''' component molar volumes MW/ρ.
    ''' </summary>
    Private Sub FmxCalcLrhCalc()
        Dim IT As Short
        Dim IC As Short
        For IT = 1 To 11
            T = DTACT * (IT - 1) + TLACT
            Sum = 0
            For IC = 1 To JMIXMAX
                If (Per(2, IC) > 0) Then
                    If ((T < TMXMAX) And (T > TMXMIN)) Then
                        Dum = MXLRHACT(IC, IT)
                    Else
                        Dum = MXLRHRED(IC, IT)
                    End If
                    Sum = Sum + Per(2, IC) * MWMIX(IC) / Dum
                End If
            Next IC
            MXLRHF(IT) = MW / Sum
        Next IT
    End Sub
    ''' <summary>
    ''' Clears the mixture and component tables, fluid numbers and both fraction rows over 11
    ''' temperatures and JMIXMAX components.
    ''' </summary>
    Private Sub FmxCalcSetup()  'Zero out specific gravity and liquid results arrays
        Dim IT As Short
        Dim IC As Short
        For IT = 1 To 11  'Iteration on temperature range
            MXLKF(IT) = 0  'Zero out liq results vectors
            MXLRHF(IT) = 0
            MXLCPF(IT) = 0
            MXLMUF(IT) = 0
            For IC = 1 To JMIXMAX  'iteration on mixture microcomponents
                MLK(IC, IT) = 0   'Zero out liq microcomponent arrays
                MLRH(IC, IT) = 0
                MLCP(IC, IT) = 0
                MLMU(IC, IT) = 0
            Next IC
        Next IT
        For IC = 1 To JMIXMAX  'Ititeration on the microcomponents
            IRS(IC) = 0  'zero out ir numbers
            Per(1, IC) = 0  ' zero out mole fractions
            Per(2, IC) = 0  ' zero out weight factors
        Next IC
    End Sub
    ''' <summary>
    ''' A pure fluid becomes a one-component mixture. IR is read from IRS(1) before the fraction
    ''' arrays are cleared and written back afterwards with both fractions set to 1. MXSGF is zeroed
    ''' because no specific-gravity table applies.
    ''' </summary>
    Private Sub FmxCalcSingle()  'This is for pure components
        Dim IT As Short
        Dim IC As Short
        IR = IRS(1)
        For IT = 1 To 11
            MXLRHF(IT) = LRHS(IT)
            MXLCPF(IT) = LCPS(IT)
            MXLKF(IT) = LKS(IT)
            MXLMUF(IT) = LMUS(IT)
            MXSGF(IT) = 0
            MXPVPF(IT) = PVPS(IT)
            MXCP0F(IT) = CP0S(IT)
            MXH0F(IT) = H0S(IT)
            MXS0F(IT) = S0S(IT)
            MXVMUF(IT) = VMUS(IT)
            MXVKF(IT) = VKS(IT)
        Next IT
        MXNAME = "temporary mixture"
        For IC = 1 To JMIXMAX
            IRS(IC) = 0
            Per(1, IC) = 0
            Per(2, IC) = 0
        Next IC
        IRS(1) = IR
        Per(1, 1) = 1
        Per(2, 1) = 1
    End Sub

End Module

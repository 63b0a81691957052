' Stands in for the steam-property library stmclc32.dll (ASME 1997 steam tables) and the
' CalcASME97Props wrapper the program calls. Liquid water properties are computed from the
' IAPWS-IF97 formulation (region 1 and the region 4 saturation line) and the IAPWS 2008
' viscosity formulation, in the library's English units: psia, deg. R, lbm/ft3, lbm/s-ft.

''' <summary>Declared by callers for a steam-table state; no member is read.</summary>
Public Enum stmcalcThermo
    stmcalcLiquid = 1
    stmcalcVapor = 2
End Enum

Public Module ASME97Steam_Mod

    ' Property codes, as the program's stmcalcPropEnum numbers them.
    Private Const PropPressure = 1, PropTemperature = 2, PropDensity = 4, PropSpecificVolume = 5,
                  PropSaturatedLiquid = 9, PropViscosity = 13, PropSonicVelocity = 16, PropBulkModulus = 18

    Private Const PaPerPsi = 6894.757293168, KgM3PerLbmFt3 = 16.01846337396, LbmFtSPerPaS = 0.6719689751
    Private Const MetersPerFoot = 0.3048, Rgas = 461.526 ' J/kg-K
    Private Const TMinK = 273.15, TMaxK = 623.15, PMaxMPa = 100.0

    ''' <summary>
    ''' Computes Count properties (codes in WantedProps(1..Count), results in Results(1..Count))
    ''' of liquid water from two known properties: pressure and temperature, or one of them with
    ''' the saturated-liquid code (its value is not used) for the state on the saturation line.
    ''' Known values are in psia and deg. R. ReturnValue is 0 on success, 1 for a state outside
    ''' the liquid region or a combination the tables do not cover.
    ''' </summary>
    Public Sub CalcASME97Props(Type1 As Integer, Value1 As Double, Units1 As String, Type2 As Integer, Value2 As Double, Units2 As String,
                               Count As Integer, WantedProps As Integer(), Results As Double(), AllowPhase As Integer, ByRef ReturnValue As Integer)
        Try
            For n = 1 To Count
                Results(n) = StmCalc(Type1, Type2, WantedProps(n), Value1, Value2)
            Next
            ReturnValue = 0
        Catch ex As ArgumentOutOfRangeException
            ReturnValue = 1
        End Try
    End Sub

    ''' <summary>
    ''' The liquid temperature range (deg. R) at a pressure (psia): from the freezing point to the
    ''' saturation temperature, or the saturation temperature alone when PhaseIndex is 1 (saturated).
    ''' </summary>
    Public Sub CalcSteamCalcTempLimits(PhaseIndex As Integer, Pressure As Double, ByRef MaxTemperature As Double, ByRef MinTemperature As Double)
        Dim pMPa = Math.Min(Math.Max(Pressure * PaPerPsi / 1000000.0, SaturationPressure(TMinK)), PMaxMPa)
        Dim tMax = If(pMPa >= SaturationPressure(TMaxK), TMaxK, SaturationTemperature(pMPa))
        MaxTemperature = tMax * 1.8
        MinTemperature = If(PhaseIndex = 1, tMax, TMinK) * 1.8
    End Sub

    ''' <summary>One property (code Wanted) from two known ones (codes Known1, Known2, values Value1, Value2).</summary>
    Public Function StmCalc(ByRef Known1 As Integer, ByRef Known2 As Integer, ByRef Wanted As Integer, ByRef Value1 As Double, ByRef Value2 As Double) As Double
        Dim pMPa = Double.NaN, tK = Double.NaN
        Dim saturated = Known1 = PropSaturatedLiquid OrElse Known2 = PropSaturatedLiquid
        For Each known In {Tuple.Create(Known1, Value1), Tuple.Create(Known2, Value2)}
            Select Case known.Item1
                Case PropPressure : pMPa = known.Item2 * PaPerPsi / 1000000.0
                Case PropTemperature : tK = known.Item2 / 1.8
                Case PropSaturatedLiquid
                Case Else : Throw New ArgumentOutOfRangeException(NameOf(Known1), "Only pressure, temperature and saturated liquid are known inputs.")
            End Select
        Next
        If saturated Then
            If Double.IsNaN(pMPa) = Double.IsNaN(tK) Then Throw New ArgumentOutOfRangeException(NameOf(Known1), "Give pressure or temperature with saturated liquid.")
            If Double.IsNaN(pMPa) Then
                If tK < TMinK OrElse tK > TMaxK Then Throw New ArgumentOutOfRangeException(NameOf(Value1), "Temperature outside the tables.")
                pMPa = SaturationPressure(tK)
            Else
                If pMPa < SaturationPressure(TMinK) OrElse pMPa > SaturationPressure(TMaxK) Then Throw New ArgumentOutOfRangeException(NameOf(Value1), "Pressure outside the tables.")
                tK = SaturationTemperature(pMPa)
            End If
        ElseIf Double.IsNaN(pMPa) OrElse Double.IsNaN(tK) Then
            Throw New ArgumentOutOfRangeException(NameOf(Known1), "Give pressure and temperature.")
        ElseIf tK < TMinK OrElse tK > TMaxK OrElse pMPa > PMaxMPa OrElse pMPa < SaturationPressure(tK) Then
            Throw New ArgumentOutOfRangeException(NameOf(Value1), "The state is not compressed liquid.")
        End If

        Select Case Wanted
            Case PropPressure : Return pMPa * 1000000.0 / PaPerPsi
            Case PropTemperature : Return tK * 1.8
        End Select
        Dim st = Region1(pMPa, tK)
        Select Case Wanted
            Case PropDensity : Return st.Density / KgM3PerLbmFt3
            Case PropSpecificVolume : Return KgM3PerLbmFt3 / st.Density
            Case PropSonicVelocity : Return st.SoundSpeed / MetersPerFoot
            Case PropBulkModulus : Return st.Density * st.SoundSpeed * st.SoundSpeed / PaPerPsi ' isentropic, rho w^2
            Case PropViscosity : Return Viscosity(st.Density, tK) * LbmFtSPerPaS
            Case Else : Throw New ArgumentOutOfRangeException(NameOf(Wanted), "That property is not computed.")
        End Select
    End Function

    ' IAPWS-IF97 region 1: dimensionless Gibbs free energy gamma(pi, tau) = sum n (7.1 - pi)^I (tau - 1.222)^J.
    Private ReadOnly I1 As Integer() = {0, 0, 0, 0, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2, 3, 3, 3, 4, 4, 4, 5, 8, 8, 21, 23, 29, 30, 31, 32}
    Private ReadOnly J1 As Integer() = {-2, -1, 0, 1, 2, 3, 4, 5, -9, -7, -1, 0, 1, 3, -3, 0, 1, 3, 17, -4, 0, 6, -5, -2, 10, -8, -11, -6, -29, -31, -38, -39, -40, -41}
    Private ReadOnly N1 As Double() = {0.14632971213167, -0.84548187169114, -3.756360367204, 3.3855169168385, -0.95791963387872,
        0.15772038513228, -0.016616417199501, 0.00081214629983568, 0.00028319080123804, -0.00060706301565874,
        -0.018990068218419, -0.032529748770505, -0.021841717175414, -0.00005283835796993, -0.00047184321073267,
        -0.00030001780793026, 0.000047661393906987, -0.0000044141845330846, -7.2694996297594E-16, -0.000031679644845054,
        -0.0000028270797985312, -8.5205128120103E-10, -0.0000022425281908, -6.5171222895601E-07, -1.4341729937924E-13,
        -4.0516996860117E-07, -1.2734301741641E-09, -1.7424871230634E-10, -6.8762131295531E-19, 1.4478307828521E-20,
        2.6335781662795E-23, -1.1947622640071E-23, 1.8228094581404E-24, -9.3537087292458E-26}

    Private Structure LiquidState
        Public Density As Double    ' kg/m3
        Public SoundSpeed As Double ' m/s
    End Structure

    Private Function Region1(pMPa As Double, tK As Double) As LiquidState
        Dim pi = pMPa / 16.53, tau = 1386.0 / tK
        Dim gp = 0.0, gpp = 0.0, gtt = 0.0, gpt = 0.0
        For k = 0 To N1.Length - 1
            Dim a = 7.1 - pi, b = tau - 1.222
            Dim i = I1(k), j = J1(k), n = N1(k)
            gp += -n * i * a ^ (i - 1) * b ^ j
            gpp += n * i * (i - 1) * a ^ (i - 2) * b ^ j
            gtt += n * a ^ i * j * (j - 1) * b ^ (j - 2)
            gpt += -n * i * a ^ (i - 1) * j * b ^ (j - 1)
        Next
        Dim st As LiquidState
        st.Density = 1 / (Rgas * tK * pi * gp / (pMPa * 1000000.0))
        st.SoundSpeed = Math.Sqrt(Rgas * tK * gp * gp / ((gp - tau * gpt) ^ 2 / (tau * tau * gtt) - gpp))
        Return st
    End Function

    ' IAPWS-IF97 region 4: the saturation line.
    Private ReadOnly N4 As Double() = {0, 1167.0521452767, -724213.16703206, -17.073846940092, 12020.82470247, -3232555.0322333,
        14.91510861353, -4823.2657361591, 405113.40542057, -0.23855557567849, 650.17534844798}

    Private Function SaturationPressure(tK As Double) As Double
        Dim v = tK + N4(9) / (tK - N4(10))
        Dim a = v * v + N4(1) * v + N4(2), b = N4(3) * v * v + N4(4) * v + N4(5), c = N4(6) * v * v + N4(7) * v + N4(8)
        Return (2 * c / (-b + Math.Sqrt(b * b - 4 * a * c))) ^ 4
    End Function

    Private Function SaturationTemperature(pMPa As Double) As Double
        Dim beta = pMPa ^ 0.25
        Dim e = beta * beta + N4(3) * beta + N4(6), f = N4(1) * beta * beta + N4(4) * beta + N4(7), g = N4(2) * beta * beta + N4(5) * beta + N4(8)
        Dim d = 2 * g / (-f - Math.Sqrt(f * f - 4 * e * g))
        Return (N4(10) + d - Math.Sqrt((N4(10) + d) ^ 2 - 4 * (N4(9) + N4(10) * d))) / 2
    End Function

    ' IAPWS 2008 viscosity, mu = mu0(T) mu1(T, rho), Pa-s; the critical enhancement is 1 away from the critical point.
    Private ReadOnly H0 As Double() = {1.67752, 2.20462, 0.6366564, -0.241605}
    Private ReadOnly H1 As Double(,) = {
        {0.520094, 0.222531, -0.281378, 0.161913, -0.0325372, 0, 0},
        {0.0850895, 0.999115, -0.906851, 0.257399, 0, 0, 0},
        {-1.08374, 1.88797, -0.772479, 0, 0, 0, 0},
        {-0.289555, 1.26613, -0.489837, 0, 0.0698452, 0, -0.00435673},
        {0, 0, -0.25704, 0, 0, 0.00872102, 0},
        {0, 0.120573, 0, 0, 0, 0, -0.000593264}}

    Private Function Viscosity(density As Double, tK As Double) As Double
        Dim t = tK / 647.096, d = density / 322.0
        Dim s0 = 0.0
        For i = 0 To 3
            s0 += H0(i) / t ^ i
        Next
        Dim s1 = 0.0
        For i = 0 To 5
            For j = 0 To 6
                s1 += H1(i, j) * (1 / t - 1) ^ i * (d - 1) ^ j
            Next
        Next
        Return 100 * Math.Sqrt(t) / s0 * Math.Exp(d * s1) * 0.000001
    End Function

End Module

Option Explicit On

''' <summary>
''' Loss coefficients of the legs of a tee or wye for the tee solver (SolveMod.TeeStraightLoss,
''' TeeAreaChangeLoss, TeeStraightLossRounded, WyeLoss). The solver builds each leg's K from
''' Idelchik's momentum formulas for converging and dividing wyes and takes from here the
''' empirical coefficients that go with them (A, A', tau, K'), all referred to the velocity head
''' of the combined-flow leg, in terms of the branch's share of the flow q = Qb/Qc, the area
''' ratios Fb/Fc, Fs/Fc and the branch angle in degrees (0 to 90). The three-way splits (all flow
''' in or out through the branch) use Miller's tee data.
''' </summary>
Friend Module TeeWye_Mod

    ''' <summary>
    ''' Piecewise straight line through (Xs(i), Ys(i)); held at the end values outside.
    ''' </summary>
    Private Function TableValue(ByVal X As Double, ByVal Xs() As Double, ByVal Ys() As Double) As Double
        If X <= Xs(0) Then Return Ys(0)
        For i As Integer = 1 To Xs.Length - 1
            If X <= Xs(i) Then Return CommonNumbers.Interpolate_Y(X, Xs(i - 1), Xs(i), Ys(i - 1), Ys(i))
        Next
        Return Ys(Ys.Length - 1)
    End Function

    ''' <summary>
    ''' Idelchik, converging wye Fs + Fb > Fc, Fs = Fc: the factor A on the branch formula
    ''' A [1 + (q Fc/Fb)^2 - 2 (1 - q)^2 - 2 (Fc/Fb) q^2 cos(alpha)]. A is 1 for a branch of up to
    ''' 0.35 of the common area; above that it is 0.9 (1 - q) up to q = 0.4 and 0.55 beyond.
    ''' </summary>
    Friend Function A_Tee(ByVal FlowRatio As Single, ByVal AreaRatio As Single) As Single
        If AreaRatio <= 0.35 Then Return 1.0!
        If FlowRatio <= 0.4 Then Return CSng(0.9 * (1.0 - FlowRatio))
        Return 0.55!
    End Function

    ''' <summary>
    ''' Idelchik, dividing wye Fs + Fb > Fc, Fs = Fc: the factor A' on the branch formula
    ''' A' [1 + (wb/wc)^2 - 2 (wb/wc) cos(alpha)]. A' is 1 up to 60 degrees. For the 90 degree tee it
    ''' is 1.1 - 0.7 q up to q = 0.4 and 0.85 beyond for a branch of up to 0.35 of the common area,
    ''' else 1 - 0.65 q up to q = 0.6 and 0.6 beyond. Between 60 and 90 degrees it runs straight
    ''' from the one to the other, as the solver blends the converging run loss.
    ''' </summary>
    Friend Function APrime(ByVal FlowRatio As Single, ByVal AreaRatio As Single, ByVal Angle As Single) As Single
        Dim A90 As Double
        If Angle <= 60 Then Return 1.0!
        If AreaRatio <= 0.35 Then
            A90 = If(FlowRatio <= 0.4, 1.1 - 0.7 * FlowRatio, 0.85)
        Else
            A90 = If(FlowRatio <= 0.6, 1.0 - 0.65 * FlowRatio, 0.6)
        End If
        If Angle >= 90 Then Return CSng(A90)
        Return CSng(CommonNumbers.Interpolate_Y(Angle, 60.0, 90.0, 1.0, A90))
    End Function

    ''' <summary>
    ''' Idelchik, dividing wye Fs + Fb > Fc, Fs = Fc: tau_s of the straight passage loss
    ''' tau_s q^2. It is 0.4 for a branch of up to 0.4 of the common area; for a larger branch it is
    ''' 2 (2q - 1) up to q = 0.5 and 0.3 (2q - 1) beyond (both nil at q = 0.5; negative below,
    ''' where the slowed run regains pressure).
    ''' </summary>
    Friend Function TAU(ByVal FlowRatio As Single, ByVal AreaRatio As Single) As Single
        If AreaRatio <= 0.4 Then Return 0.4!
        If FlowRatio <= 0.5 Then Return CSng(2.0 * (2.0 * FlowRatio - 1.0))
        Return CSng(0.3 * (2.0 * FlowRatio - 1.0))
    End Function

    ''' <summary>
    ''' Idelchik, dividing wye Fs + Fb = Fc: K' of the branch loss
    ''' 1 + (wb/wc)^2 - 2 (wb/wc) cos(alpha) - K' (wb/wc)^2, tabulated as 0.04, 0.16, 0.36, 0.64
    ''' and 1.0 at 15, 30, 45, 60 and 90 degrees, that is (alpha/75)^2 up to 60 degrees; straight
    ''' between 60 and 90. At 90 degrees the branch takes the common leg's static pressure and
    ''' loses its whole velocity head (K = 1).
    ''' </summary>
    Friend Function KsPrime(ByVal Angle As Single) As Single
        If Angle <= 60 Then Return CSng((Angle / 75.0) ^ 2)
        If Angle >= 90 Then Return 1.0!
        Return CSng(CommonNumbers.Interpolate_Y(Angle, 60.0, 90.0, 0.64, 1.0))
    End Function

    ' Idelchik's corrections K'b (branch) and K's (straight passage) to the momentum formulas of
    ' the converging wye, against the branch angle and Fb/Fc. Both are nil for the shallow wyes;
    ' K's is 0.05 for a branch of up to 0.2 of the common area and 0.14 from 0.3 on at 45 degrees
    ' only, and K'b grows with the branch area from 60 degrees on (0.1 at Fb/Fc = 0.4, 0.2 at 0.6,
    ' 0.25 from 0.8 on). Straight between the tabulated angles and areas.
    ''' <summary>
    ''' K'b of the converging branch loss
    ''' 1 + (q Fc/Fb)^2 - 2 (Fc/Fs)(1 - q)^2 - 2 (Fc/Fb) q^2 cos(alpha) + K'b.
    ''' </summary>
    Friend Function Kss(ByVal AreaRatio As Single, ByVal Angle As Single) As Single
        Dim K60 As Double = TableValue(AreaRatio, {0.2, 0.4, 0.6, 0.8}, {0.0, 0.1, 0.2, 0.25})
        Return CSng(TableValue(Angle, {45.0, 60.0}, {0.0, K60}))
    End Function

    ''' <summary>
    ''' K's of the converging straight passage loss
    ''' 1 + (Fc/Fs)^2 (1 - q)^2 - 2 (Fc/Fs)(1 - q)^2 - 2 (Fc/Fb) q^2 cos(alpha) + K's.
    ''' </summary>
    Friend Function KsDPrime(ByVal AreaRatio As Single, ByVal Angle As Single) As Single
        Dim K45 As Double = TableValue(AreaRatio, {0.2, 0.3}, {0.05, 0.14})
        Return CSng(TableValue(Angle, {30.0, 45.0, 60.0}, {0.0, K45, 0.0}))
    End Function

    ''' <summary>
    ''' Idelchik, dividing wye Fs + Fb = Fc: straight passage loss 0.4 (1 - ws/wc)^2, with
    ''' ws/wc = (Qs/Qc)/(Fs/Fc); for Fs = Fc it is the 0.4 q^2 of the small-branch tee. The
    ''' straight leg's loss does not depend on the branch angle in this form.
    ''' </summary>
    Friend Function K_DivergingAreaChange(ByVal FlowRatio As Single, ByVal AreaRatio As Single, ByVal Angle As Single) As Single
        If AreaRatio <= 0 Then Return 0.0!
        Return CSng(0.4 * (1.0 - FlowRatio / AreaRatio) ^ 2)
    End Function

    ''' <summary>
    ''' K of one run leg of a 90 degree tee whose branch carries all the flow, on the branch's
    ''' velocity head, against that leg's share of the branch flow Q/Qbranch (0 to 1). FlowCase:
    ''' 1 flow dividing from the branch into both runs, 3 both runs combining into the branch
    ''' (sharp-edged tee); 2 and 4 the same for the rounded tee.
    ''' Miller gives these only as curves. They are represented here by quadratics of the shape
    ''' of the symmetrical 90 degree tee correlations: dividing 1 + 0.3 q^2 (1 with no flow, 1.3
    ''' with all of it); combining 2 - 3 q + 3 q^2, the momentum balance of two colliding streams
    ''' (1.25 at an even split, 2 with all flow from one side). The rounded tee takes 0.7 of the
    ''' sharp tee's value, the share by which rounding the corner lowers the branch losses.
    ''' </summary>
    Friend Function MillerTeeBranchFlow(ByVal FlowCase As Integer, ByVal FlowRatio As Double) As Single
        Dim q As Double = Math.Abs(FlowRatio)
        Dim K As Double
        ' A zero branch flow gives 0/0 or x/0 here; the caller then multiplies by zero.
        If Double.IsNaN(q) Then q = 0.0
        If q > 1.0 Then q = 1.0
        If FlowCase = 1 Or FlowCase = 2 Then
            K = 1.0 + 0.3 * q * q
        Else
            K = 2.0 - 3.0 * q + 3.0 * q * q
        End If
        If FlowCase = 2 Or FlowCase = 4 Then K *= 0.7
        Return CSng(K)
    End Function

End Module

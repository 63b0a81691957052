Option Strict Off
Option Explicit On

Partial Friend Module CommonNumbers

    ''' <summary>
    ''' Real roots of A x² + B x + C = 0 in Root1 and Root2, their number in NumRoots (0, 1 when
    ''' A is 0, or 2; a double root is given twice).
    ''' </summary>
    Friend Sub QUADRATIC(ByVal A As Double, ByVal B As Double, ByVal C As Double, ByRef Root1 As Double, ByRef Root2 As Double, ByRef NumRoots As Integer)
        NumRoots = 0
        If A = 0 Then
            If B <> 0 Then Root1 = -C / B : NumRoots = 1
            Exit Sub
        End If
        Dim Disc As Double = B * B - 4 * A * C
        If Disc < 0 Then Exit Sub
        'the sum is taken with B's sign, so no two near equal numbers are subtracted
        Dim q As Double = -0.5 * (B + If(B < 0, -1, 1) * Math.Sqrt(Disc))
        If q = 0 Then
            Root1 = 0 : Root2 = 0
        Else
            Root1 = q / A : Root2 = C / q
        End If
        NumRoots = 2
    End Sub

    ''' <summary>Slope of the polynomial C(0) + C(1)*X + ... + C(Order)*X^Order at X.</summary>
    Friend Function GetPolyFirstDerivative(ByVal X As Double, ByVal C As Single(), ByVal Order As Integer) As Double
        Return PolySlope(C, Order, X)
    End Function

    ''' <summary>
    ''' Looks for a real root of the polynomial other than Root (positive only when Sign is 1,
    ''' negative only when it is -1); the largest one found goes to OtherRoot. Returns a
    ''' Common_Mod.rootEnum code: rootNone when there is no other root.
    ''' </summary>
    Friend Function FindAnotherRoot(ByVal C As Single(), ByVal Order As Integer, ByVal Root As Double, ByRef OtherRoot As Single, ByVal Sign As Integer) As Integer
        Dim Imaginary As Boolean
        Dim Others As New List(Of Double)
        For Each r As Double In RealRoots(C, Order, Imaginary)
            If Math.Abs(r - Root) <= 0.00001 * Math.Max(1, Math.Abs(Root)) Then Continue For
            If (Sign > 0 AndAlso r < 0) OrElse (Sign < 0 AndAlso r > 0) Then Continue For
            Others.Add(r)
        Next
        If Others.Count = 0 Then Return Common_Mod.rootEnum.rootNone
        OtherRoot = CSng(Others.Max())
        Return If(Others.Count > 1, Common_Mod.rootEnum.RootMultiple, Common_Mod.rootEnum.RootUnique)
    End Function

    ''' <summary>
    ''' Whether a curve fit has data: any of its NumConstants constants (from C(0)) is not zero.
    ''' </summary>
    Friend Function PolyDataExists(ByVal NumConstants As Integer, ByVal C As Array) As Boolean
        If C Is Nothing Then Return False
        For i As Integer = 0 To Math.Min(NumConstants - 1, C.GetUpperBound(0))
            If CDbl(C.GetValue(i)) <> 0 Then Return True
        Next
        Return False
    End Function

End Module

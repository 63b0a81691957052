Option Strict Off
Option Explicit On

' Real roots of polynomials for the solver.
Friend Module PolynomialRoot_Mod

    ''' <summary>
    ''' The real roots of A·x³ + B·x² + C·x + D = 0, in Root1 to Root3 (ascending); NumRoots is how
    ''' many there are (repeated roots once). A zero A solves the quadratic, or the line.
    ''' </summary>
    Friend Sub CUBIC(ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double,
                     ByRef Root1 As Double, ByRef Root2 As Double, ByRef Root3 As Double, ByRef NumRoots As Integer)
        Dim R As New List(Of Double)
        If A = 0 Then
            If B = 0 Then
                If C <> 0 Then R.Add(-D / C)
            Else
                Dim Disc As Double = C * C - 4 * B * D
                If Disc = 0 Then
                    R.Add(-C / (2 * B))
                ElseIf Disc > 0 Then
                    R.Add((-C - Math.Sqrt(Disc)) / (2 * B)) : R.Add((-C + Math.Sqrt(Disc)) / (2 * B))
                End If
            End If
        Else
            ' Depressed cubic t³ + p·t + q = 0 with x = t - b/3.
            Dim bb As Double = B / A, cc As Double = C / A, dd As Double = D / A
            Dim p As Double = cc - bb * bb / 3, q As Double = 2 * bb ^ 3 / 27 - bb * cc / 3 + dd
            Dim Shift As Double = -bb / 3
            Dim Disc As Double = (q / 2) ^ 2 + (p / 3) ^ 3
            If Math.Abs(p) < 1.0E-300 AndAlso Math.Abs(q) < 1.0E-300 Then
                R.Add(Shift)
            ElseIf Disc > 0 Then
                Dim S As Double = Math.Sqrt(Disc)
                R.Add(Math.Sign(-q / 2 + S) * Math.Abs(-q / 2 + S) ^ (1 / 3) + Math.Sign(-q / 2 - S) * Math.Abs(-q / 2 - S) ^ (1 / 3) + Shift)
            ElseIf Disc = 0 Then
                Dim U As Double = Math.Sign(-q / 2) * Math.Abs(q / 2) ^ (1 / 3)
                R.Add(2 * U + Shift) : R.Add(-U + Shift)
            Else
                Dim M As Double = 2 * Math.Sqrt(-p / 3)
                Dim Theta As Double = Math.Acos(Math.Max(-1, Math.Min(1, 3 * q / (p * M)))) / 3
                For K As Integer = 0 To 2
                    R.Add(M * Math.Cos(Theta - 2 * Math.PI * K / 3) + Shift)
                Next
            End If
        End If
        R.Sort()
        NumRoots = R.Count
        Root1 = If(R.Count > 0, R(0), 0) : Root2 = If(R.Count > 1, R(1), 0) : Root3 = If(R.Count > 2, R(2), 0)
    End Sub

End Module

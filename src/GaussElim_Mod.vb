''' <summary>
''' Solution of the linear system B * X = A of the pressure solver. B (1 to N, 1 to N) and A
''' (1 to N) are used from index 1; the solution X replaces A. N is handed back unchanged.
''' </summary>
Friend Module GaussElim_Mod

    ''' <summary>The matrix methods a model can choose (Matrix Method of the solution control).</summary>
    Friend Enum solverbicgEnum
        solverbicgGAUSSStandard = 0
        solverbicgLDUDecomp = 1
        solverbicgGaussElim = 2
    End Enum

    Friend Function GetMatrixMethodText(ByVal MatrixMethod As Integer) As String
        Select Case MatrixMethod
            Case solverbicgEnum.solverbicgLDUDecomp : Return "LU Decomposition"
            Case solverbicgEnum.solverbicgGaussElim : Return "Gaussian Elimination with Pivoting"
            Case Else : Return "Standard Gaussian Elimination"
        End Select
    End Function

    ''' <summary>Gaussian elimination without row exchanges (a zero pivot leaves its unknown 0).</summary>
    Friend Sub GaussElimStandard(ByVal B(,) As Double, ByVal A() As Double, ByRef N As Integer)
        Eliminate(B, A, N, False)
    End Sub

    ''' <summary>Gaussian elimination with partial pivoting.</summary>
    Friend Sub GaussElimWithPivoting(ByVal B(,) As Double, ByVal A() As Double, ByRef N As Integer)
        Eliminate(B, A, N, True)
    End Sub

    ''' <summary>Doolittle LU decomposition of B in place, then forward and back substitution.</summary>
    Friend Sub LUD(ByVal B(,) As Double, ByVal A() As Double, ByRef N As Integer)
        For k As Integer = 1 To N
            For j As Integer = k To N
                Dim Sum As Double = B(k, j)
                For m As Integer = 1 To k - 1
                    Sum -= B(k, m) * B(m, j)
                Next
                B(k, j) = Sum
            Next
            For i As Integer = k + 1 To N
                Dim Sum As Double = B(i, k)
                For m As Integer = 1 To k - 1
                    Sum -= B(i, m) * B(m, k)
                Next
                B(i, k) = If(B(k, k) <> 0, Sum / B(k, k), 0)
            Next
        Next
        For i As Integer = 2 To N
            For m As Integer = 1 To i - 1
                A(i) -= B(i, m) * A(m)
            Next
        Next
        BackSubstitute(B, A, N)
    End Sub

    Private Sub Eliminate(ByVal B(,) As Double, ByVal A() As Double, ByVal N As Integer, ByVal Pivoting As Boolean)
        For k As Integer = 1 To N - 1
            If Pivoting Then
                Dim Pivot As Integer = k
                For i As Integer = k + 1 To N
                    If Math.Abs(B(i, k)) > Math.Abs(B(Pivot, k)) Then Pivot = i
                Next
                If Pivot <> k Then
                    For j As Integer = k To N
                        Dim Temp As Double = B(k, j) : B(k, j) = B(Pivot, j) : B(Pivot, j) = Temp
                    Next
                    Dim TempA As Double = A(k) : A(k) = A(Pivot) : A(Pivot) = TempA
                End If
            End If
            If B(k, k) = 0 Then Continue For
            For i As Integer = k + 1 To N
                If B(i, k) = 0 Then Continue For
                Dim Factor As Double = B(i, k) / B(k, k)
                For j As Integer = k To N
                    B(i, j) -= Factor * B(k, j)
                Next
                A(i) -= Factor * A(k)
            Next
        Next
        BackSubstitute(B, A, N)
    End Sub

    Private Sub BackSubstitute(ByVal B(,) As Double, ByVal A() As Double, ByVal N As Integer)
        For i As Integer = N To 1 Step -1
            Dim Sum As Double = A(i)
            For j As Integer = i + 1 To N
                Sum -= B(i, j) * A(j)
            Next
            A(i) = If(B(i, i) <> 0, Sum / B(i, i), 0)
        Next
    End Sub

End Module

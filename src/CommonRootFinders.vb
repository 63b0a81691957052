''' <summary>
''' Root finders driven by the caller: the caller asks for the next value to try, evaluates
''' its function there and hands the result back, until the finder reports that it is done.
''' </summary>
Friend Module CommonRootFinders

    Friend Enum RootFinderErrorEnum
        None = 0
        IterationLimit = 1
        NoConvergence = 2
    End Enum

    ''' <summary>
    ''' Newton's method kept inside the bracket Lower to Upper: a step that leaves the bracket,
    ''' or a flat slope, is replaced by bisection of the bracket that the signs found so far
    ''' allow. A failed evaluation halves the way back to the last good value. Done when the
    ''' residual or the step falls to Tolerance.
    ''' </summary>
    Friend Class NewtonBracketed
        Private Lower, Upper, X, Tolerance As Double
        Private LastGood As Double = Double.NaN
        Private ReadOnly MaxIterations As Integer
        Private Iterations As Integer
        Private Converged As Boolean
        Private NegativeAt As Double = Double.NaN, PositiveAt As Double = Double.NaN

        Friend Sub New(ByVal Lower As Double, ByVal Upper As Double, ByVal Initial As Double, ByVal MaxIterations As Integer, ByVal Tolerance As Double)
            Me.Lower = Math.Min(Lower, Upper)
            Me.Upper = Math.Max(Lower, Upper)
            X = Math.Max(Me.Lower, Math.Min(Me.Upper, Initial))
            Me.MaxIterations = MaxIterations
            Me.Tolerance = Math.Abs(Tolerance)
        End Sub

        ''' <summary>The value to evaluate next; Bisect asks for the middle of the bracket.</summary>
        Friend Function GetNextEvaluation(ByVal Bisect As Boolean) As Double
            If Bisect Then X = BracketMiddle()
            Return X
        End Function

        Private Function BracketMiddle() As Double
            If Not Double.IsNaN(NegativeAt) AndAlso Not Double.IsNaN(PositiveAt) Then Return (NegativeAt + PositiveAt) / 2
            Return (Lower + Upper) / 2
        End Function

        Friend Sub AddEvaluation(ByVal At As Double, ByVal Value As Double, ByVal Slope As Double)
            Iterations += 1
            LastGood = At
            If Math.Abs(Value) <= Tolerance Then Converged = True : Exit Sub
            If Value < 0 Then NegativeAt = At Else PositiveAt = At
            Dim Low As Double = Lower, High As Double = Upper
            If Not Double.IsNaN(NegativeAt) AndAlso Not Double.IsNaN(PositiveAt) Then
                Low = Math.Min(NegativeAt, PositiveAt) : High = Math.Max(NegativeAt, PositiveAt)
            End If
            Dim NextX As Double = If(Slope <> 0, At - Value / Slope, Double.NaN)
            If Double.IsNaN(NextX) OrElse Double.IsInfinity(NextX) OrElse NextX < Low OrElse NextX > High Then NextX = (Low + High) / 2
            If Math.Abs(NextX - At) <= Tolerance * Math.Max(1, Math.Abs(At)) Then Converged = True
            X = NextX
        End Sub

        Friend Sub AddErroredEvaluation(ByVal At As Double)
            Iterations += 1
            X = If(Double.IsNaN(LastGood), (At + BracketMiddle()) / 2, (At + LastGood) / 2)
        End Sub

        ''' <summary>True when the root is found (ErrorCode None) or the finder gives up.</summary>
        Friend Function IterationComplete(ByRef ErrorCode As RootFinderErrorEnum) As Boolean
            If Converged Then ErrorCode = RootFinderErrorEnum.None : Return True
            If Iterations >= MaxIterations Then ErrorCode = RootFinderErrorEnum.IterationLimit : Return True
            If Upper - Lower <= 0 Then ErrorCode = RootFinderErrorEnum.NoConvergence : Return True
            Return False
        End Function
    End Class

End Module

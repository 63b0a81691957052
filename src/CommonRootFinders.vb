''' <summary>
''' Root finders driven by the caller: the caller asks for the next value to try, evaluates
''' its function there and hands the result back, until the finder reports that it is done.
''' </summary>
Friend Module CommonRootFinders

    Friend Enum RootFinderErrorEnum
        None = 0
        rfeSuccess = 0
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

        ''' <summary>
        ''' The bracket and the first guess may come in any order: the smallest and largest of
        ''' the three values bound the root and the middle one is tried first.
        ''' </summary>
        Friend Sub New(ByVal Value1 As Double, ByVal Value2 As Double, ByVal Value3 As Double, ByVal MaxIterations As Integer, ByVal Tolerance As Double)
            Dim Sorted() As Double = {Value1, Value2, Value3}
            Array.Sort(Sorted)
            Lower = Sorted(0) : X = Sorted(1) : Upper = Sorted(2)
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

    ''' <summary>
    ''' A root search that first looks for a change of sign, then closes in on the root by
    ''' bisection or by false position (Illinois). Points whose evaluation failed are stepped
    ''' back from. Done when the residual or the bracket falls to Tolerance.
    ''' </summary>
    Friend MustInherit Class BracketingRootFinder
        Protected Lower, Upper, Tolerance As Double
        Protected ReadOnly MaxIterations As Integer
        Protected UseBisection As Boolean
        Protected NextX As Double
        Protected ReadOnly SearchPoints As New Queue(Of Double)
        Private Iterations As Integer
        Private Converged, Failed As Boolean
        Private NegativeAt As Double = Double.NaN, PositiveAt As Double = Double.NaN
        Private NegativeValue, PositiveValue As Double
        Private SameSideCount As Integer, LastSide As Integer
        Private LastGood As Double = Double.NaN

        Protected Sub New(ByVal Lower As Double, ByVal Upper As Double, ByVal MaxIterations As Integer, ByVal Tolerance As Double)
            Me.Lower = Math.Min(Lower, Upper)
            Me.Upper = Math.Max(Lower, Upper)
            Me.MaxIterations = MaxIterations
            Me.Tolerance = Math.Abs(Tolerance)
        End Sub

        Friend Function GetNextEvaluation(Optional ByVal Bisect As Boolean = False) As Double
            If Bisect AndAlso Bracketed() Then NextX = (NegativeAt + PositiveAt) / 2
            Return NextX
        End Function

        Private Function Bracketed() As Boolean
            Return Not Double.IsNaN(NegativeAt) AndAlso Not Double.IsNaN(PositiveAt)
        End Function

        Private Sub NextSearchPoint()
            Do While SearchPoints.Count > 0
                Dim Candidate As Double = Math.Max(Lower, Math.Min(Upper, SearchPoints.Dequeue))
                If Candidate <> NegativeAt AndAlso Candidate <> PositiveAt AndAlso Candidate <> LastGood Then NextX = Candidate : Exit Sub
            Loop
            Failed = True
        End Sub

        Friend Sub AddEvaluation(ByVal At As Double, ByVal Value As Double)
            Iterations += 1
            LastGood = At
            If Math.Abs(Value) <= Tolerance Then Converged = True : Exit Sub
            Dim Side As Integer = If(Value < 0, -1, 1)
            If Side < 0 Then NegativeAt = At : NegativeValue = Value Else PositiveAt = At : PositiveValue = Value
            If Not Bracketed() Then NextSearchPoint() : Exit Sub
            If Math.Abs(PositiveAt - NegativeAt) <= Tolerance * Math.Max(1, Math.Abs(At)) Then Converged = True : Exit Sub
            SameSideCount = If(Side = LastSide, SameSideCount + 1, 0)
            LastSide = Side
            If UseBisection Then
                NextX = (NegativeAt + PositiveAt) / 2
            Else
                ' Illinois: halve the value kept at the end that has not moved twice running
                Dim FNeg As Double = NegativeValue, FPos As Double = PositiveValue
                If SameSideCount > 0 Then
                    If Side < 0 Then FPos /= 2 ^ SameSideCount Else FNeg /= 2 ^ SameSideCount
                End If
                NextX = NegativeAt - FNeg * (PositiveAt - NegativeAt) / (FPos - FNeg)
                If Double.IsNaN(NextX) OrElse NextX <= Math.Min(NegativeAt, PositiveAt) OrElse NextX >= Math.Max(NegativeAt, PositiveAt) Then NextX = (NegativeAt + PositiveAt) / 2
            End If
        End Sub

        Friend Sub AddErroredEvaluation(ByVal At As Double)
            Iterations += 1
            If Bracketed() Then
                NextX = (At + If(Math.Abs(At - NegativeAt) < Math.Abs(At - PositiveAt), PositiveAt, NegativeAt)) / 2
            ElseIf Not Double.IsNaN(LastGood) AndAlso SearchPoints.Count = 0 Then
                NextX = (At + LastGood) / 2
            Else
                NextSearchPoint()
            End If
        End Sub

        ''' <summary>True when the root is found (ErrorCode rfeSuccess) or the search gives up.</summary>
        Friend Function IterationComplete(ByRef ErrorCode As RootFinderErrorEnum) As Boolean
            If Converged Then ErrorCode = RootFinderErrorEnum.rfeSuccess : Return True
            If Failed Then ErrorCode = RootFinderErrorEnum.NoConvergence : Return True
            If Iterations >= MaxIterations Then ErrorCode = RootFinderErrorEnum.IterationLimit : Return True
            Return False
        End Function
    End Class

    ''' <summary>Bisection between Lower and Upper, which are tried first.</summary>
    Friend Class Bisection
        Inherits BracketingRootFinder

        Friend Sub New(ByVal Lower As Double, ByVal Upper As Double, ByVal MaxIterations As Integer, ByVal Tolerance As Double)
            MyBase.New(Lower, Upper, MaxIterations, Tolerance)
            UseBisection = True
            NextX = Me.Lower
            SearchPoints.Enqueue(Me.Upper)
        End Sub
    End Class

    ''' <summary>
    ''' A search from Guess for a change of sign within Lower to Upper, then false position.
    ''' The search first takes SearchSteps fine steps of FineStep times the range on each side
    ''' (upwards only for SearchDirection 1, downwards only for -1), then coarse steps of
    ''' CoarseStep times the range out to the limits. ShowErrors logs a failed search.
    ''' </summary>
    Friend Class Brent
        Inherits BracketingRootFinder
        Private ReadOnly ShowErrors As Boolean

        Friend Sub New(ByVal Guess As Double, ByVal CoarseStep As Double, ByVal FineStep As Double, ByVal Lower As Double, ByVal Upper As Double,
                       ByVal MaxIterations As Integer, ByVal Tolerance As Double, ByVal ShowErrors As Boolean,
                       Optional ByVal SearchSteps As Integer = 5, Optional ByVal SearchDirection As Integer = 0)
            MyBase.New(Lower, Upper, MaxIterations, Tolerance)
            Me.ShowErrors = ShowErrors
            NextX = Math.Max(Me.Lower, Math.Min(Me.Upper, Guess))
            Dim Range As Double = Me.Upper - Me.Lower
            If Double.IsInfinity(Range) OrElse Range <= 0 Then Range = Math.Max(1, Math.Abs(Guess))
            For k As Integer = 1 To Math.Max(0, SearchSteps)
                If SearchDirection >= 0 Then SearchPoints.Enqueue(NextX + k * FineStep * Range)
                If SearchDirection <= 0 Then SearchPoints.Enqueue(NextX - k * FineStep * Range)
            Next
            Dim Coarse As Double = Math.Max(Math.Abs(CoarseStep), 0.01) * Range
            For k As Integer = 1 To CInt(Math.Ceiling(Range / Coarse))
                If SearchDirection >= 0 Then SearchPoints.Enqueue(NextX + k * Coarse)
                If SearchDirection <= 0 Then SearchPoints.Enqueue(NextX - k * Coarse)
            Next
            SearchPoints.Enqueue(Me.Lower)
            SearchPoints.Enqueue(Me.Upper)
        End Sub

        Friend Shadows Function IterationComplete(ByRef ErrorCode As RootFinderErrorEnum) As Boolean
            Dim Finished As Boolean = MyBase.IterationComplete(ErrorCode)
            If Finished AndAlso ErrorCode <> RootFinderErrorEnum.rfeSuccess AndAlso ShowErrors Then CommonFiles.WriteLog("Root search failed: " & ErrorCode.ToString)
            Return Finished
        End Function
    End Class

End Module

Option Strict Off
Option Explicit On

Imports System.Math

''' <summary>
''' Root finders driven by their caller. The caller asks GetNextEvaluation for a trial x, works out
''' y = f(x) there and hands it back with AddEvaluation (AddErroredEvaluation when f cannot be
''' evaluated at x), and loops until IterationComplete. The last trial x is the answer; the status
''' says whether it converged (rfeSuccess, also called None) or why it stopped.
''' </summary>
Namespace CommonRootFinders

    Friend Enum RootFinderErrorEnum
        rfeSuccess = 0
        None = 0
        rfeMaxIterations = 1    ' the iteration limit came first
        rfeNotBracketed = 2     ' f has the same sign all through the bounds
        rfeEvaluationError = 3  ' too many trial points in a row could not be evaluated
    End Enum

    Friend MustInherit Class RootFinderBase
        Protected mLower, mUpper, mTol As Double
        Protected mNextX As Double
        Private mMaxIter, mMaxErrors, mCount, mErrors As Integer
        Private mHaveGood As Boolean, mGoodX As Double
        Private mDone As Boolean, mStatus As RootFinderErrorEnum, mShowMsg As Boolean

        Protected Sub New(ByVal lower As Double, ByVal upper As Double, ByVal maxIter As Integer, ByVal tol As Double, ByVal maxErrors As Integer, ByVal showMsg As Boolean)
            mLower = Min(lower, upper) : mUpper = Max(lower, upper)
            mMaxIter = maxIter : mTol = Abs(tol) : mMaxErrors = maxErrors : mShowMsg = showMsg
        End Sub

        ''' <summary>The next x to evaluate. bBisect takes the middle of the bracket, once there is one, instead of the interpolated point.</summary>
        Friend Function GetNextEvaluation(Optional ByVal bBisect As Boolean = False) As Double
            If bBisect AndAlso Not mDone Then
                Dim mid As Double = BracketMiddle()
                If Not Double.IsNaN(mid) Then mNextX = mid
            End If
            Return mNextX
        End Function

        Protected Sub AddValue(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
            If mDone Then Exit Sub
            If Double.IsNaN(y) OrElse Double.IsInfinity(y) Then AddErroredEvaluation(x) : Exit Sub
            mCount += 1 : mErrors = 0 : mHaveGood = True : mGoodX = x
            If y = 0 Then Finish(RootFinderErrorEnum.rfeSuccess) : Exit Sub
            TakeStep(x, y, dydx)
        End Sub

        ''' <summary>f could not be evaluated at x: the next trial moves halfway back to the last good point.</summary>
        Friend Overridable Sub AddErroredEvaluation(ByVal x As Double)
            If mDone Then Exit Sub
            mCount += 1 : mErrors += 1
            If mErrors > mMaxErrors Then Finish(RootFinderErrorEnum.rfeEvaluationError) : Exit Sub
            If mHaveGood Then
                mNextX = (x + mGoodX) / 2
            Else
                mNextX = (x + (mLower + mUpper) / 2) / 2
            End If
        End Sub

        Friend Function IterationComplete(ByRef status As RootFinderErrorEnum) As Boolean
            If Not mDone AndAlso mCount >= mMaxIter Then Finish(RootFinderErrorEnum.rfeMaxIterations)
            status = mStatus
            Return mDone
        End Function

        Protected ReadOnly Property Done As Boolean
            Get
                Return mDone
            End Get
        End Property

        Protected Sub Finish(ByVal status As RootFinderErrorEnum)
            mDone = True : mStatus = status
            If status <> RootFinderErrorEnum.rfeSuccess AndAlso mShowMsg Then
                MsgBox(Me.GetType.Name & " root finder stopped: " & status.ToString & " (last x = " & mNextX.ToString & ")", MsgBoxStyle.Exclamation)
            End If
        End Sub

        Protected Function Clamp(ByVal x As Double) As Double
            Return Min(Max(x, mLower), mUpper)
        End Function

        Protected Shared Function SameSign(ByVal a As Double, ByVal b As Double) As Boolean
            Return (a > 0 AndAlso b > 0) OrElse (a < 0 AndAlso b < 0)
        End Function

        Protected MustOverride Sub TakeStep(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
        Protected MustOverride Function BracketMiddle() As Double
    End Class

    ''' <summary>Plain interval halving between lower and upper, which must give f of opposite signs.</summary>
    Friend Class Bisection
        Inherits RootFinderBase
        Private mA, mB, mFa As Double, mStage As Integer ' 0 lower end, 1 upper end, 2 halving

        Friend Sub New(ByVal lower As Double, ByVal upper As Double, ByVal maxIter As Integer, ByVal tol As Double)
            MyBase.New(lower, upper, maxIter, tol, 5, False)
            mA = lower : mB = upper : mNextX = lower
        End Sub

        Friend Sub AddEvaluation(ByVal x As Double, ByVal y As Double)
            AddValue(x, y, 0)
        End Sub

        Protected Overrides Sub TakeStep(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
            Select Case mStage
                Case 0
                    mA = x : mFa = y : mStage = 1 : mNextX = mB : Exit Sub
                Case 1
                    mB = x : mStage = 2
                    If SameSign(y, mFa) Then Finish(RootFinderErrorEnum.rfeNotBracketed) : Exit Sub
                Case Else
                    If SameSign(y, mFa) Then mA = x : mFa = y Else mB = x
            End Select
            If Abs(mB - mA) / 2 <= mTol Then Finish(RootFinderErrorEnum.rfeSuccess) Else mNextX = (mA + mB) / 2
        End Sub

        Protected Overrides Function BracketMiddle() As Double
            Return If(mStage = 2, (mA + mB) / 2, Double.NaN)
        End Function
    End Class

    ''' <summary>
    ''' Newton's method with the caller's derivative, kept inside [lower, upper]. Once trial points of
    ''' both signs are known the bracket closes on them, and a Newton step that would leave the
    ''' bracket (or a zero derivative) is replaced by halving.
    ''' </summary>
    Friend Class NewtonBracketed
        Inherits RootFinderBase
        Private mHaveNeg, mHavePos As Boolean, mXNeg, mXPos As Double

        Friend Sub New(ByVal lower As Double, ByVal upper As Double, ByVal initial As Double, ByVal maxIter As Integer, ByVal tol As Double)
            MyBase.New(lower, upper, maxIter, tol, 10, False)
            mNextX = Clamp(initial)
        End Sub

        Friend Sub AddEvaluation(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
            AddValue(x, y, dydx)
        End Sub

        Protected Overrides Sub TakeStep(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
            If y < 0 Then mHaveNeg = True : mXNeg = x Else mHavePos = True : mXPos = x
            Dim bracketed As Boolean = mHaveNeg AndAlso mHavePos
            If bracketed Then mLower = Min(mXNeg, mXPos) : mUpper = Max(mXNeg, mXPos)

            Dim xn As Double = Double.NaN
            If dydx <> 0 AndAlso Not Double.IsNaN(dydx) AndAlso Not Double.IsInfinity(dydx) Then xn = x - y / dydx
            If Double.IsNaN(xn) OrElse xn < mLower OrElse xn > mUpper OrElse (bracketed AndAlso (xn = mLower OrElse xn = mUpper)) Then
                If bracketed Then
                    xn = (mLower + mUpper) / 2
                Else
                    ' head halfway to the bound the step points at (the farther one with no slope)
                    Dim toward As Double
                    If Double.IsNaN(xn) Then
                        toward = If(mUpper - x > x - mLower, mUpper, mLower)
                    Else
                        toward = If(xn > x, mUpper, mLower)
                    End If
                    ' at the bound with f still on one side: the root lies beyond it
                    If Abs(toward - x) <= 2 * mTol * Max(Abs(x), mTol) Then Finish(RootFinderErrorEnum.rfeNotBracketed) : Exit Sub
                    mNextX = (x + toward) / 2
                    Exit Sub
                End If
            End If
            If Abs(xn - x) <= mTol * Max(Abs(x), mTol) Then Finish(RootFinderErrorEnum.rfeSuccess) Else mNextX = xn
        End Sub

        Protected Overrides Function BracketMiddle() As Double
            Return If(mHaveNeg AndAlso mHavePos, (mLower + mUpper) / 2, Double.NaN)
        End Function
    End Class

    ''' <summary>
    ''' Brent's method. From the initial guess it steps outward both ways (initialStep, doubling each
    ''' time, halved back down to minStep where f cannot be evaluated) until f changes sign inside
    ''' [lower, upper], then closes on the root by inverse quadratic interpolation and bisection.
    ''' yTarget: the root sought is where f equals it.
    ''' </summary>
    Friend Class Brent
        Inherits RootFinderBase
        Private mMinStep, mTarget As Double
        Private mSearching As Boolean = True, mStarted As Boolean
        Private mGoRight As Boolean = True
        Private mOpen(1) As Boolean, mStep(1), mEdge(1), mFEdge(1) As Double ' 0 left, 1 right
        Private a, b, c, fa, fb, fc, d, e As Double

        Friend Sub New(ByVal initialGuess As Double, ByVal initialStep As Double, ByVal minStep As Double, ByVal lower As Double, ByVal upper As Double,
                       ByVal maxIter As Integer, ByVal tol As Double, ByVal bShowErrorMessageInMsgBox As Boolean,
                       Optional ByVal maxErroredEvaluations As Integer = 5, Optional ByVal yTarget As Double = 0)
            MyBase.New(lower, upper, maxIter, tol, maxErroredEvaluations, bShowErrorMessageInMsgBox)
            mMinStep = Abs(minStep) : mTarget = yTarget
            mStep(0) = Abs(initialStep) : mStep(1) = Abs(initialStep)
            If mStep(0) = 0 Then mStep(0) = (mUpper - mLower) / 10 : mStep(1) = mStep(0)
            mNextX = Clamp(initialGuess)
        End Sub

        Friend Sub AddEvaluation(ByVal x As Double, ByVal y As Double)
            AddValue(x, y - mTarget, 0)
        End Sub

        Friend Overrides Sub AddErroredEvaluation(ByVal x As Double)
            If Not mSearching OrElse Not mStarted Then MyBase.AddErroredEvaluation(x) : Exit Sub
            ' while searching, come back toward the last good point on that side
            Dim s As Integer = If(mGoRight, 1, 0)
            mStep(s) /= 2
            If mStep(s) < mMinStep OrElse mStep(s) = 0 Then mOpen(s) = False
            MyBase.AddErroredEvaluation(x)
            If Not Done Then NextSearchPoint(Not mGoRight)
        End Sub

        Protected Overrides Sub TakeStep(ByVal x As Double, ByVal y As Double, ByVal dydx As Double)
            If mSearching Then
                If Not mStarted Then
                    mStarted = True
                    mEdge(0) = x : mEdge(1) = x : mFEdge(0) = y : mFEdge(1) = y
                    mOpen(0) = x > mLower : mOpen(1) = x < mUpper
                    NextSearchPoint(True)
                    Exit Sub
                End If
                Dim s As Integer = If(mGoRight, 1, 0)
                If Not SameSign(y, mFEdge(s)) Then
                    ' f changes sign between the last point on this side and x
                    mSearching = False
                    a = mEdge(s) : fa = mFEdge(s) : b = x : fb = y : c = b : fc = fb
                    BrentUpdate()
                    Exit Sub
                End If
                mEdge(s) = x : mFEdge(s) = y : mStep(s) *= 2
                If x = If(s = 1, mUpper, mLower) Then mOpen(s) = False
                NextSearchPoint(Not mGoRight)
            Else
                a = b : fa = fb : d = x - b
                b = x : fb = y
                BrentUpdate()
            End If
        End Sub

        ''' <summary>Next outward trial, on the wanted side if it is still open.</summary>
        Private Sub NextSearchPoint(ByVal goRight As Boolean)
            If Not mOpen(If(goRight, 1, 0)) Then goRight = Not goRight
            Dim s As Integer = If(goRight, 1, 0)
            If Not mOpen(s) Then Finish(RootFinderErrorEnum.rfeNotBracketed) : Exit Sub
            mGoRight = goRight
            mNextX = Clamp(mEdge(s) + If(goRight, mStep(s), -mStep(s)))
        End Sub

        Private Sub BrentUpdate()
            If SameSign(fb, fc) Then c = a : fc = fa : d = b - a : e = d
            If Abs(fc) < Abs(fb) Then
                a = b : b = c : c = a : fa = fb : fb = fc : fc = fa
            End If
            Dim tol1 As Double = 0.000000000000002 * Abs(b) + 0.5 * mTol
            Dim xm As Double = 0.5 * (c - b)
            If Abs(xm) <= tol1 OrElse fb = 0 Then Finish(RootFinderErrorEnum.rfeSuccess) : Exit Sub
            If Abs(e) >= tol1 AndAlso Abs(fa) > Abs(fb) Then
                Dim p, q, r As Double
                Dim s As Double = fb / fa
                If a = c Then
                    p = 2 * xm * s : q = 1 - s
                Else
                    q = fa / fc : r = fb / fc
                    p = s * (2 * xm * q * (q - r) - (b - a) * (r - 1))
                    q = (q - 1) * (r - 1) * (s - 1)
                End If
                If p > 0 Then q = -q
                p = Abs(p)
                If 2 * p < Min(3 * xm * q - Abs(tol1 * q), Abs(e * q)) Then
                    e = d : d = p / q
                Else
                    d = xm : e = d
                End If
            Else
                d = xm : e = d
            End If
            mNextX = b + If(Abs(d) > tol1, d, If(xm >= 0, tol1, -tol1))
        End Sub

        Protected Overrides Function BracketMiddle() As Double
            Return If(mSearching, Double.NaN, (b + c) / 2)
        End Function
    End Class

End Namespace

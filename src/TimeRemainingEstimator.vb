Option Strict Off
Option Explicit On

''' <summary>
''' Estimates the time a run of TotalSteps steps has left from the rate of the steps so far. The
''' timers can be paused (time spent waiting on the user is not counted). PeriodicUpdate takes the
''' current step at most every UpdateSeconds; the rate of the first InitialSeconds of running is
''' kept to compare the current rate with; an estimate is given after MinSteps steps.
''' </summary>
Friend Class TimeRemainingEstimator
    Private ReadOnly TotalSteps As Long, UpdateSeconds As Double, InitialSeconds As Double, MinSteps As Long
    Private ReadOnly Watch As New Stopwatch
    Private LastUpdate As Double, FirstStep As Long = -1, StepsDone As Long
    Private InitialRate, CurrentRate As Double

    Friend Sub New(ByVal TotalSteps As Long, ByVal UpdateSeconds As Double, ByVal InitialSeconds As Double, ByVal MinSteps As Long)
        Me.TotalSteps = TotalSteps : Me.UpdateSeconds = UpdateSeconds : Me.InitialSeconds = InitialSeconds : Me.MinSteps = MinSteps
    End Sub

    Friend Sub RestartTimers()
        Watch.Restart() : LastUpdate = 0 : FirstStep = -1 : StepsDone = 0 : InitialRate = 0 : CurrentRate = 0
    End Sub
    Friend Sub PauseTimers()
        Watch.Stop()
    End Sub
    Friend Sub ResumeTimers()
        Watch.Start()
    End Sub

    ''' <summary>True (and the rates updated) when UpdateSeconds have passed since the last update.</summary>
    Friend Function PeriodicUpdate(ByVal CurrentStep As Long) As Boolean
        If FirstStep < 0 Then FirstStep = CurrentStep
        Dim Now As Double = Watch.Elapsed.TotalSeconds
        If Now - LastUpdate < UpdateSeconds Then Return False
        Dim Steps As Long = CurrentStep - FirstStep
        If Now > 0 AndAlso Steps > 0 Then
            ' The current rate is over the steps since the last update.
            If Now > LastUpdate AndAlso Steps > StepsDone Then CurrentRate = (Steps - StepsDone) / (Now - LastUpdate)
            If Now <= InitialSeconds OrElse InitialRate = 0 Then InitialRate = Steps / Now
        End If
        StepsDone = Steps
        LastUpdate = Now
        Return True
    End Function

    Friend ReadOnly Property EstimateIsReady As Boolean
        Get
            Return StepsDone >= MinSteps AndAlso CurrentRate > 0
        End Get
    End Property

    Friend ReadOnly Property EstimatedRemainingSeconds As Double
        Get
            If CurrentRate <= 0 Then Return 0
            Return Math.Max(TotalSteps - StepsDone, 0) / CurrentRate
        End Get
    End Property

    Friend ReadOnly Property EstimatedTotalSeconds As Double
        Get
            Return LastUpdate + EstimatedRemainingSeconds
        End Get
    End Property

    Friend ReadOnly Property EstimatedTimeRemainingFormatted As String
        Get
            Dim T As TimeSpan = TimeSpan.FromSeconds(Math.Round(EstimatedRemainingSeconds))
            Return String.Format("{0}:{1:00}:{2:00}", Math.Floor(T.TotalHours), T.Minutes, T.Seconds)
        End Get
    End Property

    ''' <summary>The current step rate over the rate at the start (1 before both are known).</summary>
    Friend ReadOnly Property CurrentOverInitialRate As Double
        Get
            If InitialRate <= 0 OrElse CurrentRate <= 0 Then Return 1
            Return CurrentRate / InitialRate
        End Get
    End Property

End Class

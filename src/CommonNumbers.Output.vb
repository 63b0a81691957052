''' <summary>The member of CommonNumbers that needs the transient output file and units.</summary>
Partial Friend Module CommonNumbers

    ''' <summary>
    ''' Finds the largest (MaxMinFlag 1) or smallest (0) of Values(StartIndex to NumValues), one
    ''' value per StepIncrement output time steps. Extreme and IndexFound get the value and its
    ''' index; TimeLabel the time it occurs, in the output time units when DisplayUnits is set
    ''' (else in seconds), or "" when the extreme does not pass Limit.
    ''' </summary>
    Friend Sub FindMaxMinLimitInArrayD(ByVal Values() As Double, ByVal NumValues As Integer, ByVal StartIndex As Integer, ByVal MaxMinFlag As Integer,
                                       ByRef Extreme As Double, ByRef IndexFound As Integer, ByVal StepIncrement As Integer, ByRef TimeLabel As String,
                                       Optional ByVal DisplayUnits As Boolean = True, Optional ByVal Limit As Double = Double.NaN)
        TimeLabel = ""
        If Values Is Nothing OrElse StartIndex > Math.Min(NumValues, Values.GetUpperBound(0)) Then Exit Sub
        IndexFound = StartIndex
        For i As Integer = StartIndex To Math.Min(NumValues, Values.GetUpperBound(0))
            If If(MaxMinFlag = 1, Values(i) > Values(IndexFound), Values(i) < Values(IndexFound)) Then IndexFound = i
        Next
        Extreme = Values(IndexFound)
        If Not Double.IsNaN(Limit) AndAlso If(MaxMinFlag = 1, Extreme <= Limit, Extreme >= Limit) Then Exit Sub
        Dim Seconds As Double = TransOutFile.GetStartTimeSecondsForData + IndexFound * Math.Max(1, StepIncrement) * TransOutFile.GetTimeStepSecondsForData
        If DisplayUnits Then Seconds /= ConvertTimeToSeconds(GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat))
        TimeLabel = FormatNum(Seconds.ToString(Globalization.CultureInfo.InvariantCulture), 4, 0)
    End Sub

End Module

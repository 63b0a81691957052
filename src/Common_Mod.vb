Imports System.Globalization

''' <summary>
''' Shared program services: the special output flags that stand in results for "N/A", "No
''' Solution" and the like, run-time measuring and small display helpers. Members that need
''' the program's globals or language texts are in Common_Mod.Messages.vb.
''' </summary>
Partial Friend Module Common_Mod

    ''' <summary>Result codes of CommonNumbers.FindRoot; codes of 5 and above carry a usable root.</summary>
    Friend Enum rootEnum
        RootError = 0
        rootNone = 1
        RootImaginary = 2
        RootUniqueUnsatisfactory = 3
        RootMultipleUnsatisfactory = 4
        RootMultiple = 5
        RootUnique = 6
    End Enum

    ' Indices of the special output flags (see GetSpecialOutputFlags). 1 to 4 are See General,
    ' See Losses, N/A and No Solution.
    Friend Const TYPICAL_VALUE As Integer = 0
    Friend Const INVALID_VALUE As Integer = 3
    Friend Const BLANK_VALUE As Integer = 5

    Friend Enum SpecialOutputFlagEnum
        ZeroMaxEnum = 0
        RNAOutput = 3
        BadPressureError = 8
        CopyCheck = 9
    End Enum

    Friend Enum ReportFormattingEnum
        PreviousCalculation = 7
    End Enum

    ''' <summary>
    ''' The value that marks special output number FlagIndex: -1E30 for flag 0, then 1E28 lower
    ''' for each index, so every flag lies at or below GetSpecialOutputFlags(0) and no result
    ''' does. With Threshold set, the value half way to the next flag up is returned, so values
    ''' that went through a unit conversion or text still test as that flag.
    ''' </summary>
    Friend Function GetSpecialOutputFlags(Optional ByVal FlagIndex As Integer = 0, Optional ByVal Threshold As Boolean = False) As Single
        Dim Index As Double = Math.Max(0, FlagIndex)
        If Threshold Then Index -= 0.5
        Return CSng(-1.0E+30 - Index * 1.0E+28)
    End Function

    ''' <summary>The flag index of a value at or below GetSpecialOutputFlags(0, True), else -1.</summary>
    Friend Function GetSpecialOutputFlagIndex(ByVal Value As Double) As Integer
        If Value > GetSpecialOutputFlags(0, True) Then Return -1
        Return CInt(Math.Max(0, Math.Round((-Value - 1.0E+30) / 1.0E+28)))
    End Function

    ''' <summary>Seconds run so far by the stopwatch.</summary>
    Friend Function GetElapsedRunTimeSeconds(ByVal Watch As Stopwatch) As Single
        If Watch Is Nothing Then Return 0
        Return CSng(Watch.Elapsed.TotalSeconds)
    End Function

    ''' <summary>Elapsed seconds as hours, minutes and seconds, e.g. "1:02:05 (h:mm:ss)".</summary>
    Friend Function TimeElapsedDisplay(ByVal Seconds As Double) As String
        Dim Span As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, Math.Round(Seconds)))
        Return String.Format(CultureInfo.InvariantCulture, "{0}:{1:00}:{2:00} (h:mm:ss)", Math.Floor(Span.TotalHours), Span.Minutes, Span.Seconds)
    End Function

    ''' <summary>Waits Seconds while the window keeps handling its messages.</summary>
    Friend Sub Delay(ByVal Seconds As Single)
        Dim Watch As Stopwatch = Stopwatch.StartNew
        Do While Watch.Elapsed.TotalSeconds < Seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>NumColors colours running from blue through green and yellow to red.</summary>
    Friend Function GenerateColorSpectrum(ByVal NumColors As Integer) As Color()
        Dim Colors(Math.Max(1, NumColors) - 1) As Color
        For i As Integer = 0 To Colors.Length - 1
            Dim Hue As Double = 240.0 * (1.0 - i / Math.Max(1, Colors.Length - 1))
            Dim Sector As Integer = CInt(Math.Floor(Hue / 60.0)) Mod 6
            Dim Fraction As Double = Hue / 60.0 - Math.Floor(Hue / 60.0)
            Dim Rising As Integer = CInt(255 * Fraction), Falling As Integer = CInt(255 * (1 - Fraction))
            Select Case Sector
                Case 0 : Colors(i) = Color.FromArgb(255, Rising, 0)
                Case 1 : Colors(i) = Color.FromArgb(Falling, 255, 0)
                Case 2 : Colors(i) = Color.FromArgb(0, 255, Rising)
                Case 3 : Colors(i) = Color.FromArgb(0, Falling, 255)
                Case Else : Colors(i) = Color.FromArgb(Rising, 0, 255)
            End Select
        Next
        Return Colors
    End Function

End Module

Option Strict Off
Option Explicit On

Partial Friend Module ModelFileRead_Mod

    ''' <summary>Reads the next field as a whole number that may pass the Integer range (as GetIntegerData).</summary>
    Friend Sub GetLongData(ByVal Source As String, ByRef Position As Integer, ByVal SepType As Integer, ByRef Value As Long, ByRef ErrorFlag As Integer)
        Dim Number As Double = Value
        GetDoubleData(Source, Position, SepType, Number, ErrorFlag)
        If ErrorFlag = 0 Then Value = CLng(Number)
    End Sub

End Module

Option Strict Off
Option Explicit On

Partial Friend Module Units_Mod

    ''' <summary>
    ''' The pressure difference unit of the scale of a pressure unit: psia and psig give psid, kPa
    ''' and kPaG give kPa, and so on; a unit the difference family has is kept as it is.
    ''' </summary>
    Friend Function CnvToPressDiff(ByVal Units As String) As String
        Dim U As String = If(Units, "").Trim
        Select Case U.ToLowerInvariant
            Case "psia", "psig" : Return "psid"
            Case "psfa", "psfg" : Return "psfd"
        End Select
        If GetUnitIndex(UnitFamilyEnum.DeltaPressure, U) > 0 Then Return U
        If U.EndsWith("G") Then
            Dim D As String = U.Substring(0, U.Length - 1)
            If D.Equals("Bar", StringComparison.OrdinalIgnoreCase) Then Return "bar"
            If GetUnitIndex(UnitFamilyEnum.DeltaPressure, D) > 0 Then Return D
        End If
        Return U
    End Function

End Module

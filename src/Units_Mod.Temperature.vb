Partial Friend Module Units_Mod

    ''' <summary>
    ''' Factor and Offset that turn a temperature in the base unit of the temperature family into
    ''' Units: value in Units = base value * Factor + Offset.
    ''' </summary>
    Friend Sub GetTemperatureConversionConstants(ByVal Units As String, ByRef Factor As Single, ByRef Offset As Single)
        Dim BaseUnit As String = UnitFamily(7).BaseUnit
        Offset = ConvertTemperature(0, BaseUnit, Units)
        Factor = ConvertTemperature(1, BaseUnit, Units) - Offset
    End Sub

End Module

Partial Friend Module Units_Mod

    ''' <summary>
    ''' The absolute pressure unit with the scale of a gauge unit (psig gives psia) in NewUnits,
    ''' and in Offset what is added to Value in Units to give it in NewUnits (the ambient
    ''' pressure); absolute units come back unchanged with no offset.
    ''' </summary>
    Friend Sub CnvToAbsPress(ByVal Value As Single, ByVal Units As String, ByRef Offset As Single, ByRef NewUnits As String)
        NewUnits = Units
        Offset = 0
        Dim U As UnitType_Cls = FindUnit(6, Units)
        If U Is Nothing OrElse U.Kind <> "G" Then Exit Sub
        With UnitFamily(6)
            For I As Integer = 1 To .NumUnits
                If .UnitType(I).Kind = "A" AndAlso Math.Abs(.UnitType(I).Factor / U.Factor - 1) < 0.000001 Then NewUnits = .UnitType(I).Name : Exit For
            Next
        End With
        Offset = ConvertPressure(Value, Units, NewUnits) - Value
    End Sub

End Module

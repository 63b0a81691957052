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

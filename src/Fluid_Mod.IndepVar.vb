Partial Friend Module Fluid_Mod

    ' What the properties of a fluid in the fluid library vary with: temperature, or for Bayer
    ' liquors the solubility of sodium aluminate or sodium oxalate (in percent).
    Friend Enum sepIndepVarType
        TemperatureIndepVar = 0
        SolubilitySodiumAluminateIndepVar = 3
        SolubilitySodiumOxalateIndepVar = 4
    End Enum

End Module

Partial Friend Module Fluid_Mod

    ' A library fluid or solid property at X from its curve fit constants: the polynomial
    ' sum of Consts(i) * X ^ i (the form the fluid's own property curve fits take).
    Friend Function GetCstmFluidProp(ByVal FitType As Integer, ByVal X As Single, ByVal Consts() As Single) As Single
        Dim Value As Double = 0
        If Consts Is Nothing Then Return 0
        For i As Integer = 0 To Consts.Length - 1
            Value += Consts(i) * X ^ i
        Next
        Return CSng(Value)
    End Function

End Module

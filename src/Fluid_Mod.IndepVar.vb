Partial Friend Module Fluid_Mod

    ' What the properties of a fluid in the fluid library vary with: temperature, or for Bayer
    ' liquors the solubility of sodium aluminate or sodium oxalate (in percent).
    Friend Enum sepIndepVarType
        TemperatureIndepVar = 0
        SolubilitySodiumAluminateIndepVar = 3
        SolubilitySodiumOxalateIndepVar = 4
    End Enum

End Module

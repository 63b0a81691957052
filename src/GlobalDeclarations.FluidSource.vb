Option Strict Off
Option Explicit On

Partial Module GlobalDeclarations

    ' A project fluid's source (Fluid.FluidType), in the fluid windows' numbering: 0 properties
    ' the user specifies, 1 the standard database, 2 and 3 Chempak pure and mixture, 4 steam,
    ' 5 Bayer liquor, 6 and 7 REFPROP pure and mixture.
    Friend Enum FluidEnum
        fldUserDefined = 0
        fldNative = 1
        fldChempak = 2
        fldChempakMixture = 3
        fldASMESteamWaterTables = 4
        fldBayerLiquor = 5
        fldREFPROP = 6
        fldREFPROPMixture = 7
    End Enum

    ' What a standard-database fluid's properties are keyed by (Fluid.IndependentVariableType):
    ' 0 temperature; 1 and 2 solids concentration.
    Friend Enum FluidPresetEnum
        presetDensity = 0
        presetViscosity = 1
        presetSolids = 2
    End Enum

End Module

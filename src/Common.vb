Option Strict Off
Option Explicit On

' The fluid library codes the fluid windows read through "Common.": which library a window lists
' (the numbers GetFluidTypeFromForm returns), where a custom fluid came from, and what a custom
' fluid's table is keyed by. A class, so its enums do not clash with GlobalDeclarations' own.
Friend NotInheritable Class Common

    Friend Enum FluidTypeEnum
        fluidtypeNone = 0
        fluidtypeSys = 1
        fluidtypeChempakDB = 2
        fluidtypeChempakLDB = 3
        fluidtypeUser = 4
        fluidtypeSysLDB = 5
        fluidtypeAlUser = 6
        fluidtypeAlUserLDB = 7
    End Enum

    ''' <summary>What SetUpCustomFluidData finds: nothing (0) or a fluid of the user library.</summary>
    Friend Enum FluidSourceEnum
        fluidsourceNothing = 0
        fluidsourceUser = 1
    End Enum

    Friend Enum IndependentVariableEnum
        independentvariableNone = 0
        independentvariableDensity = 1
        independentvariableSpecificGravity = 2
    End Enum

    ''' <summary>PumpConfig.CurveFitType: 1 a polynomial fit (a cubic one for a pump curve), 2 raw data.</summary>
    Friend Enum PumpCurveFitEnum
        CURVEFIT_CUBIC = 1
    End Enum

End Class

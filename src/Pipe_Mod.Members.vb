Option Strict Off
Option Explicit On

' A pipe's friction model.
Partial Module Pipe_Mod

    ''' <summary>Pipe_Cls.RoughnessType: 0 roughness and 10 absolute roughness carry units, 2 is
    ''' smooth (no eps), 3 and 4 need a value, 7 is a connector's frictionless pipe.</summary>
    Friend Enum RoughnessType
        Roughness = 0
        Roughness_Eps_D = 1
        Smooth_pipe = 2
        FromExplicitFcNumber = 3
        Roughness_C_HW = 4
        RoughnessByMITCrudeOil = 5
        RoughnessByMillerTurbulent = 6
        Roughness_Frictionless = 7
        Absolute_Roughness = 10
    End Enum

End Module

Option Strict Off
Option Explicit On

' Force set kinds as the force graphs name them, the side a pipe's reference pressure is at, and
' a pipe's friction model.
Partial Module Pipe_Mod

    ''' <summary>A force set's ForceSetType (enumForceSetNodeType) as the graph window lists it.</summary>
    Friend Enum ForceSetType_GT
        FittingForce = enumForceSetNodeType.NodeTypeDifference
        FittingHead = enumForceSetNodeType.NodeTypeDifferenceMulti
        ConnectedPipeContentChange = enumForceSetNodeType.NodeTypeDifferenceExit
        ForcesConnectedPipeContentChange = enumForceSetNodeType.NodeTypeDifferenceExitMulti
        GradePressure = enumForceSetNodeType.NodeTypePoint
    End Enum

    ''' <summary>Pipe_Cls.ReferencePressureLocation: 1 upstream (the default), else downstream.</summary>
    Friend Enum ReferencePressureLocationEnum
        refpressLocation_Down = 0
        refpressLocation_Up = 1
    End Enum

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

Option Strict Off
Option Explicit On

' Force set kinds as the force graphs name them, and the side a pipe's reference pressure is at.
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

End Module

Option Strict Off
Option Explicit On

' The force sets by index under the callers' names, and the values of ForceSetAmbientPressureUsage.
Partial Friend Class ForceSetManager_Cls

    ''' <summary>
    ''' Values of ForceSetAmbientPressureUsage (0 is written by default, the same numbers as
    ''' AnalysisSetup.AmbientPressureUsage).
    ''' </summary>
    Friend Enum enumAmbientPressureUsage
        Atmospheric = 0
        User = 1
    End Enum

    ''' <summary>The force set at Index, 1 to NumberofForceSets, as the default ForceSetObj gives
    ''' it (Nothing out of range), under the other names the callers use.</summary>
    Friend ReadOnly Property Item(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSetObj(Index)
        End Get
    End Property

    Friend ReadOnly Property ForceSet(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSetObj(Index)
        End Get
    End Property

    Friend ReadOnly Property ForceSets(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSetObj(Index)
        End Get
    End Property

    Friend ReadOnly Property ForceSetObjs(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSetObj(Index)
        End Get
    End Property

    Friend ReadOnly Property ItemStored(ByVal Index As Integer) As ForceSet
        Get
            Return ForceSetObj(Index)
        End Get
    End Property

End Class

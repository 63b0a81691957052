Option Strict Off
Option Explicit On

Partial Module SolveMod

    'ParameterData.FlowType: flows shown as volumetric (0) or mass flow rates
    Private Enum FlowType
        VolumeFlow = 0
        MassFlow = 1
    End Enum

End Module

Option Strict Off
Option Explicit On

' A pump's FlowType as the output reads it.
Partial Module Pump_Mod

    ''' <summary>0 volumetric flow (the AOR units go to ft3/s), 1 mass flow (lbm/s through the
    ''' inlet pipe's density).</summary>
    Friend Enum OutputFlowType
        FlowGas = 0
        FlowViscous = 1
    End Enum

End Module

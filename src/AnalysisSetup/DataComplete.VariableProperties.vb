Option Strict Off
Option Explicit On

Namespace AnalysisSetup
    Partial Friend Class DataComplete
        ' Fluid models (VariableProperties) whose pipes each carry their own fluid data.
        Private Enum compVariableProperties
            Multiple = fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
            Constant_Slurry = 4
        End Enum
    End Class
End Namespace

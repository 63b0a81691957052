Option Strict Off
Option Explicit On

Partial Friend Module Workspace_Mod

    ''' <summary>True when the fluid data (SystemData or a fluid) takes its properties from REFPROP.</summary>
    Friend Function IsARefpropFluidUsed(ByVal FluidData As Object) As Boolean
        If FluidData Is Nothing Then Return False
        Return FluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceREFPROP OrElse FluidData.DatabaseSource = ComponentData.fluiddatasourceEnum.fluiddatasourceUserREFPROP
    End Function

End Module

Option Strict Off
Option Explicit On

Partial Module Fluid_Mod
    ' Fluid types of the fluid panels' property entry: none chosen (density entered), the
    ' program's standard fluids (temperature entered); the others are FluidTypeEnum numbers.
    Friend Const FluidUsage_None As Integer = FluidTypeEnum.Unspecified, FluidUsage_Gas As Integer = FluidTypeEnum.AFTStandard
End Module

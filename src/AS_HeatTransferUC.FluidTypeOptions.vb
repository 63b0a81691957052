Option Strict Off
Option Explicit On

' AS_HeatTransferUC: the fluid type numbers and options its pieces use.
Partial Friend Class AS_HeatTransferUC

    ' Fluid types as GetFluidTypeFromForm returns them (FluidTypeEnum numbers).
    Private Const cnstFluidTypeProjectDefault As Integer = FluidTypeEnum.Unspecified, FluidTypeStandard As Integer = FluidTypeEnum.AFTStandard
    Private Const FluidTypeChempak As Integer = FluidTypeEnum.FLUID_TYPE_CHEMPAK, FluidTypeChempakMixture As Integer = FluidTypeEnum.fluidtypeChempakMixture
    Private Const FluidTypeASMESteam As Integer = FluidTypeEnum.FLUID_TYPE_ASME
    Private Const FluidTypeRefProp As Integer = FluidTypeEnum.FLUID_TYPE_REFPROP_PURE
    Private Enum FluidFormulationBasis
        fluidBasisHC = FluidTypeEnum.FLUID_TYPE_CHEMPAK
    End Enum

    ' Mixture fraction options (FRM_MixFractionBasis, in tab order).
    Private Enum FractionBasisEnum
        FractionBasisMass = 0
        FractionBasisMole = 1
    End Enum

    ' Where the panel is used (mvarFormUsageType).
    Private Const FormUsageEdit As Integer = 1, FormUsageFromPipe As Integer = 2, FormUsageFromGroup As Integer = 3

    ' HeatTransferModelChosen results up to this one mean no heat transfer model.
    Private Const heatTransferSystemUnknown As Integer = fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
    Private Enum HTAvail
        htNA = 0
    End Enum

    Private fTerminateCalled As Boolean


    ' The preferred units of a unit family (ParameterData.PreferredUnits).
    Private ReadOnly Property PreferredUnits(ByVal Family As Integer) As String
        Get
            Return ParameterData.PreferredUnits(Family)
        End Get
    End Property
End Class

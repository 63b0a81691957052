Option Strict Off
Option Explicit On

' The numbers a Fluid's FluidType, IndependentVariableType and mixture keys take.
Partial Friend Class Fluid

    ''' <summary>
    ''' FluidType as the fluid windows number it (GetFluidTypeFromForm, Fluid.BuildData): 0 a
    ''' simple fluid known by name only, 1 standard, 2 and 3 Chempak pure and mixture, 4 steam, 5
    ''' Bayer liquor or custom slurry, 6 and 7 REFPROP pure and mixture. The settling slurry
    ''' property models come after them.
    ''' </summary>
    Friend Enum FluidTypeEnum
        fluidTypeNone = 0
        fluidTypeStandard = 1
        fluidTypeAFT = 1
        fluidTypeChempakPurecomp = 2
        fluidTypeChempakMixture = 3
        fluidTypeSteam = 4
        fluidTypeCustomSlurry = 5
        fluidTypeRefProp = 6
        fluidTypeRefPropMixture = 7
        DelimitedLookup = 8
        CalculatedFlash = 9
        ConstantFlash = 10
        BandConstantSG = 11
        BandedViscosity = 12
    End Enum

    ''' <summary>IndependentVariableType of a standard fluid's property table.</summary>
    Friend Enum independentvartypeEnum
        independentvartypeTemperature = 0
        independentvartypeSolidsConcentration = 1
        independentvartypeBingham = 2
    End Enum

    ''' <summary>IndependentVariableType: 0 temperature, 1 pressure.</summary>
    Friend Enum independentVariableEnum
        temperatureBased = 0
        pressureBased = 1
    End Enum

    ''' <summary>What SysPropFluidType returns for a Chempak key (CPFLUID_...).</summary>
    Friend Enum CPmixtureTypeEnum
        singleFluid = CPFLUID_PURE
        mixtureParent = CPFLUID_MIX_PARENT
        mixtureChild = CPFLUID_MIX_CHILD
    End Enum

    ''' <summary>Whether a physical property (0 density ... 9) is in use for this fluid, as
    ''' PhysicalPropertyIsUsed.</summary>
    Friend ReadOnly Property PhysicalPropertyEnabled(ByVal propertyIndex As Integer) As Boolean
        Get
            Return PhysicalPropertyIsUsed(propertyIndex)
        End Get
    End Property

End Class

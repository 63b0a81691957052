Option Strict Off
Option Explicit On

' AS_Fluid_LiquidUC: the fluid type numbers, option values and enums its pieces use.
Partial Class AS_Fluid_LiquidUC

    ' Fluid types (FluidTypeEnum numbers) and the property sources the form offers for them; a
    ' library fluid (standard or user library) carries the number GetFluidTypeFromForm gives it.
    Private Const fldtypeUnspecified As Integer = FluidTypeEnum.Unspecified, fldtypeChempak As Integer = FluidTypeEnum.FLUID_TYPE_CHEMPAK
    Private Const fldtypeSteam As Integer = FluidTypeEnum.FLUID_TYPE_ASME, fldtypeBeltetecRMD As Integer = FluidTypeEnum.BayerLiquorFluid
    Private Const fldtypeREFPROP As Integer = FluidTypeEnum.FLUID_TYPE_REFPROP_PURE, fldtypeREFPROPLDB As Integer = FluidTypeEnum.FLUID_TYPE_LDBPURE
    Private Const fldtypeCustom As Integer = fluidlibrarytypeuserdefined, fldtypeDWSIM As Integer = FluidTypeEnum.fluidtypeChempakMixture
    Private Enum Status
        Database_Unspecified = FluidTypeEnum.Unspecified
        Database_AFTStandard = FluidTypeEnum.AFTStandard
        Database_Chempak = FluidTypeEnum.FLUID_TYPE_CHEMPAK
        Settling_Slurry = FluidTypeEnum.fluidtypeChempakMixture
        Database_ASMESteam = FluidTypeEnum.FLUID_TYPE_ASME
        Database_Solid = FluidTypeEnum.BayerLiquorFluid
        Database_RefProp = FluidTypeEnum.FLUID_TYPE_REFPROP_PURE
    End Enum
    ' The custom fluid library of the program (CustomFluidDef.DBSourceNum 1).
    Private Const DB_FLUID_DIR_AFT_STANDARD As Integer = 1

    ' SystemData.VariableProperties choices.
    Private Const PROPVAR_CONSTANT As Integer = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant, PROPVAR_VARIABLE As Integer = fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
    Private Enum VariablePropertyCalculationConstants
        CONSTANT_PROPERTIES = fluidVariablePropertiesEnum.fluidVariablePropertiesConstant
        VARIABLE_PROPERTIES = fluidVariablePropertiesEnum.fluidVariablePropertiesVariable
        HEAT_TRANSFER_PROPERTIES = fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
        MULTIFLUID_HEAT_TRANSFER_PROPERTIES = fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
    End Enum
    ' Property accuracy options (InterpolationAccuracy, as their Tags) and the Chempak phase options, in tab order.
    Private Const INTERP_STANDARD As Integer = 2, INTERP_HIGH As Integer = 1
    Private Const LIQUID_PHASE As Integer = 0, GAS_PHASE As Integer = 1
    ' Independent variable type of a property table held at constant pressure.
    Private Const invartypeConstantPress As Integer = 1, invartypeConstantTemp As Integer = 0, invartypeConstantPressandTemp As Integer = 2
    ' The liquid viscosity model, first in the slurry model list, and the other viscosity models (viscModelConsts).
    Private Const VISC_LIQUID As Integer = 0
    Private Const VISC_PULP_SLURRY_DUFFY As Integer = viscModelConsts.viscDuffy, VISC_PULP_SLURRY_BECKER As Integer = viscModelConsts.viscBH
    Private Const VISC_NS_SURFACE_POWERLAW As Integer = viscModelConsts.viscPowerLaw, VISC_NS_SURFACE_BINGHAM As Integer = viscModelConsts.viscBingham
    Private Const VISC_NS_SURFACE_HERSCHEL_BULKLEY As Integer = viscModelConsts.viscHerschelBulkley
    Private Const viscPowerLaw As Integer = viscModelConsts.viscPowerLaw, viscBingham As Integer = viscModelConsts.viscBingham, viscHerschelBulkley As Integer = viscModelConsts.viscHerschelBulkley
    ' Models with no fields on this panel: Wilson-Addie-Clift, the scale-up data and the K function.
    Private Const VISC_BAYER_LIQUOR As Integer = 5, VISC_SC_THIXO_CORK As Integer = 6, VISC_BAYER_SLURRY As Integer = 7
    ' Herschel-Bulkley constants always come from shear rheometer data (CurveFit_Form).
    Private Const NSL_RAW_FLOW_RATE As Integer = NSLRawDataTypeEnum.viscosityData
    Private Const DEGREES_CELSIUS As String = "deg. C"

    ' Keys of the project fluid tree (Fluid_Mod.MixKey types).
    Private Enum eSystemPropFluidKeys
        eTag = CPFLUID_PURE
        eMixture = CPFLUID_MIX_PARENT
        eMixtureComponent = CPFLUID_MIX_CHILD
    End Enum
    ' The constant-property option that reads a Chempak property, and the last gas mixture option.
    Private Enum eFluidConstantsOp
        eCP_Property = 0
    End Enum
    Private Enum eGasMixOps
        eTemperature_Pressure = 3
    End Enum

    ' How the panel is used.
    Private Const FORM_FUNCTION_EDIT As Integer = 0, FORM_FUNCTION_DISPATCHING As Integer = 3
    ' mvarFormUsageType as ShowSystemData and ShowPipeData set it: 1 the model fluid, 2 a pipe's
    ' fluid, 3 a group's fluid
    Private Enum FormUsageType
        formUseSelectFluid_FluidBlob = 1
        editOneProperty = 2
        formUseColdShrink_FluidInBlob = 3
    End Enum

    Private fTerminateCalled As Boolean

    Private Sub HandleException(ByVal E As ErrObject)
        If E IsNot Nothing AndAlso E.Number <> 0 Then CommonFiles.WriteLog(Name & ": " & E.Description)
    End Sub


    ' The standard and user libraries are one type on this form; the grid data is read along Y.
    Private Const fluidlibrarytypeuserdefined As Integer = 1
    Private Const dataDirectionY As Integer = 1

    ' Independent variable types of a property table by the CoolProp input pair they stand for.
    Friend Class CoolProp
        Friend Enum INPUTS
            PT_INPUTS = 0
            QT_INPUTS = 1
            HmassP_INPUTS = 2
        End Enum
    End Class

    ' The project's own fluid (SystemData.ProjectFluid is 1-based).
    Private Enum Fluids
        prjProjectFluid = 1
    End Enum
    Friend Class Fathom
        Friend Enum FluidType
            FLUID_LIQUID = FluidTypeEnum.FLUID_LIQUID
            FLUID_SLURRY = FluidTypeEnum.FLUID_SLURRY
        End Enum
    End Class
End Class
